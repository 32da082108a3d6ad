' Stands in for Excel's automation object Workbook: an opened file (ClosedXML's workbook), its sheets and its names.
Namespace Excel
    Public Class Workbook
        Public ReadOnly Property Application As Application
        Public ReadOnly Property Sheets As Sheets
        Public ReadOnly Property FullName As String
            Get
                Return _FullName
            End Get
        End Property
        Private _FullName As String

        ''' <summary>The file's name without its folder.</summary>
        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileName(FullName)
            End Get
        End Property

        ''' <summary>Its worksheets (all its sheets are worksheets here).</summary>
        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property
        Friend ReadOnly Book As XLWorkbook

        Friend Sub New(ByVal app As Application, ByVal book As XLWorkbook, ByVal fullName As String)
            Application = app
            Me.Book = book
            _FullName = fullName
            Sheets = New Sheets(Me)
        End Sub

        ''' <summary>Writes the workbook back to its file (as an .xlsx workbook whatever its extension).</summary>
        Public Sub Save()
            ' Through a stream kept open: ClosedXML saves again from the stream it saved to last.
            Dim data As New IO.MemoryStream()
            Book.SaveAs(data)
            IO.File.WriteAllBytes(FullName, data.ToArray())
        End Sub

        ''' <summary>Writes the workbook to a file, which it is then (the file format is taken from the caller
        ''' as Excel takes it; the file is an .xlsx workbook).</summary>
        Public Sub SaveAs(ByVal Filename As String, Optional ByVal FileFormat As Object = Nothing)
            _FullName = IO.Path.GetFullPath(Filename)
            Save()
        End Sub

        ''' <summary>Closes the workbook, saving it first when asked.</summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
            Application.Workbooks.Books.Remove(Me)
        End Sub

        ''' <summary>Its defined names (those of the workbook and of its sheets).</summary>
        Public ReadOnly Property Names As Names
            Get
                Return New Names(Me)
            End Get
        End Property
    End Class
End Namespace
