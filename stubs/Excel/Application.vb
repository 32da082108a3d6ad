' Stands in for Excel's automation object Application (ProgId "Excel.Application"), which
' CreateObject makes: its workbooks, its visibility and the macros run in it. A VBA macro can't be
' run here: Run records each call (the macro, its arguments and the workbooks open) in Runs.
Namespace Excel
    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    <System.Runtime.InteropServices.ComVisible(True)>
    Public Class Application
        Public ReadOnly Property Workbooks As Workbooks
        Public Property Visible As Boolean
        ''' <summary>Excel's prompts and alerts (the stand-in shows none).</summary>
        Public Property DisplayAlerts As Boolean = True

        ''' <summary>The application itself (what its objects' Application gives).</summary>
        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        ''' <summary>Every macro call of every instance: "Macro(arguments) on path;path".</summary>
        Public Shared ReadOnly Property Runs As New List(Of String)

        ''' <summary>Every instance made, in order: the Excel windows a user would see.</summary>
        Public Shared ReadOnly Property Instances As New List(Of Application)

        Public Sub New()
            Workbooks = New Workbooks(Me)
            SyncLock Instances
                Instances.Add(Me)
            End SyncLock
        End Sub

        ''' <summary>The first sheet of the workbook opened or added last.</summary>
        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return Workbooks.Books.Last().Sheets(1)
            End Get
        End Property

        ''' <summary>Closes its workbooks without saving them.</summary>
        Public Sub Quit()
            For Each book In Workbooks.Books.ToList()
                book.Close(False)
            Next
        End Sub

        Public Function Run(ByVal Macro As String, ByVal ParamArray Args As Object()) As Object
            SyncLock Runs
                Runs.Add(Macro & "(" & String.Join(", ", Args.Select(Function(a) Convert.ToString(a))) & ") on " & String.Join(";", Workbooks.Books.Select(Function(b) b.FullName)))
            End SyncLock
            Return Nothing
        End Function
    End Class
End Namespace
