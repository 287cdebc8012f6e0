' Stand-in for the licence server: answers every Service1Soap operation with a refusal, always, at
' the address that the add-in's Service1Soap endpoint setting names (this machine).
Namespace ExcelHost
    Public Class LicenceServer
        Private Shared s_listener As Net.HttpListener

        ''' <summary>
        ''' Starts listening, once per process, at the configured endpoint's address.
        ''' </summary>
        Public Shared Sub Start()
            If s_listener IsNot Nothing Then Return
            Dim client = CType(Configuration.ConfigurationManager.GetSection("system.serviceModel/client"), ServiceModel.Configuration.ClientSection)
            Dim uri As Uri = client.Endpoints.Cast(Of ServiceModel.Configuration.ChannelEndpointElement)().First(Function(e) e.Name = "Service1Soap").Address
            s_listener = New Net.HttpListener()
            s_listener.Prefixes.Add(uri.GetLeftPart(UriPartial.Authority) & "/")
            s_listener.Start()
            Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
            t.Start()
        End Sub

        Private Shared Sub Serve()
            While s_listener.IsListening
                Dim ctx = s_listener.GetContext()
                ' The operation is the last part of the SOAP action, e.g. "http://velnomex.org/SoftReg".
                Dim op As String = (If(ctx.Request.Headers("SOAPAction"), "")).Trim(""""c).Split("/"c).Last()
                Dim body As String = "<?xml version=""1.0"" encoding=""utf-8""?>" &
                    "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
                    "<" & op & "Response xmlns=""http://velnomex.org/""><" & op & "Result>" &
                    "Refused: this licence server registers nothing." &
                    "</" & op & "Result></" & op & "Response></soap:Body></soap:Envelope>"
                Dim data() As Byte = Text.Encoding.UTF8.GetBytes(body)
                ctx.Response.ContentType = "text/xml; charset=utf-8"
                ctx.Response.ContentLength64 = data.Length
                ctx.Response.OutputStream.Write(data, 0, data.Length)
                ctx.Response.Close()
            End While
        End Sub
    End Class
End Namespace
