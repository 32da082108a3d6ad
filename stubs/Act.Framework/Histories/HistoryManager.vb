' Stand-in for the host's history manager (ActFramework.Histories): the histories of the stand-in
' database (TBL_HISTORY) and their fields.
Namespace Act.Framework.Histories
    Public Class HistoryManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>The history types (results) of each activity type, in the order offered.</summary>
        Public Shared Function GetHistoryTypes() As HistoryType()
            Return {New HistoryType("Call Attempted", "Call"), New HistoryType("Call Completed", "Call"), New HistoryType("Call Left Message", "Call"),
                    New HistoryType("Call Received", "Call"), New HistoryType("Meeting Held", "Meeting"), New HistoryType("Meeting Not Held", "Meeting"),
                    New HistoryType("To-do Done", "To-do"), New HistoryType("To-do Not Done", "To-do")}
        End Function

        ''' <summary>The history type of that name; Nothing when there is none.</summary>
        Public Function GetHistoryType(ByVal name As String) As HistoryType
            Return GetHistoryTypes().FirstOrDefault(Function(t) String.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>A new history, stored by its Update.</summary>
        Public Function CreateHistory() As History
            Return New History(Framework)
        End Function

        Public Function GetFieldDescriptors() As ComponentModel.DBFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_HISTORY", Nothing).ToArray()
        End Function
    End Class
End Namespace
