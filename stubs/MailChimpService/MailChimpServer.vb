' Stand-in for the MailChimp service, which can't be had here: one HTTP server on this machine
' (localhost, a free port) on one store (MailChimpStore). Where the service has a host per data center
' ("<dc>.api..."), the server takes the data center as the first part of the path:
'   /<dc>/1.3/?method=<name>            API 1.3 (Api13.vb), the parameters as a JSON body
'   /<dc>/2.0/<section>/<method>.json   API 2.0 (Api20.vb), the parameters as a JSON body
'   /<dc>/export/1.0/<method>?apikey=   Export API 1.0 (Export10.vb), one JSON line per row
'   /<dc>/3.0/<path>                    Marketing API v3 (Api30.vb), the key in basic authentication
' Other API versions go beside these, on the same store. Start points the setting
' HKCU\Software\Fenmelix\MailChimpServerURL at it.
Imports System.Net
Imports Microsoft.Win32
Imports Newtonsoft.Json.Linq

Namespace MailChimpService
    Public Class MailChimpServer
        Implements IDisposable

        Public Const SettingsKey As String = "HKEY_CURRENT_USER\Software\Fenmelix"
        ''' <summary>The server's address, e.g. "http://localhost:40123" (no final slash).</summary>
        Public ReadOnly Property Url As String
        Public ReadOnly Property Store As MailChimpStore
        Private ReadOnly Listener As New HttpListener()

        ''' <summary>Starts the server on the data file beside it (MailChimp.json), else on an empty store.</summary>
        Public Shared Function Start() As MailChimpServer
            Dim file = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(MailChimpServer).Assembly.Location), "MailChimp.json")
            Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            Return New MailChimpServer("http://localhost:" & port, If(IO.File.Exists(file), MailChimpStore.Load(file), New MailChimpStore()))
        End Function

        Private Sub New(ByVal url As String, ByVal store As MailChimpStore)
            Me.Url = url
            Me.Store = store
            Listener.Prefixes.Add(url & "/")
            Listener.Start()
            RequestLoop.Start(Listener, AddressOf Answer)
            Registry.SetValue(SettingsKey, "MailChimpServerURL", url)
        End Sub

        Private Sub Answer(ByVal context As HttpListenerContext)
            Dim parts = context.Request.Url.AbsolutePath.Trim("/"c).Split("/"c)
            Dim reply As String
            SyncLock Store
                If parts.Length >= 2 AndAlso parts(1) = "1.3" Then
                    reply = Api13.Answer(Store, parts(0), context.Request)
                ElseIf parts.Length >= 4 AndAlso parts(1) = "2.0" Then
                    reply = Api20.Answer(Store, parts(0), parts(2) & "/" & parts(3), context.Request, context.Response)
                ElseIf parts.Length >= 3 AndAlso parts(1) = "3.0" Then
                    Dim status As Integer
                    reply = Api30.Answer(Store, parts(0), String.Join("/", parts.Skip(2)), context.Request, status)
                    context.Response.StatusCode = status
                ElseIf parts.Length >= 4 AndAlso parts(1) = "export" Then
                    reply = Export10.Answer(Store, parts(0), parts(3), context.Request.QueryString)
                Else
                    reply = Nothing
                End If
            End SyncLock
            If reply Is Nothing Then
                context.Response.StatusCode = 404
            Else
                Dim bytes = Text.Encoding.UTF8.GetBytes(reply)
                context.Response.ContentType = "application/json"
                context.Response.ContentLength64 = bytes.Length
                context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            End If
        End Sub

        ''' <summary>The service's error answer: {"error": message, "code": number}.</summary>
        Friend Shared Function ErrorReply(ByVal code As Integer, ByVal message As String) As String
            Return New JObject From {{"error", message}, {"code", code}}.ToString(Newtonsoft.Json.Formatting.None)
        End Function

        Friend Shared Function Stamp(ByVal d As Date?) As JToken
            Return If(d.HasValue, New JValue(d.Value.ToString("yyyy-MM-dd HH:mm:ss")), JValue.CreateNull())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Listener.Close()
        End Sub
    End Class
End Namespace
