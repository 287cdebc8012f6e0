Imports AddinHelper
Imports Excel = Microsoft.Office.Interop.Excel

Public Class HelperTests

    ''' <summary>
    ''' Runs AddinHelper.exe as the add-in does and returns what the stand-in Excel printed.
    ''' </summary>
    Friend Shared Function RunHelper(arguments As String) As String
        Dim si As New ProcessStartInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AddinHelper.exe"), arguments)
        si.UseShellExecute = False
        si.RedirectStandardOutput = True
        Using p As Process = Process.Start(si)
            Dim output As String = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(60000))
            Return output
        End Using
    End Function

    <Fact>
    Public Sub Reload_SwitchesTheAddInOffThenOn()
        Dim lines = RunHelper("Audit reload").Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal({"COMAddIn Audit: Connect = False", "COMAddIn Audit: Connect = True"}, lines)
    End Sub

    <Theory>
    <InlineData("Audit")>
    <InlineData(""""" reload")>
    Public Sub Helper_WithOneArgumentOrAnEmptyName_ActsOnNothing(arguments As String)
        Assert.Equal("", RunHelper(arguments))
    End Sub

    Private Shared Function NewSheet() As Excel.Worksheet
        Return New Excel.Application().ActiveSheet
    End Function

    <Fact>
    Public Sub OpExcel_AddressesWithoutDollarsAndColumnLetters()
        Dim r = NewSheet().Range("B3:C5")
        Assert.Equal("B3:C5", OpExcel.Instance.GetRangeAddrStyle(r))
        Assert.Equal("B:C", OpExcel.Instance.GetRangeColStr(r))
        Assert.Equal("", OpExcel.Instance.GetRangeAddrStyle(Nothing))
    End Sub

    <Fact>
    Public Sub OpExcel_LastBlankRow_IsBelowTheLowestEntryAndNeverAboveTheStart()
        Dim ws = NewSheet()
        ws.Range("B7").Value = "x"
        ws.Range("C9").Value = "y"
        Dim r As Excel.Range = Nothing
        Assert.True(OpExcel.Instance.GetLastBlankRow(ws.Range("B2"), 2, r))
        Assert.Equal("B10", OpExcel.Instance.GetRangeAddrStyle(r))
        Assert.True(OpExcel.Instance.GetLastBlankRow(ws.Range("B12"), 2, r))
        Assert.Equal("B12", OpExcel.Instance.GetRangeAddrStyle(r))
        Assert.False(OpExcel.Instance.GetLastBlankRow(ws.Range("B2"), -1, r))
    End Sub

    <Fact>
    Public Sub OpExcel_ReadRangeV_ReadsAMergedAreaThroughItsTopLeftCell()
        Dim ws = NewSheet()
        ws.Range("B2").Value = 42
        ws.Range("B2:C3").Merge()
        Assert.Equal("42", OpExcel.Instance.ReadRangeV(ws.Range("C3"), True))
        Assert.Equal("", OpExcel.Instance.ReadRangeV(ws.Range("C3")))
        Assert.Equal("42", OpExcel.Instance.ReadRangeV(ws.Range("B2")))
    End Sub

    ''' <summary>
    ''' Serves one text on 127.0.0.1 and returns its address.
    ''' </summary>
    Friend Shared Function ServeText(body As String) As String
        Dim port As Integer = New Random().Next(20000, 40000)
        Dim listener As New Net.HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Threading.Tasks.Task.Run(Sub()
                                     Dim ctx = listener.GetContext()
                                     Dim data = Text.Encoding.Default.GetBytes(body)
                                     ctx.Response.ContentLength64 = data.Length
                                     ctx.Response.OutputStream.Write(data, 0, data.Length)
                                     ctx.Response.Close()
                                     listener.Stop()
                                 End Sub)
        Return "http://127.0.0.1:" & port & "/global.txt"
    End Function

    <Fact>
    Public Sub GetUrlText_ReadsTheServedTextOrReportsTheFailure()
        Dim text As String = "", errMsg As String = ""
        Assert.True(New WebConfigText().GetUrlText(ServeText("version=1.4.0"), text, errMsg))
        Assert.Equal("version=1.4.0", text)

        Assert.False(New WebConfigText().GetUrlText("http://127.0.0.1:1/global.txt", text, errMsg))
        Assert.StartsWith("未能与服务器建立连接!", errMsg)
        Assert.Equal("version=1.4.0", text)
    End Sub
End Class
