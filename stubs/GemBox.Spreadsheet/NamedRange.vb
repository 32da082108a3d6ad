' Stands in for GemBox.Spreadsheet's NamedRange: a defined name and the range it names.
Namespace GemBox.Spreadsheet
    Public Class NamedRange
        Public ReadOnly Property Name As String
        Public ReadOnly Property Range As CellRange

        Friend Sub New(ByVal name As String, ByVal range As CellRange)
            Me.Name = name
            Me.Range = range
        End Sub
    End Class
End Namespace
