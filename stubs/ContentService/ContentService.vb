' Stand-in for the content service that the add-in reaches (app.zaltetor.com and
' app.contentservice.example): HTTPS on 127.0.0.1:443 with the certificate that
' content-service.sh makes. Any GET under /web/ answers a short page. POST /api/ answers the
' METHOD.NAME of its JSON body. It stands in for a licence server too, so it always refuses: a
' licence token is never issued, no device is authenticated, and the silent check finds the
' caller's address in no subscription, so it answers guest usage.
Module ContentService
    Const GuestGuid As String = "00000000-0000-0000-0000-000000000000"
    Const GuestName As String = "Zaltetor Guest Usage"

    Sub Main(ByVal args As String())
        Dim certificate = System.Security.Cryptography.X509Certificates.X509Certificate2.CreateFromPemFile(args(0), args(1))
        Dim builder = WebApplication.CreateBuilder()
        builder.WebHost.ConfigureKestrel(Sub(options) options.Listen(System.Net.IPAddress.Loopback, 443, Sub(listen) listen.UseHttps(certificate)))
        Dim app = builder.Build()
        app.Run(AddressOf Answer)
        app.Run()
    End Sub

    Private Async Function Answer(ByVal context As HttpContext) As System.Threading.Tasks.Task
        Dim request = context.Request
        If request.Method = "GET" AndAlso request.Path.StartsWithSegments("/web") Then
            context.Response.ContentType = "text/html"
            Await context.Response.WriteAsync("<html><body><p>Content service stand-in: " & System.Net.WebUtility.HtmlEncode(request.Path.Value) & "</p></body></html>")
        ElseIf request.Method = "POST" AndAlso request.Path.Value = "/api/" Then
            Dim body = Await New System.IO.StreamReader(request.Body).ReadToEndAsync()
            Dim method As String = Nothing
            Try
                method = System.Text.Json.JsonDocument.Parse(body).RootElement.GetProperty("METHOD").GetProperty("NAME").GetString()
            Catch ex As Exception When TypeOf ex Is System.Text.Json.JsonException OrElse TypeOf ex Is Collections.Generic.KeyNotFoundException OrElse TypeOf ex Is InvalidOperationException
            End Try
            Dim reply As New Collections.Generic.Dictionary(Of String, String)
            Select Case method
                Case "session/get-license-key"
                    reply("STATUS") = "ERROR"
                    reply("MESSAGE") = "The authentication code is invalid or has expired."
                Case "login/device-authentication"
                    reply("STATUS") = "ERROR"
                    reply("MESSAGE") = "The licence token matches no organisation."
                Case "login/authenticate_silent"
                    reply("STATUS") = "OK"
                    reply("ORG_GUID") = GuestGuid
                    reply("NAME") = GuestName
                    reply("ADDRESS") = context.Connection.RemoteIpAddress.ToString()
                Case Else
                    context.Response.StatusCode = 400
                    reply("STATUS") = "ERROR"
                    reply("MESSAGE") = "Unknown method."
            End Select
            context.Response.ContentType = "application/json"
            Await context.Response.WriteAsync(System.Text.Json.JsonSerializer.Serialize(reply))
        Else
            context.Response.StatusCode = 404
        End If
    End Function
End Module
