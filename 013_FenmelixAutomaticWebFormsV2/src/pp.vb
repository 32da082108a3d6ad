''' <summary>
''' Holds a page title and a zero-based index with a one-based label: index 0 titled "Intro" gives
''' "Page 1 (Intro)", and an untitled page gives just "Page 1".
''' </summary>
Public Class pp
    Public Property Title As String
    Public Property DisplayName As String
    Public Property Index As Integer
    Public Sub New(Title As String, index As Integer)
        Me.Title = Title
        If Title <> String.Empty Then
            DisplayName = String.Format("Page {0} ({1})", index + 1, Title)
        Else
            DisplayName = String.Format("Page {0}", index + 1)
        End If
        Me.Index = index
    End Sub
End Class
