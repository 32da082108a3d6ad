' Stands in for GemBox.Spreadsheet's conditional formats of a sheet: the ClosedXML sheet's
' conditional formats, each with the range it applies to, as A1:B2.
Namespace GemBox.Spreadsheet.ConditionalFormatting
    ''' <summary>
    ''' Wraps a sheet's ClosedXML conditional formats. Reading AppliesTo gives only the first range,
    ''' but setting it replaces all of them.
    ''' </summary>
    Public Class ConditionalFormatRuleCollection
        Private ReadOnly Sheet As IXLWorksheet

        Friend Sub New(ByVal sheet As IXLWorksheet)
            Me.Sheet = sheet
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Sheet.ConditionalFormats.Count()
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As ConditionalFormatRule
            Get
                Return New ConditionalFormatRule(Sheet, Sheet.ConditionalFormats.ElementAt(index))
            End Get
        End Property
    End Class

    Public Class ConditionalFormatRule
        Private ReadOnly Sheet As IXLWorksheet
        Private ReadOnly Format As IXLConditionalFormat

        Friend Sub New(ByVal sheet As IXLWorksheet, ByVal format As IXLConditionalFormat)
            Me.Sheet = sheet
            Me.Format = format
        End Sub

        Public Property AppliesTo As String
            Get
                Return Format.Range.RangeAddress.ToStringRelative()
            End Get
            Set(ByVal value As String)
                Format.Ranges.RemoveAll()
                Format.Ranges.Add(Sheet.Range(value))
            End Set
        End Property
    End Class
End Namespace
