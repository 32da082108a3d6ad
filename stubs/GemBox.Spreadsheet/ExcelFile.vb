' Stands in for GemBox.Spreadsheet's workbook (ExcelFile) and its licence call: a workbook that
' ClosedXML loads from and saves to an .xlsx file.
Namespace GemBox.Spreadsheet
    Public NotInheritable Class SpreadsheetInfo
        ''' <summary>The library's own licence key: ClosedXML needs none.</summary>
        Public Shared Sub SetLicense(ByVal key As String)
        End Sub
    End Class

    Public Class ExcelFile
        Friend ReadOnly Book As XLWorkbook
        Public ReadOnly Property Worksheets As ExcelWorksheetCollection

        ''' <summary>A new workbook without sheets.</summary>
        Public Sub New()
            Me.New(New XLWorkbook())
        End Sub

        Private Sub New(ByVal book As XLWorkbook)
            Me.Book = book
            Worksheets = New ExcelWorksheetCollection(Me)
        End Sub

        Public Shared Function Load(ByVal path As String) As ExcelFile
            Return New ExcelFile(New XLWorkbook(path))
        End Function

        Public Sub Save(ByVal path As String)
            Book.SaveAs(path)
        End Sub

        ''' <summary>Saves the workbook as PDF (its sheets' cells as text, by PdfSharpCore).</summary>
        Public Sub Save(ByVal path As String, ByVal options As PdfSaveOptions)
            PdfWriter.Save(Book, path, options)
        End Sub
    End Class

    Public Class ExcelWorksheetCollection
        Implements IEnumerable
        Private ReadOnly File As ExcelFile
        Private ReadOnly Sheets As New Dictionary(Of IXLWorksheet, ExcelWorksheet)

        Friend Sub New(ByVal file As ExcelFile)
            Me.File = file
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As ExcelWorksheet
            Get
                Dim sheet = File.Book.Worksheet(index + 1)
                If Not Sheets.ContainsKey(sheet) Then Sheets(sheet) = New ExcelWorksheet(sheet)
                Return Sheets(sheet)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return File.Book.Worksheets.Count
            End Get
        End Property

        Public Function InsertEmpty(ByVal index As Integer, ByVal name As String) As ExcelWorksheet
            File.Book.Worksheets.Add(name, index + 1)
            Return Item(index)
        End Function

        ''' <summary>A new empty sheet after the others.</summary>
        Public Function Add(ByVal name As String) As ExcelWorksheet
            File.Book.Worksheets.Add(name)
            Return Item(Count - 1)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) Item(i)).GetEnumerator()
        End Function

        Public Sub Remove(ByVal index As Integer)
            Dim sheet = File.Book.Worksheet(index + 1)
            Sheets.Remove(sheet)
            sheet.Delete()
        End Sub
    End Class
End Namespace
