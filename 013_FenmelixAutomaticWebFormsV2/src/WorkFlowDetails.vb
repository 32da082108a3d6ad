''' <summary>
''' Holds a last field name and a list of page pairs; isValid checks that no pair points past a
''' given page index.
''' </summary>
Public Class WorkFlowDetails
    Public Property LastFieldRealName As String
    Public Property Pairs As List(Of AutoForms.FieldValuePageNamePair)
    Public Function isValid(MaxPageIndex As Integer) As Boolean
        Dim b As Boolean = True
        ' Stops at the first pair above MaxPageIndex; an index equal to it passes, and an empty
        ' list is valid.
        For Each p In Pairs
            If p.PageIndex > MaxPageIndex Then
                b = False
                Exit For
            End If
        Next
        Return b
    End Function
End Class
