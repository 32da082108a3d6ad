' Stand-in for the host's Act.Framework.Histories.HistorySortCriteria: the order of a history list.
Namespace Act.Framework.Histories
    Public Class HistorySortCriteria
        Inherits Act.Shared.Collections.SortCriteria

        Public Sub New(ByVal field As HistoryFieldDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
            MyBase.New(field, direction)
        End Sub
    End Class
End Namespace
