' Stand-in for the host's Act.Framework.Histories.History: a recorded history. The host's history
' dialog holds the one it edits (none for a new history); the parts only test for it.
Namespace Act.Framework.Histories
    Public Class History
    End Class
End Namespace
