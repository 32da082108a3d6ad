' Save installs this class as PdfSharpCore's global font resolver, so every face resolves to one
' system font file, then draws rows onto pages.
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Fonts

' Part of the GemBox.Spreadsheet stand-in: writes a workbook's sheets as PDF pages through PdfSharpCore,
' each sheet's used cells as a table of their shown text, row after row (hidden rows left out).
Namespace GemBox.Spreadsheet
    Friend Class PdfWriter
        Implements IFontResolver

        ''' <summary>A font of the system for all text (DejaVu Sans, else Windows' Arial).</summary>
        Private Shared ReadOnly FontFile As String = {"/usr/share/fonts/truetype/dejavu/DejaVuSans.ttf", IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Fonts), "arial.ttf")}.FirstOrDefault(AddressOf IO.File.Exists)

        Friend Shared Sub Save(ByVal book As XLWorkbook, ByVal path As String, ByVal options As PdfSaveOptions)
            If Not TypeOf GlobalFontSettings.FontResolver Is PdfWriter Then GlobalFontSettings.FontResolver = New PdfWriter()
            Dim font As New XFont("Sans", 9)
            Using doc As New PdfSharpCore.Pdf.PdfDocument()
                ' ActiveSheet prints the first sheet here, whichever is active, unlike GemBox,
                ' which prints the active one.
                For Each sheet In If(options.SelectionType = SelectionType.EntireFile, book.Worksheets.ToList(), book.Worksheets.Take(1).ToList())
                    Dim page = doc.AddPage()
                    Dim g = XGraphics.FromPdfPage(page)
                    Dim y = 40.0
                    Dim used = sheet.RangeUsed()
                    For Each row In If(used Is Nothing, {}, used.Rows().Where(Function(r) Not r.WorksheetRow().IsHidden))
                        If y > page.Height.Point - 40 Then
                            g.Dispose() : page = doc.AddPage() : g = XGraphics.FromPdfPage(page) : y = 40
                        End If
                        Dim x = 40.0
                        For Each cell In row.Cells()
                            g.DrawString(cell.GetFormattedString(), font, XBrushes.Black, x, y)
                            x += sheet.Column(cell.Address.ColumnNumber).Width * 5.5
                        Next
                        y += 14
                    Next
                    g.Dispose()
                Next
                doc.Save(path)
            End Using
        End Sub

        Public ReadOnly Property DefaultFontName As String Implements IFontResolver.DefaultFontName
            Get
                Return "Sans"
            End Get
        End Property

        Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo("Sans")
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return IO.File.ReadAllBytes(FontFile)
        End Function
    End Class
End Namespace
