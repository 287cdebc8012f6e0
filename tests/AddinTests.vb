''' <summary>
''' The add-in as the host example starts it: start-up, ribbon, licence, EasyInput and reload.
''' </summary>
Public Class AddinTests

    Friend Shared Function Sheet() As Excel.Worksheet
        Return Host.Instance().Excel.ActiveSheet
    End Function

    Private Shared Function OpenForms() As List(Of Form)
        Return Application.OpenForms.Cast(Of Form)().ToList()
    End Function

    <Fact>
    Public Sub Startup_WiresExcelAndLoadsTheRibbonInTheUILanguage()
        Dim h = Host.Instance()
        Assert.Same(h.Excel, GLB.xlApp)
        Assert.Same(h, GLB.xlRibbonUI)
        Assert.Equal(Path.GetFullPath(AppDomain.CurrentDomain.BaseDirectory).TrimEnd("/"c), GLB.AppPath)
        Assert.False(EasyInput.isEasyInputEnabled())

        ' Every on* and get* attribute in both markups must name a public method of Ribbon,
        ' because the host looks callbacks up by name with GetMethod, and a missing one would fail
        ' on Invoke.
        For Each markup In {Global.VelnoMex.My.Resources.customUI, Global.VelnoMex.My.Resources.customUI_en}
            Dim names = Xml.Linq.XDocument.Parse(markup).Descendants().SelectMany(Function(e) e.Attributes()).
                Where(Function(a) a.Name.LocalName.StartsWith("on") OrElse a.Name.LocalName.StartsWith("get")).Select(Function(a) a.Value).ToList()
            Assert.NotEmpty(names)
            Assert.All(names, Sub(n) Assert.NotNull(GetType(Ribbon).GetMethod(n)))
        Next

        ' The UI culture is saved so the Finally block can restore it; zh-CN must yield customUI
        ' and en-US customUI_en.
        Dim ui = Threading.Thread.CurrentThread.CurrentUICulture
        Try
            Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("zh-CN")
            Assert.Equal(Global.VelnoMex.My.Resources.customUI, New Ribbon().GetCustomUI("Microsoft.Excel.Workbook"))
            Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-US")
            Assert.Equal(Global.VelnoMex.My.Resources.customUI_en, New Ribbon().GetCustomUI("Microsoft.Excel.Workbook"))
        Finally
            Threading.Thread.CurrentThread.CurrentUICulture = ui
        End Try
    End Sub

    Friend Shared Function DesKey() As String
        ' Reads the private static key field so the tests can write settings encrypted with the
        ' same key the add-in class holds.
        Return GetType(Audit_SoftReg_OnLine).GetField("m_DesKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
    End Function

    Private Shared Sub ForgetInstallTime()
        Try
            ' DeleteSetting raises an error when the setting is absent; the empty Catch lets this
            ' run whether or not a stamp exists.
            DeleteSetting("Audit", "Reg", "INSTALLTIME")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Ends the trial with an install time 31 days ago, runs the action, then starts a new trial.
    ''' </summary>
    Friend Shared Sub OutOfTrial(action As Action)
        Dim reg As New Audit_SoftReg_OnLine()
        Try
            ' Date.Now minus 31 days lies beyond the 30-day trial named by the test below, so
            ' isInProbation must be False from here on.
            SaveSetting("Audit", "Reg", "INSTALLTIME", New Simple3Des(DesKey()).EncryptData(Date.Now.AddDays(-31).ToShortDateString()))
            Assert.False(reg.isInProbation())
            ' The assertion that follows shows ReCheckReg recomputes the global flags from the
            ' settings that were just written.
            AuditReg.ReCheckReg()
            Assert.False(AuditReg.g_isReg Or AuditReg.g_isInProbation)
            action()
        Finally
            ' Each refused action may open a Buy_Form; closing them keeps later tests' OpenForms
            ' counts from seeing them.
            For Each f In OpenForms().OfType(Of Buy_Form)()
                f.Close()
            Next
            ' Removing the stamp and rechecking starts a new trial, which is why the caller then
            ' sees g_isInProbation as True.
            ForgetInstallTime()
            AuditReg.ReCheckReg()
        End Try
    End Sub

    <Fact>
    Public Sub Trial_FirstRunStampsTheInstallTime_AndEndsAfter30Days()
        Host.Instance()
        ForgetInstallTime()
        Dim reg As New Audit_SoftReg_OnLine()
        ' With no stamp, the first check writes one (the GetSetting assertion) and still reports
        ' probation; the second check reads that stamp back.
        Assert.True(reg.isInProbation())
        Assert.NotEqual("", GetSetting("Audit", "Reg", "INSTALLTIME", ""))
        Assert.True(reg.isInProbation())

        ' A stamp that does not decrypt counts as out of trial rather than starting a new one.
        SaveSetting("Audit", "Reg", "INSTALLTIME", "not a cipher text")
        Assert.False(reg.isInProbation())

        OutOfTrial(Sub()
                       Sheet().Range("A1").Value = 5
                       Sheet().Range("A1").Select()
                       ' Both clicks are refused, each opening its own Buy_Form, so there are two
                       ' forms, EasyInput stays off and A1 keeps the "General" format.
                       Host.Instance().Click("tb_EasyInput")
                       Host.Instance().Click("btn_FormatNum")
                       Assert.Equal(2, OpenForms().OfType(Of Buy_Form)().Count())
                       Assert.False(EasyInput.isEasyInputEnabled())
                       Assert.Null(EasyInput.g_EasyInputDlg)
                       Assert.Equal("General", Sheet().Range("A1").NumberFormat)
                   End Sub)
        Assert.True(AuditReg.g_isInProbation)
    End Sub

    <Fact>
    Public Sub IsReg_RefusesWithoutAUserOrWithAWrongCheckValue()
        Dim reg As New Audit_SoftReg_OnLine()
        Dim info As String = ""
        Try
            Assert.False(reg.isReg())
            ' An empty UserName and a check value encrypted from a different name are refused with
            ' different messages in info, and both leave isReg False.
            SaveSetting("Audit", "Reg", "UserName", "")
            Assert.False(reg.isReg_Deep(info))
            Assert.Equal("未输入注册信息", info)

            SaveSetting("Audit", "Reg", "UserName", "张三")
            SaveSetting("Audit", "Reg", "UserNameCk", New Simple3Des(DesKey()).EncryptData("李四"))
            Assert.False(reg.isReg_Deep(info))
            Assert.Equal("注册码错误", info)
            Assert.False(reg.isReg())
        Finally
            SaveSetting("Audit", "Reg", "UserName", "")
            SaveSetting("Audit", "Reg", "UserNameCk", "")
        End Try
    End Sub

    <Fact>
    Public Sub DoReg_IsRefusedByTheServer_AndBadSerialsBeforeAnyCall()
        Host.Instance()
        Dim reg As New Audit_SoftReg_OnLine()
        Dim info As String = ""
        ' The serial DoGen makes for the same name passes the local checks and reaches the server;
        ' its refusal text comes back in info and no SN setting is saved.
        Assert.False(reg.DoReg("张三", reg.DoGen("张三"), info))
        Assert.Equal("Refused: this licence server registers nothing.", info)
        Assert.False(reg.isReg())
        Assert.Equal("", GetSetting("Audit", "Reg", "SN", ""))

        ' A malformed serial, or a serial generated for another name, is refused with its own
        ' message, before any call to the server, as the test name says.
        Assert.False(reg.DoReg("张三", "not a serial", info))
        Assert.Equal("注册码无效", info)
        Assert.False(reg.DoReg("李四", reg.DoGen("张三"), info))
        Assert.Equal("注册码不正确", info)

        Assert.False(reg.UnReg(info))
        Assert.Equal("注册码无效", info)
    End Sub

    <Fact>
    Public Sub Simple3Des_RoundTripsAndIsDeterministic()
        Dim des As New Simple3Des("key one")
        Dim cipher = des.EncryptData("2011-08-09张三")
        ' Same key and text give the same cipher text, and a different key gives a different one.
        Assert.Equal(cipher, New Simple3Des("key one").EncryptData("2011-08-09张三"))
        Assert.NotEqual(cipher, New Simple3Des("key two").EncryptData("2011-08-09张三"))
        Assert.Equal("2011-08-09张三", des.DecryptData(cipher))
    End Sub

    <Fact>
    Public Sub EasyInput_FollowsTheSelectionAndWritesIntoIt()
        Dim h = Host.Instance()
        Sheet().Range("D4").Value = "old"
        Sheet().Range("D4").Select()
        h.Click("tb_EasyInput")
        Dim dlg = EasyInput.g_EasyInputDlg
        Try
            Assert.True(EasyInput.isEasyInputEnabled())
            Assert.True(dlg.Visible)
            Assert.Equal("D4", dlg.LabelAddr.Text)
            Assert.Equal("old", dlg.TextBoxText.Text)

            ' Selecting through the host moves the dialog's address label, so the dialog follows
            ' the selection.
            h.Execute("select E5:F6")
            Assert.Equal("E5:F6", dlg.LabelAddr.Text)
            dlg.TextBoxText.Text = "new"
            ' Write fills every cell of the selection; E5 and F6 are its opposite corners.
            dlg.ButtonWrite.PerformClick()
            Assert.Equal("new", Sheet().Range("E5").Value)
            Assert.Equal("new", Sheet().Range("F6").Value)

            ' Clicking the toggle again disposes the dialog and switches EasyInput off.
            h.Click("tb_EasyInput")
            Assert.True(dlg.IsDisposed)
            Assert.False(EasyInput.isEasyInputEnabled())
        Finally
            ' Runs even when an assertion fails; disposing a second time does no harm.
            dlg.Dispose()
        End Try

        ' Calling EasyInput_Start directly and then changing the selection must still leave
        ' EasyInput reported as off.
        EasyInput.EasyInput_Start()
        h.Execute("select A1")
        Assert.False(EasyInput.isEasyInputEnabled())
    End Sub

    <Fact>
    Public Sub AddinReload_StartsTheHelperBesideTheAddIn()
        Host.Instance()
        Dim started = Function() Directory.GetDirectories("/proc").Any(
            Function(d)
                Try
                    Dim cmd = File.ReadAllText(Path.Combine(d, "cmdline")).Replace(ChrW(0), " ")
                    Return cmd.Contains(Path.Combine(GLB.AppPath, "AddinHelper.exe")) AndAlso cmd.Contains("Audit reload")
                Catch
                    Return False
                End Try
            End Function)
        VelnoMex.AddinHelper.AddinReload()
        ' The helper starts asynchronously, so this polls every 20 ms for up to 10 seconds before
        ' asserting.
        Dim sw = Stopwatch.StartNew()
        While Not started() AndAlso sw.ElapsedMilliseconds < 10000
            Threading.Thread.Sleep(20)
        End While
        Assert.True(started())
    End Sub
End Class
