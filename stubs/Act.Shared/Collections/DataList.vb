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
End Namespace
