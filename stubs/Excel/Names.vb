' Stands in for Excel's automation object Names: a workbook's defined names (the workbook's, then
' each sheet's), counted from 1.
Namespace Excel
    Public Class Names
        Private ReadOnly Defined As List(Of IXLDefinedName)

        Friend Sub New(ByVal workbook As Workbook)
            Defined = workbook.Book.DefinedNames.Concat(workbook.Book.Worksheets.SelectMany(Function(s) s.DefinedNames)).ToList()
        End Sub

        ''' <summary>A sheet's own names.</summary>
        Friend Sub New(ByVal sheet As IXLWorksheet)
            Defined = sheet.DefinedNames.ToList()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Defined.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Name
            Get
                Return New Name(Defined(CInt(Index) - 1))
            End Get
        End Property
    End Class
End Namespace
