' Stand-in for the host's Act.UI.ViewEventArgs: the view that ViewLoaded reports.
Namespace Act.UI
    Public Class ViewEventArgs
        Inherits EventArgs

        Public ReadOnly Property View As Control

        Public Sub New(ByVal view As Control)
            Me.View = view
        End Sub
    End Class
End Namespace
