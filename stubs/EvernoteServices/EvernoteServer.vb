' Stand-in for the note-taking web service (its OAuth pages, user store and note store), which can't be
' had here: one HTTP server on this machine (localhost, a free port) holding one account. Start points
' the setting HKCU\Software\Fenmelix\EvernoteServerURL at it. Sign-in is not rebuilt: /oauth hands a
' request token and then an access token to anyone, and /OAuth.action sends the browser straight back
' to the caller's address with a verifier. /edam/user answers the user store (the account's user, its
' note store's address) and /edam/note the note store (NoteStoreService), both over Thrift's binary
' protocol.
Imports System.Net
Imports Microsoft.Win32
Imports Fenmelix.EvernoteConnect.Thrift
Imports Fenmelix.EvernoteConnect.Thrift.Protocol
Imports Fenmelix.EvernoteConnect.Thrift.Transport
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.NoteStore
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.UserStore
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type

Namespace EvernoteServices
    Public Class EvernoteServer
        Implements IDisposable

        Public Const SettingsKey As String = "HKEY_CURRENT_USER\Software\Fenmelix"
        ''' <summary>The server's address, e.g. "http://localhost:40123" (no final slash).</summary>
        Public ReadOnly Property Url As String
        ''' <summary>The account's user (the one user store user).</summary>
        Public ReadOnly Property User As New User With {.Id = 1, .Username = Environment.UserName, .Name = Environment.UserName}
        ''' <summary>The account's notebooks, notes and tags.</summary>
        Public ReadOnly Property NoteStore As New NoteStoreService()
        ''' <summary>The access tokens handed out.</summary>
        Public ReadOnly Property Tokens As New List(Of String)

        Private ReadOnly Listener As New HttpListener()
        Private ReadOnly Processor As NoteStore.Processor
        Private ReadOnly Callbacks As New Dictionary(Of String, String)

        Public Shared Function Start() As EvernoteServer
            Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            Return New EvernoteServer("http://localhost:" & port)
        End Function

        Private Sub New(ByVal url As String)
            Me.Url = url
            Processor = New NoteStore.Processor(NoteStore)
            Listener.Prefixes.Add(url & "/")
            Listener.Start()
            RequestLoop.Start(Listener, AddressOf Answer)
            Registry.SetValue(SettingsKey, "EvernoteServerURL", url)
        End Sub

        Private Sub Answer(ByVal context As HttpListenerContext)
            Dim request = context.Request
            Dim reply As New IO.MemoryStream()
            Select Case request.Url.AbsolutePath
                Case "/oauth"
                    Dim header = If(request.Headers("Authorization"), "")
                    Dim token = "token-" & Guid.NewGuid().ToString("N")
                    Dim body As String
                    If header.Contains("oauth_verifier=") Then
                        Tokens.Add(token)
                        body = String.Format("oauth_token={0}&oauth_token_secret=&edam_shard=s1&edam_userId={1}&edam_noteStoreUrl={2}", token, User.Id, Uri.EscapeDataString(Url & "/edam/note"))
                    Else
                        Callbacks(token) = request.QueryString("oauth_callback")
                        body = String.Format("oauth_token={0}&oauth_token_secret=secret&oauth_callback_confirmed=true", token)
                    End If
                    Dim bytes = Text.Encoding.UTF8.GetBytes(body)
                    reply.Write(bytes, 0, bytes.Length)
                Case "/OAuth.action"
                    Dim token = request.QueryString("oauth_token")
                    If token Is Nothing OrElse Not Callbacks.ContainsKey(token) Then
                        context.Response.StatusCode = 404
                        Return
                    End If
                    context.Response.Redirect(Callbacks(token) & "?oauth_token=" & token & "&oauth_verifier=verifier")
                Case "/edam/user"
                    Dim prot As New TBinaryProtocol(New TStreamTransport(request.InputStream, reply))
                    AnswerUserStore(prot)
                Case "/edam/note"
                    Dim prot As New TBinaryProtocol(New TStreamTransport(request.InputStream, reply))
                    SyncLock NoteStore
                        Processor.Process(prot, prot)
                    End SyncLock
                    context.Response.ContentType = "application/x-thrift"
                Case Else
                    context.Response.StatusCode = 404
                    Return
            End Select
            reply.Position = 0
            reply.CopyTo(context.Response.OutputStream)
        End Sub

        Private Sub AnswerUserStore(ByVal prot As TProtocol)
            Dim msg = prot.ReadMessageBegin()
            Dim args As TBase, result As TBase
            Select Case msg.Name
                Case "getUser"
                    args = New UserStore.getUser_args()
                    result = New UserStore.getUser_result With {.Success = User}
                Case "getNoteStoreUrl"
                    args = New UserStore.getNoteStoreUrl_args()
                    result = New UserStore.getNoteStoreUrl_result With {.Success = Url & "/edam/note"}
                Case Else
                    TProtocolUtil.Skip(prot, TType.Struct)
                    prot.ReadMessageEnd()
                    prot.WriteMessageBegin(New TMessage(msg.Name, TMessageType.Exception, msg.SeqID))
                    Call New TApplicationException(TApplicationException.ExceptionType.UnknownMethod, "Invalid method name: '" & msg.Name & "'").Write(prot)
                    prot.WriteMessageEnd()
                    Return
            End Select
            args.Read(prot)
            prot.ReadMessageEnd()
            prot.WriteMessageBegin(New TMessage(msg.Name, TMessageType.Reply, msg.SeqID))
            result.Write(prot)
            prot.WriteMessageEnd()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Listener.Close()
        End Sub
    End Class
End Namespace
