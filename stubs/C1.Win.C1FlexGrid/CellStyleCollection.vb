' Stand-in for C1.Win.C1FlexGrid.CellStyleCollection: the grid's built-in styles (Normal, Highlight,
' EmptyArea) and the custom styles added by name.
Namespace C1.Win.C1FlexGrid
    Public Class CellStyleCollection
        Private ReadOnly _custom As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)

        Public ReadOnly Property Normal As New CellStyle("Normal")
        Public ReadOnly Property Highlight As New CellStyle("Highlight")
        Public ReadOnly Property EmptyArea As New CellStyle("EmptyArea")

        ''' <summary>A new custom style under the name, in place of one of that name.</summary>
        Public Function Add(ByVal name As String) As CellStyle
            Dim style As New CellStyle(name)
            _custom(name) = style
            Return style
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As CellStyle
            Get
                Dim style As CellStyle = Nothing
                _custom.TryGetValue(name, style)
                Return style
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _custom.Count
            End Get
        End Property

        ''' <summary>Raised when the custom styles are removed, so the grid paints their cells plain again.</summary>
        Friend Event Cleared As EventHandler

        ''' <summary>Removes the custom styles; the built-in ones stay.</summary>
        Public Sub Clear()
            _custom.Clear()
            RaiseEvent Cleared(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace
