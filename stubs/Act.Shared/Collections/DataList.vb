' Stand-in for the host's Act.Shared.Collections.DataList: the common base of the host's record lists
' (ContactList, CompanyList, GroupList, OpportunityList), enumerable as plain objects.
Namespace Act.Shared.Collections
    Public MustInherit Class DataList
        Implements IEnumerable

        Protected MustOverride Function GetItemEnumerator() As IEnumerator

        Private Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetItemEnumerator()
        End Function
    End Class
End Namespace
