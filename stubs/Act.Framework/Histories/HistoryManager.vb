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
            Return {New HistoryType("Call Attempted", "Call"), New HistoryType("Call Completed", "Call", True), New HistoryType("Call Left Message", "Call"),
                    New HistoryType("Call Received", "Call"), New HistoryType("Meeting Held", "Meeting", True), New HistoryType("Meeting Not Held", "Meeting"),
                    New HistoryType("To-do Done", "To-do", True), New HistoryType("To-do Not Done", "To-do")}
        End Function

        ''' <summary>The results of an activity type (the stand-in has no inactive ones).</summary>
        Public Function GetHistoryTypes(ByVal type As Activities.ActivityType, ByVal includeInactive As Boolean) As HistoryType()
            Return GetHistoryTypes().Where(Function(t) type IsNot Nothing AndAlso t.ActivityTypeName = type.Name).ToArray()
        End Function

        ''' <summary>Every result (the stand-in has no inactive, system or custom kinds to leave out).</summary>
        Public Function GetHistoryTypes(ByVal includeInactive As Boolean, ByVal includeSystem As Boolean, ByVal includeCustom As Boolean) As HistoryType()
            Return GetHistoryTypes()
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
