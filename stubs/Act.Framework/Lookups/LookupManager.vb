' Stand-in for the host's lookup manager (ActFramework.Lookups): makes lookups of contacts, companies,
' groups and opportunities, of given records or of the records that meet conditions (Criteria), anew,
' added to or narrowing a current list. A saved lookup file (LoadLookupCriteria) is the stand-in's own
' plain XML: <Lookup><Criteria Field="TBL_CONTACT.JOBTITLE" Operator="contains" Value="Manager"
' Logical="And|Or" Open="0" Close="0" />...</Lookup> (Field by name or display name, Operator an
' OperatorEnum name, Logical joining it to the condition after).
Namespace Act.Framework.Lookups
    Public Class LookupManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>The column of a lookup condition on this field.</summary>
        Public Function GetCriteriaColumn(ByVal field As ComponentModel.DBFieldDescriptor) As CriteriaColumn
            Return New CriteriaColumn(field)
        End Function

        ''' <summary>The column of a lookup condition on the table's column (TBL_CONTACT, CITY).</summary>
        Public Function GetCriteriaColumn(ByVal table As String, ByVal column As String, ByVal flag As Boolean) As CriteriaColumn
            Return New CriteriaColumn(Framework.Store.Field(table & "." & column))
        End Function

        ''' <summary>A lookup of exactly these opportunities.</summary>
        Public Function LookupOpportunities(ByVal opportunities As Opportunities.OpportunityList) As Opportunities.IOpportunitySource
            Return New OpportunityLookup(opportunities)
        End Function

        ''' <summary>A lookup of exactly these contacts.</summary>
        Public Function LookupContacts(ByVal contacts As Contacts.ContactList) As Contacts.IContactSource
            Return New ContactLookup(contacts)
        End Function

        ''' <summary>The conditions of a saved lookup file.</summary>
        Public Function LoadLookupCriteria(ByVal stream As IO.Stream) As Criteria()
            Return XDocument.Load(stream).Root.<Criteria>.Select(Function(c) New Criteria(
                If(c.@Logical Is Nothing, Nothing, CType([Enum].Parse(GetType(LogicalOperator), c.@Logical, True), LogicalOperator?)),
                CInt(If(c.@Open, "0")), CInt(If(c.@Close, "0")), New CriteriaColumn(Framework.Store.Field(c.@Field)),
                CType([Enum].Parse(GetType(OperatorEnum), c.@Operator, True), OperatorEnum), c.@Value)).ToArray()
        End Function

        ' The two flags of a new contact lookup are not used by the stand-in.
        Public Function LookupContactsReplace(ByVal criteria As Criteria(), ByVal flag1 As Boolean, ByVal flag2 As Boolean) As Contacts.IContactSource
            Return New ContactLookup(New Contacts.ContactList(Meeting(Framework.Contacts.GetContacts(Nothing), criteria)))
        End Function

        Public Function LookupContactsAppend(ByVal criteria As Criteria(), ByVal current As Contacts.ContactList) As Contacts.IContactSource
            Return New ContactLookup(New Contacts.ContactList(Added(current, Framework.Contacts.GetContacts(Nothing), criteria)))
        End Function

        Public Function LookupContactsNarrow(ByVal criteria As Criteria(), ByVal current As Contacts.ContactList) As Contacts.IContactSource
            Return New ContactLookup(New Contacts.ContactList(Meeting(current, criteria)))
        End Function

        Public Function LookupCompaniesReplace(ByVal criteria As Criteria()) As Companies.ICompanySource
            Return New CompanyLookup(New Companies.CompanyList(Meeting(Framework.Companies.GetCompanies(Nothing), criteria)))
        End Function

        Public Function LookupCompaniesAppend(ByVal criteria As Criteria(), ByVal current As Companies.CompanyList) As Companies.ICompanySource
            Return New CompanyLookup(New Companies.CompanyList(Added(current, Framework.Companies.GetCompanies(Nothing), criteria)))
        End Function

        Public Function LookupCompaniesNarrow(ByVal criteria As Criteria(), ByVal current As Companies.CompanyList) As Companies.ICompanySource
            Return New CompanyLookup(New Companies.CompanyList(Meeting(current, criteria)))
        End Function

        Public Function LookupGroupsReplace(ByVal criteria As Criteria()) As Groups.IGroupSource
            Return New GroupLookup(New Groups.GroupList(Meeting(Framework.Groups.GetGroups(Nothing), criteria)))
        End Function

        Public Function LookupGroupsAppend(ByVal criteria As Criteria(), ByVal current As Groups.GroupList) As Groups.IGroupSource
            Return New GroupLookup(New Groups.GroupList(Added(current, Framework.Groups.GetGroups(Nothing), criteria)))
        End Function

        Public Function LookupGroupsNarrow(ByVal criteria As Criteria(), ByVal current As Groups.GroupList) As Groups.IGroupSource
            Return New GroupLookup(New Groups.GroupList(Meeting(current, criteria)))
        End Function

        Public Function LookupOpportunitiesReplace(ByVal criteria As Criteria()) As Opportunities.IOpportunitySource
            Return New OpportunityLookup(New Opportunities.OpportunityList(Meeting(Framework.Opportunities.GetOpportunities(Nothing), criteria)))
        End Function

        Public Function LookupOpportunitiesAppend(ByVal criteria As Criteria(), ByVal current As Opportunities.OpportunityList) As Opportunities.IOpportunitySource
            Return New OpportunityLookup(New Opportunities.OpportunityList(Added(current, Framework.Opportunities.GetOpportunities(Nothing), criteria)))
        End Function

        Public Function LookupOpportunitiesNarrow(ByVal criteria As Criteria(), ByVal current As Opportunities.OpportunityList) As Opportunities.IOpportunitySource
            Return New OpportunityLookup(New Opportunities.OpportunityList(Meeting(current, criteria)))
        End Function

        ''' <summary>The records that meet the conditions.</summary>
        Private Function Meeting(Of T As MutableEntities.MutableEntity)(ByVal records As IEnumerable(Of T), ByVal criteria As Criteria()) As List(Of T)
            Return If(records, {}).Where(Function(r) Meets(r, criteria)).ToList()
        End Function

        ''' <summary>The current records, then those of all that meet the conditions and are not among them.</summary>
        Private Function Added(Of T As MutableEntities.MutableEntity)(ByVal current As IEnumerable(Of T), ByVal all As IEnumerable(Of T), ByVal criteria As Criteria()) As List(Of T)
            Dim list = If(current, {}).ToList()
            Return list.Concat(Meeting(all, criteria).Where(Function(r) Not list.Any(Function(c) c.ID = r.ID))).ToList()
        End Function

        ''' <summary>Whether the record meets the conditions, each joined to the next by its logical operator
        ''' (End or None, after the last, as And; Or_Operator and _OR as Or; And before Or) within their parentheses.</summary>
        Private Function Meets(ByVal record As MutableEntities.MutableEntity, ByVal criteria As Criteria()) As Boolean
            Dim tokens As New List(Of Object)
            For i = 0 To criteria.Length - 1
                If i > 0 Then
                    Dim op = If(criteria(i - 1).LogicalOperator, LogicalOperator.And)
                    tokens.Add(If(op = LogicalOperator.Or OrElse op = LogicalOperator.Or_Operator OrElse op = LogicalOperator._OR, LogicalOperator.Or, LogicalOperator.And))
                End If
                tokens.AddRange(Enumerable.Repeat(Of Object)("(", criteria(i).OpenParentheses))
                tokens.Add(Test(criteria(i), record))
                tokens.AddRange(Enumerable.Repeat(Of Object)(")", criteria(i).CloseParentheses))
            Next
            Return tokens.Count = 0 OrElse AnyOf(tokens, 0)
        End Function

        Private Function AnyOf(ByVal tokens As List(Of Object), ByRef pos As Integer) As Boolean
            Dim result = AllOf(tokens, pos)
            While pos < tokens.Count AndAlso tokens(pos).Equals(LogicalOperator.Or)
                pos += 1
                result = AllOf(tokens, pos) Or result
            End While
            Return result
        End Function

        Private Function AllOf(ByVal tokens As List(Of Object), ByRef pos As Integer) As Boolean
            Dim result = Term(tokens, pos)
            While pos < tokens.Count AndAlso tokens(pos).Equals(LogicalOperator.And)
                pos += 1
                result = Term(tokens, pos) And result
            End While
            Return result
        End Function

        Private Function Term(ByVal tokens As List(Of Object), ByRef pos As Integer) As Boolean
            pos += 1
            If Not tokens(pos - 1).Equals("(") Then Return CBool(tokens(pos - 1))
            Dim result = AnyOf(tokens, pos)
            pos += 1
            Return result
        End Function

        ''' <summary>One condition on the record's field: text compares without case, numbers and dates
        ''' by value, Yes or No as a yes/no field's True or False.</summary>
        Private Shared Function Test(ByVal c As Criteria, ByVal record As MutableEntities.MutableEntity) As Boolean
            Dim v = If(c.Column.Field.GetValue(record), "").ToString()
            Dim x = If(TypeOf c.Value Is ValueEnum, (CType(c.Value, ValueEnum) = ValueEnum.Yes).ToString(), If(c.Value, "").ToString())
            Dim n1, n2 As Double, d1, d2 As Date
            Dim order = If(Double.TryParse(v, n1) AndAlso Double.TryParse(x, n2), n1.CompareTo(n2),
                        If(Date.TryParse(v, d1) AndAlso Date.TryParse(x, d2), d1.CompareTo(d2), String.Compare(v, x, StringComparison.OrdinalIgnoreCase)))
            Select Case c.Operator
                Case OperatorEnum.contains : Return v.IndexOf(x, StringComparison.OrdinalIgnoreCase) >= 0
                Case OperatorEnum.doesNotContains, OperatorEnum.DoesNotContain : Return v.IndexOf(x, StringComparison.OrdinalIgnoreCase) < 0
                Case OperatorEnum.startsWith, OperatorEnum.BeginsWith : Return v.StartsWith(x, StringComparison.OrdinalIgnoreCase)
                Case OperatorEnum.endsWith : Return v.EndsWith(x, StringComparison.OrdinalIgnoreCase)
                Case OperatorEnum.equalsTo, OperatorEnum.EqualTo, OperatorEnum.IsEqualTo : Return order = 0
                Case OperatorEnum.notEqualsTo, OperatorEnum.IsNotEqualTo : Return order <> 0
                Case OperatorEnum.greaterThan, OperatorEnum.IsGreaterThan : Return order > 0
                Case OperatorEnum.greaterThanOrEqualTo, OperatorEnum.IsGreaterOrEqualTo : Return order >= 0
                Case OperatorEnum.lessThan, OperatorEnum.IsLessThan : Return order < 0
                Case OperatorEnum.lessThanOrEqualTo, OperatorEnum.IsLessOrEqualTo : Return order <= 0
                Case OperatorEnum.srHasPattern, OperatorEnum.IsFilled : Return v <> ""
                Case OperatorEnum.srHasNoPattern, OperatorEnum.IsEmpty, OperatorEnum.IsNotPopulated, OperatorEnum.IsNull : Return v = ""
                Case OperatorEnum.ContainedInList : Return x.Split(","c).Any(Function(i) String.Equals(v, i.Trim(), StringComparison.OrdinalIgnoreCase))
                Case OperatorEnum.IsTrue : Return Boolean.TryParse(v, Nothing) AndAlso CBool(v)
                Case OperatorEnum.IsFalse : Return Not (Boolean.TryParse(v, Nothing) AndAlso CBool(v))
                Case Else : Return False
            End Select
        End Function
    End Class
End Namespace
