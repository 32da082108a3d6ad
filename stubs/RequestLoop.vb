' Shared by the service stand-ins of Expo, Evernote, MailChimp and the storage services (linked into
' each): a listener's requests answered one at a time, each waited for without a thread of its own (a
' thread left waiting in GetContext, which Mono's listener doesn't end when closed, could make Mono
' abort while it unloaded the program's domain).
Imports System.Net

Friend NotInheritable Class RequestLoop
    Private ReadOnly Listener As HttpListener
    Private ReadOnly Answer As Action(Of HttpListenerContext)

    ''' <summary>Answers the started listener's requests with answer, one at a time, until it is closed.</summary>
    Friend Shared Sub Start(ByVal listener As HttpListener, ByVal answer As Action(Of HttpListenerContext))
        Call New RequestLoop(listener, answer).Accept()
    End Sub

    Private Sub New(ByVal listener As HttpListener, ByVal answer As Action(Of HttpListenerContext))
        Me.Listener = listener : Me.Answer = answer
    End Sub

    Private Sub Accept()
        Try
            Listener.BeginGetContext(AddressOf Accepted, Nothing)
        Catch ex As Exception
            ' Stopped (Dispose).
        End Try
    End Sub

    ''' <summary>Answers a request, then waits for the next.</summary>
    Private Sub Accepted(ByVal result As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            context = Listener.EndGetContext(result)
        Catch ex As Exception
            ' Stopped (Dispose), or one connection failed: go on while listening.
            If Listener.IsListening Then Accept()
            Return
        End Try
        Try
            Answer.Invoke(context)
        Catch ex As Exception
            context.Response.StatusCode = 500
        End Try
        context.Response.Close()
        Accept()
    End Sub
End Class
