''' <summary>
''' The add-in's helpers with rules of their own.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub EnFast_SavesOnceAndRestoresOnlyWhatItSaved()
        ' Reset with nothing saved must leave EnableEvents as it is.
        Dim xl = ExcelHost.Host.Instance().Excel
        xl.EnableEvents = False
        EnFast.AppSetting_Reset()
        Assert.False(xl.EnableEvents)

        xl.EnableEvents = True
        EnFast.AppSetting_Fast()
        Assert.Equal(Excel.XlCalculation.xlCalculationManual, xl.Calculation)
        Assert.False(xl.EnableEvents)
        ' A second Fast, and a full Fast while settings are already held, save nothing again;
        ' ScreenUpdating staying on shows the full Fast did not act.
        EnFast.AppSetting_Fast()
        EnFast.AppSettingFull_Fast()
        Assert.True(xl.ScreenUpdating)
        ' Reset restores the values from the first Fast, so events come back on as they were
        ' before it.
        EnFast.AppSetting_Reset()
        Assert.Equal(Excel.XlCalculation.xlCalculationAutomatic, xl.Calculation)
        Assert.True(xl.EnableEvents)

        ' The full pair switches screen updating, status bar and events off together and restores
        ' all three.
        EnFast.AppSettingFull_Fast()
        Assert.False(xl.ScreenUpdating Or xl.DisplayStatusBar Or xl.EnableEvents)
        EnFast.AppSettingFull_Reset()
        Assert.True(xl.ScreenUpdating And xl.DisplayStatusBar And xl.EnableEvents)

        EnFast.AppAlert_Fast()
        Assert.False(xl.DisplayAlerts)
        EnFast.AppAlert_Reset()
        Assert.True(xl.DisplayAlerts)
    End Sub

    <Fact>
    Public Sub Commons_SplitFilePath()
        Dim p As String = "", n As String = ""
        ' The folder keeps its trailing backslash; a name with no folder returns False and leaves
        ' n at its earlier value.
        Assert.True(Comm.SplitFilePath("C:\a\b.xls", p, n))
        Assert.Equal("C:\a\", p)
        Assert.Equal("b.xls", n)
        Assert.False(Comm.SplitFilePath("c.xls", p, n))
        Assert.Equal("b.xls", n)
    End Sub

    <Fact>
    Public Sub Commons_ColoursPackInExcelsOrder()
        ' Excel packs R + G*256 + B*65536: 255 + 128*256 + 0 = 33023.
        Assert.Equal(33023L, Comm.Color2Long(Color.FromArgb(255, 128, 0)))
        Dim c = Comm.Long2Color(33023)
        Assert.Equal({255, 128, 0}, {CInt(c.R), CInt(c.G), CInt(c.B)})
        ' A value above 24 bits gives white.
        Assert.Equal(Color.White, Comm.Long2Color(&H1000000))
    End Sub

    <Fact>
    Public Sub Commons_RibbonStringsAndSettings()
        ' Example: "a&&b<c" becomes "a_b_c", with the doubled ampersand giving a single
        ' underscore.
        Assert.Equal("a_b_c", Comm.TransferToVaildRibbonString("a&&b<c"))
        Assert.Equal("x_y_", Comm.TransferToVaildRibbonString("x'""y>"))
        ' A missing registry value reads back as an empty string, not an error.
        Assert.True(RegisterHelper.setRegistry("TestKey", "v1"))
        Assert.Equal("v1", RegisterHelper.getRegistry("TestKey"))
        Assert.Equal("", RegisterHelper.getRegistry("NoSuchKey"))
    End Sub

    <Fact>
    Public Sub Commons_SelectionRanges_TakeAMergedAreaOnceAsAWhole()
        Dim ws = AddinTests.Sheet()
        ws.Range("K20:L21").Merge()
        ' The merged block K20:L21 comes back once as a whole; M20 and M21 stay separate, and the
        ' second area adds K23.
        ws.Range("K20:M21,K23").Select()
        Dim count As Integer
        ' count tells how many entries of the array are filled, so only the first count are
        ' compared.
        Dim r() As Excel.Range = Comm.getSelectionRanges(count)
        Assert.Equal({"$K$20:$L$21", "$M$20", "$M$21", "$K$23"}, r.Take(count).Select(Function(c) c.Address()))
    End Sub

    <Fact>
    Public Sub Commons_CopyFolder_FailsWhenASubfolderCannotBeCopied()
        ' A unique folder name keeps runs from colliding.
        Dim root = Path.Combine(Path.GetTempPath(), "velnomex-copy-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(root, "src", "sub"))
        Assert.True(Comm.CopyFolder(Path.Combine(root, "src"), Path.Combine(root, "copy")))
        Assert.True(Directory.Exists(Path.Combine(root, "copy", "sub")))

        Directory.CreateDirectory(Path.Combine(root, "blocked"))
        ' A file named "sub" in the target blocks the subfolder copy, so CopyFolder must return
        ' False even though the top level exists.
        File.WriteAllText(Path.Combine(root, "blocked", "sub"), "")
        Assert.False(Comm.CopyFolder(Path.Combine(root, "src"), Path.Combine(root, "blocked")))
        Directory.Delete(root, True)
    End Sub

    <Fact>
    Public Sub AuPZ_TwoSidesReportEachOther_AThirdDirectionIsIgnored()
        Dim pz As New auPZ()
        pz.Add("银行存款", "借", 1)
        pz.Add("应收账款", "借", 2)
        pz.Add("主营业务收入", "贷", 3)
        ' 银行存款 is added twice but listed once; 平 and an empty direction join neither side.
        pz.Add("银行存款", "借", 4)
        pz.Add("其他", "平", 5)
        pz.Add("无方向", "", 6)
        pz.GenRlt()
        Assert.Equal("主营业务收入", pz.GetOpp("借"))
        ' Names come in the order they were first added, joined by commas.
        Assert.Equal("银行存款,应收账款", pz.GetOpp("贷"))
        Assert.Equal("", pz.GetOpp("平"))
    End Sub

    ''' <summary>
    ''' Runs CmdExecute with a cmd.exe on the PATH that hands its command to sh, as Windows' own runs it.
    ''' </summary>
    Private Shared Function CmdExecuteWithin(command As String, seconds As Integer, limit As TimeSpan) As String
        Dim dir = Path.Combine(Path.GetTempPath(), "velnomex-cmd")
        Directory.CreateDirectory(dir)
        ' The script drops its first argument and runs the rest with sh, so CmdExecute's command
        ' line reaches a POSIX shell.
        File.WriteAllText(Path.Combine(dir, "cmd.exe"), "#!/bin/sh" & vbLf & "shift" & vbLf & "exec sh -c ""$*""" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(dir, "cmd.exe")).WaitForExit()
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        ' ':' is the PATH separator here; the folder goes first so this cmd.exe is found before
        ' any other.
        Environment.SetEnvironmentVariable("PATH", dir & ":" & oldPath)
        Try
            ' Running on a task with a time limit turns a hang into a failed assertion instead of
            ' a blocked test run.
            Dim run = Threading.Tasks.Task.Run(Function() CmdExec.CmdExecute(command, seconds))
            Assert.True(run.Wait(limit), "CmdExecute did not return within " & limit.ToString())
            Return run.Result
        Finally
            ' Restores PATH and removes the script even when the assertion fails.
            Environment.SetEnvironmentVariable("PATH", oldPath)
            Directory.Delete(dir, True)
        End Try
    End Function

    <Fact>
    Public Sub CmdExecute_ReadsAllOfALongOutput_AndStopsWaitingAfterTheTimeoutInSeconds()
        ' 30000 lines check that the whole output is read; with 0 seconds the full output still
        ' comes back.
        Assert.Equal(String.Join(vbLf, Enumerable.Range(1, 30000)) & vbLf, CmdExecuteWithin("seq 1 30000", 0, TimeSpan.FromSeconds(20)))
        Assert.Equal("done" & vbLf, CmdExecuteWithin("sleep 1; echo done", 5, TimeSpan.FromSeconds(20)))
        ' A 1-second timeout on a 30-second command must return an empty string well inside the
        ' 10-second limit.
        Assert.Equal("", CmdExecuteWithin("sleep 30", 1, TimeSpan.FromSeconds(10)))
    End Sub
End Class
