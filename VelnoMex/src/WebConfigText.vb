' Fetches text over HTTP and decodes the bytes with the system default code page. GetUrlText
' downloads into its ByRef text argument and retries on failure, while reqText reads a fixed
' address and passes the body to Comm.MSGTT.
Imports System.Xml.XPath
Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports System.Text

Public Class WebConfigText

    Public Function GetUrlText(ByVal url As String, ByRef text As String, ByRef errMsg As String) As Boolean
        Dim num As Integer = 0
        Dim lastError As String = ""

        ' Runs at most two attempts (num is 0, then 1); each failure keeps its message and flushes
        ' the DNS cache before the retry.
        Do
            Try
                Using client As New System.Net.WebClient
                    client.Credentials = System.Net.CredentialCache.DefaultCredentials
                    Dim data() As Byte = client.DownloadData(url)
                    text = Encoding.Default.GetString(data)
                    Return True
                End Using
            Catch ex As Exception
                lastError = ex.Message
                CmdExec.CmdExecute("ipconfig/flushdns", 4)
            End Try
            num = num + 1
        Loop Until num > 1

        ' This is reached only after both attempts fail; text is left unchanged, and errMsg
        ' carries the last failure's message.
        errMsg = "未能与服务器建立连接! " + lastError
        Return False
    End Function

    Private Sub reqText()
        Dim uri As String = "http://www.vendor.example/vendor_global.txt"
        Dim req As System.Net.WebRequest
        Dim resp As System.Net.WebResponse

        req = System.Net.WebRequest.Create(uri)
        resp = req.GetResponse()

        Dim stream As System.IO.Stream
        stream = resp.GetResponseStream()

        Dim sr As New System.IO.StreamReader(stream, System.Text.Encoding.Default)
        Dim str As String

        str = sr.ReadToEnd()
        Comm.MSGTT(str, MsgBoxStyle.OkOnly, "<Default>")
        sr.Close()
        stream.Close()
        resp.Close()
    End Sub

End Class
