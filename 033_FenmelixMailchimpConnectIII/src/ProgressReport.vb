''' <summary>
''' Carries a nullable percent and an optional description. The index constructor treats the index
''' as zero-based, so index 4 of 10 gives 50, capped at 100. The other constructor appends "..." to
''' a non-empty description and leaves an empty one as Nothing.
''' </summary>
Public Class ProgressReport
    Public Property Percent As Integer?
    Public Property Description As String

    Public Sub New(index As Integer, totalItemCount As Integer, description As String)
        Me.Percent = CType(Math.Min(100, (100 * (index + 1)) / totalItemCount), Integer)
        Me.Description = description
    End Sub

    Public Sub New(percent As Integer?, description As String)
        Me.Percent = percent
        If description <> String.Empty Then
            Me.Description = If(description.EndsWith("..."), description, description + "...")
        End If
    End Sub

    Public Shared Function Empty() As ProgressReport
        Return New ProgressReport(0, "")
    End Function
End Class
