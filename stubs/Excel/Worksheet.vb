' Stands in for Excel's automation object Worksheet: its visibility, used range and calculation.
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

        Public Sub Calculate()
            Sheet.RecalculateAllFormulas()
        End Sub
    End Class
End Namespace
