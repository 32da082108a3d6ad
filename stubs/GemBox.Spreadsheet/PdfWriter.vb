Imports PdfSharp.Drawing
Imports PdfSharp.Fonts

' Part of the GemBox.Spreadsheet stand-in: writes a workbook's sheets as PDF pages through PDFsharp,
' each sheet's used cells as a table of their text, row after row (hidden rows left out).
Namespace GemBox.Spreadsheet
    Friend Class PdfWriter
        Implements IFontResolver

        Private Shared ReadOnly FontFile As String = (From d In {"/usr/share/fonts/truetype/dejavu", IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), "Fonts")}
                                                       Let f = IO.Path.Combine(d, If(d.StartsWith("/"), "DejaVuSans.ttf", "arial.ttf")) Where IO.File.Exists(f) Select f).FirstOrDefault()

        Friend Shared Sub Save(ByVal book As XLWorkbook, ByVal path As String, ByVal options As PdfSaveOptions)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New PdfWriter()
            Dim font As New XFont("Sans", 9)
            Using doc As New PdfSharp.Pdf.PdfDocument()
                Dim sheets = If(options.SelectionType = SelectionType.EntireFile, book.Worksheets.ToList(), book.Worksheets.Take(1).ToList())
                For Each sheet In sheets
                    Dim page = doc.AddPage()
                    Dim g = XGraphics.FromPdfPage(page)
                    Dim y = 40.0
                    Dim used = sheet.RangeUsed()
                    If used IsNot Nothing Then
                        For Each row In used.Rows().Where(Function(r) Not r.WorksheetRow().IsHidden)
                            If y > page.Height.Point - 40 Then
                                page = doc.AddPage() : g = XGraphics.FromPdfPage(page) : y = 40
                            End If
                            Dim x = 40.0
                            For Each cell In row.Cells()
                                g.DrawString(cell.GetFormattedString(), font, XBrushes.Black, x, y)
                                x += sheet.Column(cell.Address.ColumnNumber).Width * 5.5
                            Next
                            y += 14
                        Next
                    End If
                    g.Dispose()
                Next
                doc.Save(path)
            End Using
        End Sub

        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo("Sans")
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return IO.File.ReadAllBytes(FontFile)
        End Function
    End Class
End Namespace
