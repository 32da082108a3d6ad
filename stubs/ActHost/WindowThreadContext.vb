' The launcher's window thread's synchronization context (the host program's part): Windows Forms'
' own, except for the steps of Mono's HttpWebRequest. A web-service call that a window makes and
' waits for (a WCF client begins its request and blocks until the answer) awaits, inside Mono's
' HttpWebRequest, a connection or a response on the context it was begun on; the window thread,
' blocked waiting, would never run that step, and the call hung until its timeout (two minutes).
' Those steps go to the thread pool, where .NET runs them; everything else comes back to the window
' thread. Launcher.Start installs it on its thread, and Windows Forms leaves it there.
Public Class WindowThreadContext
    Inherits Threading.SynchronizationContext
    Private ReadOnly Inner As New WindowsFormsSynchronizationContext()

    Public Overrides Sub Post(ByVal d As Threading.SendOrPostCallback, ByVal state As Object)
        Dim runner = TryCast(state, Action)?.Target
        Dim machine = runner?.GetType().GetField("m_stateMachine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(runner)
        If machine IsNot Nothing AndAlso machine.GetType().DeclaringType Is GetType(Net.HttpWebRequest) Then
            Threading.ThreadPool.QueueUserWorkItem(Sub(x) d(x), state)
        Else
            Inner.Post(d, state)
        End If
    End Sub

    Public Overrides Sub Send(ByVal d As Threading.SendOrPostCallback, ByVal state As Object)
        Inner.Send(d, state)
    End Sub

    Public Overrides Function CreateCopy() As Threading.SynchronizationContext
        Return Me
    End Function
End Class
