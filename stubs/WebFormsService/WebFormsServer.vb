' Stand-in for the web-forms service the Automatic Web Forms add-ons talk to, which can't be had
' here: one HTTP server on this machine (localhost, a free port) that answers the SOAP operations of
' AutomaticFormService.asmx (AutomaticFormService) and serves each form's page (form.aspx?ID=...),
' whose submissions become form results waiting for import. Start points the setting the add-on
' reads, HKCU\Software\Fenmelix WebFormsServerURL, at it.
Imports System.Net
Imports Microsoft.Win32

Namespace WebFormsService
    Public Class WebFormsServer
        Implements IDisposable

        Public Const SettingsKey As String = "HKEY_CURRENT_USER\Software\Fenmelix"
        Public Const Setting As String = "WebFormsServerURL"

        ''' <summary>The server's address, e.g. "http://localhost:40123" (no final slash).</summary>
        Public ReadOnly Property Url As String
        ''' <summary>The service's accounts, forms, results and settings.</summary>
        Public ReadOnly Property Service As New AutomaticFormService()

        Private ReadOnly Listener As New HttpListener()

        ''' <summary>Starts the server and points the setting at it.</summary>
        Public Shared Function Start() As WebFormsServer
            Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            Return New WebFormsServer("http://localhost:" & port)
        End Function

        Private Sub New(ByVal url As String)
            Me.Url = url
            Listener.Prefixes.Add(url & "/")
            Listener.Start()
            Accept()
            Registry.SetValue(SettingsKey, Setting, url)
            ' The add-ons' clients in this process send their requests without first waiting for
            ' "100 Continue": between Mono's client and listener that exchange now and then went
            ' unanswered, and the request waited for the client's timeout (two minutes).
            ServicePointManager.FindServicePoint(New Uri(url)).Expect100Continue = False
        End Sub

        ''' <summary>Waits for the next request without a thread of its own (a thread left waiting in
        ''' GetContext, which Mono's listener doesn't end when closed, now and then made Mono abort
        ''' while it unloaded the program's domain).</summary>
        Private Sub Accept()
            Try
                Listener.BeginGetContext(AddressOf Accepted, Nothing)
            Catch ex As Exception
                ' Stopped (Dispose).
            End Try
        End Sub

        ''' <summary>Answers a request (on a pool thread: one client that is slow to send or read holds
        ''' no other). Every answer closes its connection: the client's next request on a connection
        ''' the listener was closing went unanswered until the client's timeout.</summary>
        Private Sub Accepted(ByVal result As IAsyncResult)
            Dim context As HttpListenerContext
            Try
                context = Listener.EndGetContext(result)
            Catch ex As Exception
                ' Stopped (Dispose), or one connection failed: go on while listening.
                If Listener.IsListening Then Accept()
                Return
            End Try
            Accept()
            Try
                context.Response.KeepAlive = False
                Answer(context)
            Catch ex As Exception
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        End Sub

        Private Sub Answer(ByVal context As HttpListenerContext)
            Dim path = context.Request.Url.AbsolutePath.ToLowerInvariant()
            Dim reply As String
            Dim body As String
            Using reader As New IO.StreamReader(context.Request.InputStream)
                body = reader.ReadToEnd()
            End Using
            If path.EndsWith(".asmx") Then
                Dim request = XDocument.Parse(body).Root.Elements().First(Function(e) e.Name.LocalName = "Body").Elements().First()
                Dim soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
                reply = New XElement(soap + "Envelope", New XAttribute(XNamespace.Xmlns + "s", soap), New XElement(soap + "Body", Service.Answer(request))).ToString(SaveOptions.DisableFormatting)
                context.Response.ContentType = "text/xml; charset=utf-8"
            ElseIf path.EndsWith("/form.aspx") Then
                Dim query = Parse(context.Request.Url.Query.TrimStart("?"c))
                If context.Request.HttpMethod = "POST" Then
                    reply = Service.Submit(query, Parse(body), context.Request.RemoteEndPoint.Address.ToString())
                Else
                    reply = Service.Page(query)
                End If
                If reply Is Nothing Then
                    context.Response.StatusCode = 404
                    Return
                End If
                context.Response.ContentType = "text/html; charset=utf-8"
            Else
                context.Response.StatusCode = 404
                Return
            End If
            Dim bytes = Text.Encoding.UTF8.GetBytes(reply)
            context.Response.ContentLength64 = bytes.Length
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        End Sub

        ''' <summary>The name=value pairs of a query or a posted form (application/x-www-form-urlencoded).</summary>
        Friend Shared Function Parse(ByVal text As String) As Dictionary(Of String, String)
            Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each pair In text.Split({"&"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim parts = pair.Split({"="c}, 2)
                values(WebUtility.UrlDecode(parts(0))) = If(parts.Length > 1, WebUtility.UrlDecode(parts(1)), "")
            Next
            Return values
        End Function

        ''' <summary>Stops the server; the setting, if it still points at it, is removed.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Listener.Close()
            Using key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix")
                If CStr(key.GetValue(Setting)) = Url Then key.DeleteValue(Setting)
            End Using
        End Sub
    End Class
End Namespace
