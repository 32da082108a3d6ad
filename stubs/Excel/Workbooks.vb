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
