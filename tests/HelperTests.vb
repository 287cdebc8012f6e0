Public Class HelperTests

    ''' <summary>
    ''' Runs AddinHelper.exe as the add-in does and returns what the stand-in Excel printed.
    ''' </summary>
    Friend Shared Function RunHelper(arguments As String) As String
        Dim si As New ProcessStartInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AddinHelper.exe"), arguments)
        si.UseShellExecute = False
        si.RedirectStandardOutput = True
        ' All output is read before waiting, so the child cannot block on a full pipe; the
        ' 60-second limit fails the test if the helper hangs.
        Using p As Process = Process.Start(si)
            Dim output As String = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(60000))
            Return output
        End Using
    End Function

    <Fact>
    Public Sub Reload_SwitchesTheAddInOffThenOn()
        ' Splitting on both CR and LF and dropping empty entries yields the two lines, off then
        ' on, whichever line ending the helper uses.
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
        ' Each test gets a new Application so that cells set by other tests cannot change the
        ' result.
        Return New Excel.Application().ActiveSheet
    End Function

    <Fact>
    Public Sub OpExcel_AddressesWithoutDollarsAndColumnLetters()
        Dim r = NewSheet().Range("B3:C5")
        Assert.Equal("B3:C5", AddinHelper.OpExcel.Instance.GetRangeAddrStyle(r))
        Assert.Equal("B:C", AddinHelper.OpExcel.Instance.GetRangeColStr(r))
        Assert.Equal("", AddinHelper.OpExcel.Instance.GetRangeAddrStyle(Nothing))
    End Sub

    <Fact>
    Public Sub OpExcel_LastBlankRow_IsBelowTheLowestEntryAndNeverAboveTheStart()
        Dim ws = NewSheet()
        ws.Range("B7").Value = "x"
        ws.Range("C9").Value = "y"
        Dim r As Excel.Range = Nothing
        ' With entries at B7 and C9, the row below the lowest entry is 10, so starting at B2 gives
        ' B10; B12 is already below both and comes back unchanged; a negative second argument
        ' makes the call fail.
        Assert.True(AddinHelper.OpExcel.Instance.GetLastBlankRow(ws.Range("B2"), 2, r))
        Assert.Equal("B10", AddinHelper.OpExcel.Instance.GetRangeAddrStyle(r))
        Assert.True(AddinHelper.OpExcel.Instance.GetLastBlankRow(ws.Range("B12"), 2, r))
        Assert.Equal("B12", AddinHelper.OpExcel.Instance.GetRangeAddrStyle(r))
        Assert.False(AddinHelper.OpExcel.Instance.GetLastBlankRow(ws.Range("B2"), -1, r))
    End Sub

    <Fact>
    Public Sub OpExcel_ReadRangeV_ReadsAMergedAreaThroughItsTopLeftCell()
        Dim ws = NewSheet()
        ws.Range("B2").Value = 42
        ws.Range("B2:C3").Merge()
        ' C3 lies inside the merge B2:C3, so only the True flag reads it through B2 and gives
        ' "42"; without the flag C3 reads empty.
        Assert.Equal("42", AddinHelper.OpExcel.Instance.ReadRangeV(ws.Range("C3"), True))
        Assert.Equal("", AddinHelper.OpExcel.Instance.ReadRangeV(ws.Range("C3")))
        Assert.Equal("42", AddinHelper.OpExcel.Instance.ReadRangeV(ws.Range("B2")))
    End Sub

    ''' <summary>
    ''' Serves one text on 127.0.0.1, to one request, and returns its address.
    ''' </summary>
    Friend Shared Function ServeText(body As String) As String
        ' Port 0 lets the system choose a free port, which is read back from LocalEndpoint to
        ' build the URL.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Threading.Tasks.Task.Run(Sub()
                                     Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                                         Dim request(4095) As Byte
                                         ' Reads a single chunk of the request (up to 4 KB)
                                         ' without parsing it, then answers with HTTP/1.0, a
                                         ' Content-Length and Connection: close.
                                         stream.Read(request, 0, request.Length)
                                         Dim data = Text.Encoding.Default.GetBytes(body)
                                         Dim head = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: " & data.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                                         stream.Write(head, 0, head.Length)
                                         stream.Write(data, 0, data.Length)
                                     End Using
                                     listener.Stop()
                                 End Sub)
        Return "http://127.0.0.1:" & CType(listener.LocalEndpoint, Net.IPEndPoint).Port & "/global.txt"
    End Function

    <Fact>
    Public Sub GetUrlText_ReadsTheServedTextOrReportsTheFailure()
        Dim text As String = "", errMsg As String = ""
        Assert.True(New AddinHelper.WebConfigText().GetUrlText(ServeText("version=1.4.0"), text, errMsg))
        Assert.Equal("version=1.4.0", text)

        ' This assumes nothing listens on loopback port 1; the failed call leaves text as it was
        ' and reports the failure in errMsg.
        Assert.False(New AddinHelper.WebConfigText().GetUrlText("http://127.0.0.1:1/global.txt", text, errMsg))
        Assert.StartsWith("未能与服务器建立连接!", errMsg)
        Assert.Equal("version=1.4.0", text)
    End Sub
End Class
