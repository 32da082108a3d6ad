' Event data carrying one filter string, set once through the constructor.
Namespace ACTExpo.Controls
Public Class FilterEventArgs
    Inherits EventArgs
    Public Property FilterString As String
    Public Sub New(ByVal filterString As String)
        Me.FilterString = filterString
    End Sub
End Class
End Namespace
