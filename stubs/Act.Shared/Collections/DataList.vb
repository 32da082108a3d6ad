' Stand-in for the host's Act.Shared.Collections.DataList: the common base of the host's record lists
' (ContactList, CompanyList, GroupList, OpportunityList), enumerable as plain objects, telling when a
' new record is added.
Namespace Act.Shared.Collections
    Public MustInherit Class DataList
        Implements IEnumerable

        Protected MustOverride Function GetItemEnumerator() As IEnumerator

        ''' <summary>Raised when a new record has been added to the list.</summary>
        Public Event AddNewComplete(ByVal sender As Object, ByVal e As DataListChangeEventArgs)

        ''' <summary>Raises AddNewComplete for the new record at that place (the host's new-record commands,
        ''' once it is the current record).</summary>
        Public Sub OnAddNewComplete(ByVal index As Integer)
            RaiseEvent AddNewComplete(Me, New DataListChangeEventArgs(index))
        End Sub

        Private Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetItemEnumerator()
        End Function
    End Class

    ''' <summary>A list of records of one type, by position.</summary>
    Public MustInherit Class DataList(Of T)
        Inherits DataList

        Default Public MustOverride ReadOnly Property Item(ByVal index As Integer) As T
        Public MustOverride ReadOnly Property Count As Integer
    End Class
End Namespace
