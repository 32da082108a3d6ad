' Stand-in for a customer's BeyondTrust (Bomgar) support site, whose reporting API the web-forms
' add-on (013) reads and which can't be had here: one HTTPS server on this machine (localhost, a
' free port; the add-on always calls https://<its site>/...). Host ("localhost:<port>") is what the
' add-on's BeyondTrust settings take as the site's address (CustomUrl). It answers the OAuth2
' client-credentials token (POST oauth2/token, the API account in basic authentication) and, with a
' token it gave, the reports (GET api/reporting?generate_report=...) of the site's data (Site). The
' server's certificate is its own, made at start; this process trusts that certificate alone.
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Namespace BeyondTrust
    Public Class BeyondTrustServer
        Implements IDisposable

        ''' <summary>The site's address as the add-on's settings take it, e.g. "localhost:40123".</summary>
        Public ReadOnly Property Host As String
        ''' <summary>The site's API accounts, sessions and exit surveys.</summary>
        Public ReadOnly Property Site As New Site()

        Private ReadOnly Listener As TcpListener
        Private ReadOnly Certificate As X509Certificate2
        Private ReadOnly Trusted As RemoteCertificateValidationCallback
        Private ReadOnly Previous As RemoteCertificateValidationCallback

        ''' <summary>Starts the server.</summary>
        Public Shared Function Start() As BeyondTrustServer
            Return New BeyondTrustServer()
        End Function

        Private Sub New()
            Certificate = MakeCertificate()
            Listener = New TcpListener(IPAddress.Loopback, 0)
            Listener.Start()
            Host = "localhost:" & CType(Listener.LocalEndpoint, IPEndPoint).Port
            ' The add-on checks the site's certificate: this process takes the server's own.
            Previous = ServicePointManager.ServerCertificateValidationCallback
            Trusted = Function(sender, cert, chain, errors) errors = SslPolicyErrors.None OrElse (cert IsNot Nothing AndAlso cert.GetCertHashString() = Certificate.GetCertHashString()) OrElse
                (Previous IsNot Nothing AndAlso Previous(sender, cert, chain, errors))
            ServicePointManager.ServerCertificateValidationCallback = Trusted
            Accept()
        End Sub

        ''' <summary>A self-signed certificate for localhost with its private key.</summary>
        Private Shared Function MakeCertificate() As X509Certificate2
            Dim key As New RSACryptoServiceProvider(2048)
            Dim builder As New Mono.Security.X509.X509CertificateBuilder(3) With {
                .SerialNumber = Guid.NewGuid().ToByteArray().Take(8).ToArray(), .IssuerName = "CN=localhost", .SubjectName = "CN=localhost",
                .NotBefore = Date.UtcNow.AddDays(-1), .NotAfter = Date.UtcNow.AddYears(1), .SubjectPublicKey = key, .Hash = "SHA256"}
            builder.SerialNumber(0) = builder.SerialNumber(0) And CByte(&H7F)
            Dim pfx As New Mono.Security.X509.PKCS12() With {.Password = "localhost"}
            pfx.AddCertificate(New Mono.Security.X509.X509Certificate(builder.Sign(key)))
            pfx.AddPkcs8ShroudedKeyBag(key)
            Return New X509Certificate2(pfx.GetBytes(), "localhost")
        End Function

        ''' <summary>Waits for the next connection without a thread of its own (see WebFormsServer).</summary>
        Private Sub Accept()
            Try
                Listener.BeginAcceptTcpClient(AddressOf Accepted, Nothing)
            Catch ex As Exception
                ' Stopped (Dispose).
            End Try
        End Sub

        ''' <summary>Answers one request on its connection (on a pool thread), then closes it.</summary>
        Private Sub Accepted(ByVal result As IAsyncResult)
            Dim client As TcpClient
            Try
                client = Listener.EndAcceptTcpClient(result)
            Catch ex As Exception
                Return ' Stopped (Dispose).
            End Try
            Accept()
            Try
                Using connection = client, ssl As New SslStream(client.GetStream())
                    ssl.ReadTimeout = 30000 : ssl.WriteTimeout = 30000
                    ssl.AuthenticateAsServer(Certificate, False, System.Security.Authentication.SslProtocols.Tls12, False)
                    Dim reader As New IO.StreamReader(ssl, Text.Encoding.ASCII)
                    Dim first = reader.ReadLine().Split(" "c)
                    Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    Do
                        Dim line = reader.ReadLine()
                        If String.IsNullOrEmpty(line) Then Exit Do
                        Dim colon = line.IndexOf(":"c)
                        If colon > 0 Then headers(line.Substring(0, colon).Trim()) = line.Substring(colon + 1).Trim()
                    Loop
                    Dim body = ""
                    If headers.ContainsKey("Content-Length") Then
                        Dim chars(CInt(headers("Content-Length")) - 1) As Char
                        Dim read = 0
                        While read < chars.Length
                            Dim n = reader.Read(chars, read, chars.Length - read)
                            If n = 0 Then Exit While
                            read += n
                        End While
                        body = New String(chars, 0, read)
                    End If
                    Dim status As Integer, type As String = Nothing
                    Dim reply = Answer(first(0), New Uri("https://" & Host & first(1)), headers, body, status, type)
                    Dim bytes = Text.Encoding.UTF8.GetBytes(reply)
                    Dim head = String.Format("HTTP/1.1 {0} {1}" & vbCrLf & "Content-Type: {2}" & vbCrLf & "Content-Length: {3}" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf,
                                             status, CType(status, HttpStatusCode), type, bytes.Length)
                    ssl.Write(Text.Encoding.ASCII.GetBytes(head), 0, Text.Encoding.ASCII.GetByteCount(head))
                    ssl.Write(bytes, 0, bytes.Length)
                    ssl.Flush()
                End Using
            Catch ex As Exception
                ' The client went away or sent no request.
            End Try
        End Sub

        ''' <summary>The answer to a request: its text, status and content type.</summary>
        Private Function Answer(ByVal method As String, ByVal url As Uri, ByVal headers As Dictionary(Of String, String), ByVal body As String, ByRef status As Integer, ByRef type As String) As String
            Dim authorization = If(headers.ContainsKey("Authorization"), headers("Authorization"), "")
            Dim query = Parse(url.Query.TrimStart("?"c))
            Dim path = url.AbsolutePath.ToLowerInvariant()
            type = "application/json"
            status = 200
            Try
                If method = "POST" AndAlso path = "/oauth2/token" Then
                    If Not authorization.StartsWith("Basic ") Then Throw New SiteException(401, "invalid_client", "Client authentication is required.")
                    Dim pair = Text.Encoding.UTF8.GetString(Convert.FromBase64String(authorization.Substring(6))).Split({":"c}, 2)
                    Dim form = Parse(body)
                    If Not form.ContainsKey("grant_type") OrElse form("grant_type") <> "client_credentials" Then Throw New SiteException(400, "unsupported_grant_type", "Only the client_credentials grant is supported.")
                    Dim token = Site.Token(pair(0), If(pair.Length > 1, pair(1), ""))
                    Return String.Format("{{""access_token"":""{0}"",""token_type"":""Bearer"",""expires_in"":{1}}}", token, CInt(Site.TokenLifetime.TotalSeconds))
                ElseIf method = "GET" AndAlso path = "/api/reporting" Then
                    If Not authorization.StartsWith("Bearer ") OrElse Not Site.IsValidToken(authorization.Substring(7)) Then Throw New SiteException(401, "invalid_token", "The access token is missing, invalid or expired.")
                    type = "text/xml; charset=utf-8"
                    Return Site.Report(query).ToString(SaveOptions.DisableFormatting)
                End If
                Throw New SiteException(404, "not_found", "No such resource.")
            Catch ex As SiteException
                status = ex.Status
                type = "application/json"
                Return String.Format("{{""error"":""{0}"",""message"":""{1}""}}", ex.Code, ex.Message)
            End Try
        End Function

        Private Shared Function Parse(ByVal text As String) As Dictionary(Of String, String)
            Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each pair In text.Split({"&"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim parts = pair.Split({"="c}, 2)
                values(WebUtility.UrlDecode(parts(0))) = If(parts.Length > 1, WebUtility.UrlDecode(parts(1)), "")
            Next
            Return values
        End Function

        ''' <summary>Stops the server; this process no longer trusts its certificate.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Listener.Stop()
            If ServicePointManager.ServerCertificateValidationCallback Is Trusted Then ServicePointManager.ServerCertificateValidationCallback = Previous
        End Sub
    End Class
End Namespace
