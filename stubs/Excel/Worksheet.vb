' Stands in for Excel's automation object Worksheet: its name, visibility, used range, cells by address and calculation.
Namespace Excel
    Public Class Worksheet
        Friend ReadOnly Sheet As IXLWorksheet

        Friend Sub New(ByVal sheet As IXLWorksheet)
            Me.Sheet = sheet
        End Sub

        ''' <summary>-1 for a visible sheet (xlSheetVisible), 0 for a hidden one, 2 for a very hidden one.</summary>
        Public ReadOnly Property Visible As Integer
            Get
                Select Case Sheet.Visibility
                    Case XLWorksheetVisibility.Visible : Return -1
                    Case XLWorksheetVisibility.Hidden : Return 0
                    Case Else : Return 2
                End Select
            End Get
        End Property

        ''' <summary>The range from the first to the last used cell; Nothing on an empty sheet.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Dim used = Sheet.RangeUsed()
                Return If(used Is Nothing, Nothing, New Range(used))
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return Sheet.Name
            End Get
        End Property

        ''' <summary>The cells of an address ("A1", "A1:C4").</summary>
        Public ReadOnly Property Range(ByVal Address As Object) As Range
            Get
                Return New Range(Sheet.Range(CStr(Address)))
            End Get
        End Property

        ''' <summary>The cell at a row and a column, counted from 1.</summary>
        Public ReadOnly Property Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Range
            Get
                Return New Range(Sheet.Cell(RowIndex, ColumnIndex).AsRange())
            End Get
        End Property

        ''' <summary>Its own defined names (those of the sheet's scope).</summary>
        Public ReadOnly Property Names As Names
            Get
                Return New Names(Sheet)
            End Get
        End Property

        Public Sub Calculate()
            Sheet.RecalculateAllFormulas()
        End Sub
    End Class
End Namespace
