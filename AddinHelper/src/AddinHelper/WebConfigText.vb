' Downloads text over HTTP with the current Windows credentials and decodes it with
' Encoding.Default. GetUrlText makes up to two attempts and flushes the DNS cache after each
' failure. reqText reads one fixed address and shows its text in a message box.
Imports System.Net

Namespace AddinHelper
Public Class WebConfigText

    Public Function GetUrlText(ByVal url As String, ByRef text As String, ByRef errMsg As String) As Boolean
        For i As Int32 = 0 To 1
            Try


                Using MyWebClient As New System.Net.WebClient()

                    MyWebClient.Credentials = CredentialCache.DefaultCredentials
                    Dim pageData() As Byte = MyWebClient.DownloadData(url)
                    text = System.Text.Encoding.Default.GetString(pageData)

                    ' On success, text holds the whole decoded body. On failure, text is left
                    ' untouched and only errMsg is set.
                    Return True
                End Using

            Catch ex As Exception
                ' The loop runs again after this, so a failed first attempt is retried once after
                ' the DNS cache is flushed.
                CmdExec.CmdExecute("ipconfig/flushdns", 4)
            End Try
        Next

        errMsg = "未能与服务器建立连接! " & Err.Description
        Return False
    End Function

    Private Sub reqText()
        Dim sTargetURL As String

        sTargetURL = "http://www.vendor.example/global.txt"

        Dim myRequest As WebRequest = WebRequest.Create(sTargetURL)
        ' Get the response.
        Dim myResponse As WebResponse = myRequest.GetResponse()
        ' Get the response stream into a reader.
        Dim receiveStream As System.IO.Stream = myResponse.GetResponseStream()

        Dim encode As System.Text.Encoding = System.Text.Encoding.Default
        Dim readStream As New System.IO.StreamReader(receiveStream, encode)
        ' Read the whole contents.
        Dim content = readStream.ReadToEnd()
        MsgBox(content)

        ' The reader, the stream and the response are closed in the reverse order of opening.
        readStream.Close()
        receiveStream.Close()
        myResponse.Close()
        Return
    End Sub
End Class
End Namespace
