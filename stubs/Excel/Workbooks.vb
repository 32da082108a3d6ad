' Stands in for Excel's automation object Workbooks: the workbooks an Application has opened.
Namespace Excel
    Public Class Workbooks
        Private ReadOnly App As Application
        Friend ReadOnly Books As New List(Of Workbook)

        Friend Sub New(ByVal app As Application)
            Me.App = app
        End Sub

        ''' <summary>Opens an .xlsx workbook (under any extension) through ClosedXML; a missing or unreadable
        ''' file throws, as Excel does. Editable and AddToMru are taken as Excel takes them and change nothing here.</summary>
        ''' <summary>A new workbook, not saved: a copy of the template (an .xlsx workbook under any extension),
        ''' named after it with its number as Excel names it ("Sales1"), or a blank one of one sheet ("Book1").</summary>
        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            Dim book As XLWorkbook
            If Template Is Nothing Then
                book = New XLWorkbook()
                book.AddWorksheet("Sheet1")
            Else
                book = New XLWorkbook(New IO.MemoryStream(IO.File.ReadAllBytes(CStr(Template))))
            End If
            Dim added As New Workbook(App, book, If(Template Is Nothing, "Book", IO.Path.GetFileNameWithoutExtension(CStr(Template))) & (Books.Count + 1))
            Books.Add(added)
            Return added
        End Function

        Public Function Open(ByVal Filename As String, Optional ByVal Editable As Object = Nothing, Optional ByVal AddToMru As Object = Nothing) As Workbook
            Dim book As XLWorkbook
            ' Read into memory, so that the workbook can be saved back (ClosedXML copies from what it read).
            Dim data As New IO.MemoryStream()
            Using stream As New IO.FileStream(Filename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                stream.CopyTo(data)
            End Using
            data.Position = 0
            book = New XLWorkbook(data)
            Dim opened As New Workbook(App, book, IO.Path.GetFullPath(Filename))
            Books.Add(opened)
            Return opened
        End Function
    End Class
End Namespace
