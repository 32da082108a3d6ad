' Stand-in for the host's Act.UI.ViewEventArgs: the view that ViewLoaded reports.
Namespace Act.UI
    Public Class ViewEventArgs
        Inherits EventArgs

        Public ReadOnly Property View As ActView

        Public Sub New(ByVal view As ActView)
            Me.View = view
        End Sub
    End Class
End Namespace
