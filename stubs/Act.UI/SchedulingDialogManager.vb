' Stand-in for the host's Act.UI.SchedulingDialogManager: what the schedule-activity dialog
' (SchedDialogOwnerEdit) is opened with, for the host's main window.
Namespace Act.UI
    Public Class SchedulingDialogManager
        Friend ReadOnly App As ActApplication

        Public Sub New(ByVal app As ActApplication)
            Me.App = app
        End Sub
    End Class
End Namespace
