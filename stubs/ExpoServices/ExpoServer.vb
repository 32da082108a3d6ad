' Stand-in for the add-on maker's web services, which can't be had here: one HTTP server on this
' machine (localhost, a free port) that answers the registration service (ExpoRegService.asmx), the
' subscription service (ExpoSubscriptionService.asmx) and the update page (getaddoninfo.php). Start
' points the settings that the add-on library reads under HKCU\Software\Fenmelix
' (RegistrationServerURL, SubscriptionServerURL, UpdateServerURL) at it.
Imports System.Net
Imports Microsoft.Win32

Namespace ExpoServices
    Public Class ExpoServer
        Implements IDisposable

        Public Const SettingsKey As String = "HKEY_CURRENT_USER\Software\Fenmelix"
        Private Shared ReadOnly Settings As String() = {"RegistrationServerURL", "SubscriptionServerURL", "UpdateServerURL"}

        ''' <summary>The server's address, e.g. "http://localhost:40123" (no final slash).</summary>
        Public ReadOnly Property Url As String
        Public ReadOnly Property Subscriptions As New SubscriptionService()
        ''' <summary>The newest version and download link of each add-on code that the update page knows.</summary>
        Public ReadOnly Property Published As New Dictionary(Of String, String())

        Private ReadOnly Listener As New HttpListener()

        ''' <summary>Starts the server and points the settings at it.</summary>
        Public Shared Function Start() As ExpoServer
            Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            Return New ExpoServer("http://localhost:" & port)
        End Function

        Private Sub New(ByVal url As String)
            Me.Url = url
            Listener.Prefixes.Add(url & "/")
            Listener.Start()
            RequestLoop.Start(Listener, AddressOf Answer)
            For Each name In Settings
                Registry.SetValue(SettingsKey, name, url)
            Next
        End Sub

        Private Sub Answer(ByVal context As HttpListenerContext)
            Dim path = context.Request.Url.AbsolutePath.ToLowerInvariant()
            Dim reply As String
            If path.EndsWith("/getaddoninfo.php") Then
                Dim info As String() = Nothing
                If Not Published.TryGetValue(If(context.Request.QueryString("CODE"), ""), info) Then
                    context.Response.StatusCode = 404
                    Return
                End If
                reply = String.Format("<Addon><Version>{0}</Version><Link>{1}</Link></Addon>", info(0), info(1))
            ElseIf path.EndsWith(".asmx") Then
                Dim request As XElement
                Using reader As New IO.StreamReader(context.Request.InputStream)
                    request = XDocument.Parse(reader.ReadToEnd()).Root.Elements().First(Function(e) e.Name.LocalName = "Body").Elements().First()
                End Using
                Dim result As XElement = Nothing
                ' The registration service finds no licence for any number, e-mail or transaction
                ' code: it always refuses.
                If path.EndsWith("/exposubscriptionservice.asmx") Then result = Subscriptions.Answer(request)
                Dim ns As XNamespace = SubscriptionService.Ns
                Dim body As New XElement(ns + (request.Name.LocalName & "Response"), result)
                Dim soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
                reply = New XElement(soap + "Envelope", New XAttribute(XNamespace.Xmlns + "s", soap), New XElement(soap + "Body", body)).ToString(SaveOptions.DisableFormatting)
                context.Response.ContentType = "text/xml; charset=utf-8"
            Else
                context.Response.StatusCode = 404
                Return
            End If
            Dim bytes = Text.Encoding.UTF8.GetBytes(reply)
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        End Sub

        ''' <summary>Stops the server; the settings that still point at it are removed.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Listener.Close()
            Using key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix")
                For Each name In Settings
                    If CStr(key.GetValue(name)) = Url Then key.DeleteValue(name)
                Next
            End Using
        End Sub
    End Class
End Namespace
