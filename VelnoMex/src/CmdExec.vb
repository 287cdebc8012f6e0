Imports System.Diagnostics
Module CmdExec
    ''' <summary>
    ''' Runs the command hidden through cmd /C and captures standard output only. The text is
    ''' returned only if the process has exited by the deadline, where seconds = 0 means wait
    ''' without limit. A timeout, a failed start or an exception returns an empty string.
    ''' </summary>
    Public Function CmdExecute(ByVal command As String, ByVal seconds As Integer) As String
        Dim _readToEnd As String = String.Empty
        Dim myProcess As Process = New Process()
        Dim myProcessStartInfo As ProcessStartInfo = New ProcessStartInfo()
        myProcessStartInfo.FileName = "cmd.exe"
        myProcessStartInfo.Arguments = "/C " & command
        myProcessStartInfo.UseShellExecute = False
        myProcessStartInfo.RedirectStandardInput = False
        myProcessStartInfo.RedirectStandardOutput = True
        myProcessStartInfo.CreateNoWindow = True
        myProcess.StartInfo = myProcessStartInfo

        Try

            If myProcess.Start() Then
                ' The output is read while the command runs, so a full pipe never holds it up.
                Dim output = myProcess.StandardOutput.ReadToEndAsync()
                ' 2)设置命令执行的超时时间,如果到达该时间点，CMD还未执行完，那么，就不等它了，因为可能是死循环
                If seconds = 0 Then
                    myProcess.WaitForExit()
                Else
                    ' Example: seconds = 5 waits at most 5000 ms. A command still running after
                    ' that yields "", and Close only releases the handle without ending it.
                    myProcess.WaitForExit(seconds * 1000)
                End If

                ' Reading Result only after HasExited keeps a timed-out command from blocking the
                ' caller here.
                If myProcess.HasExited Then _readToEnd = output.Result
            End If

        Catch ex As Exception
        Finally
            If Not myProcess Is Nothing Then
                myProcess.Close()
            End If
        End Try
        Return _readToEnd
    End Function


End Module
