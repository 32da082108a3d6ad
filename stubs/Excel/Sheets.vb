' Stands in for Excel's automation object Sheets: a workbook's worksheets, counted from 1.
Namespace Excel
    Public Class Sheets
        Private ReadOnly Workbook As Workbook

        Friend Sub New(ByVal workbook As Workbook)
            Me.Workbook = workbook
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Workbook.Book.Worksheets.Count
            End Get
        End Property

        ''' <summary>
        ''' A sheet name as Index throws here, unlike Excel, which looks the sheet up by name.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                Return New Worksheet(Workbook.Book.Worksheet(CInt(Index)))
            End Get
        End Property
    End Class
End Namespace
