' Stand-in for the host's Act.Framework.Opportunities.Opportunity: one row of TBL_OPPORTUNITY in the stand-in database.
Namespace Act.Framework.Opportunities
    Public Class Opportunity
        Inherits MutableEntities.MutableEntity

        Friend Sub New(ByVal framework As ActFramework, ByVal row As DataRow)
            MyBase.New(framework, row)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Text("NAME")
            End Get
        End Property

        ''' <summary>The contacts of the opportunity (TBL_OPPORTUNITY_CONTACT: OPPORTUNITYID, CONTACTID).</summary>
        Public Function GetContacts(Optional ByVal sortCriteria As Object = Nothing) As Contacts.ContactList
            Dim links = Framework.Store.Table("TBL_OPPORTUNITY_CONTACT")
            Dim ids = If(links Is Nothing, {}, links.Rows.Cast(Of DataRow)().Where(Function(r) String.Equals(r("OPPORTUNITYID").ToString(), ID.ToString(), StringComparison.OrdinalIgnoreCase)).Select(Function(r) New Guid(CStr(r("CONTACTID")))).ToArray())
            Return New Contacts.ContactManager(Framework).GetContactsByID(sortCriteria, ids)
        End Function

        ''' <summary>Its product lines (TBL_PRODUCTSERVICE rows of its OPPORTUNITYID), sorted.</summary>
        Public Function GetProducts(ByVal sortCriteria As Object) As CustomEntities.CustomEntityList(Of OpportunityProduct)
            Return Framework.Products.OpportunityProductManager.GetCustomSubEntities(Me, sortCriteria)
        End Function

        ''' <summary>Its product lines in the data file's order.</summary>
        Public Function GetProducts() As CustomEntities.CustomEntityList(Of OpportunityProduct)
            Return GetProducts(Nothing)
        End Function

        ''' <summary>The companies (TBL_OPPORTUNITY_COMPANY) and groups (TBL_OPPORTUNITY_GROUP) of the opportunity, sorted.</summary>
        Public Function GetCompanies(ByVal sortCriteria As Object) As Companies.CompanyList
            Return New Companies.CompanyManager(Framework).GetCompaniesByID(sortCriteria, Framework.Store.Linked("TBL_OPPORTUNITY_COMPANY", "OPPORTUNITYID", ID, "COMPANYID"))
        End Function

        Public Function GetGroups(ByVal sortCriteria As Object) As Groups.GroupList
            Return New Groups.GroupManager(Framework).GetGroupsByID(sortCriteria, Framework.Store.Linked("TBL_OPPORTUNITY_GROUP", "OPPORTUNITYID", ID, "GROUPID"))
        End Function

        ''' <summary>Links the opportunity to the contacts, companies or groups with these IDs (rows of
        ''' TBL_OPPORTUNITY_CONTACT, _COMPANY, _GROUP) and unlinks the removed ones.</summary>
        Public Sub UpdateContacts(ByVal added As Guid(), ByVal removed As Guid())
            Relink("TBL_OPPORTUNITY_CONTACT", "CONTACTID", added, removed)
        End Sub

        Public Sub UpdateCompanies(ByVal added As Guid(), ByVal removed As Guid())
            Relink("TBL_OPPORTUNITY_COMPANY", "COMPANYID", added, removed)
        End Sub

        Public Sub UpdateGroups(ByVal added As Guid(), ByVal removed As Guid())
            Relink("TBL_OPPORTUNITY_GROUP", "GROUPID", added, removed)
        End Sub

        Private Sub Relink(ByVal tableName As String, ByVal column As String, ByVal added As Guid(), ByVal removed As Guid())
            Dim table = Framework.Store.Table(tableName)
            Dim linked = Framework.Store.Linked(tableName, "OPPORTUNITYID", ID, column)
            For Each r In table.Rows.Cast(Of DataRow)().Where(Function(x) x("OPPORTUNITYID").ToString() = ID.ToString() AndAlso If(removed, {}).Any(Function(g) g.ToString() = x(column).ToString())).ToList()
                table.Rows.Remove(r)
            Next
            For Each g In If(added, {}).Distinct().Where(Function(x) Not linked.Contains(x))
                Dim r = table.NewRow()
                r("ID") = Guid.NewGuid() : r("OPPORTUNITYID") = ID.ToString() : r(column) = g.ToString()
                table.Rows.Add(r)
            Next
        End Sub

        ''' <summary>Makes the products this opportunity's product lines (OPPORTUNITYID) and deletes the removed ones.</summary>
        Public Sub UpdateProducts(ByVal products As OpportunityProduct(), ByVal removed As OpportunityProduct())
            For Each p In If(products, {})
                If Not p.Row.Table.Columns.Contains("OPPORTUNITYID") Then p.Row.Table.Columns.Add("OPPORTUNITYID", GetType(String))
                p.Row("OPPORTUNITYID") = ID.ToString()
                p.Update()
            Next
            For Each p In If(removed, {})
                If p.Row.RowState <> DataRowState.Detached Then p.Row.Delete()
                p.Row.Table.AcceptChanges()
            Next
        End Sub

        ''' <summary>Its stage (STAGE, by name within its PROCESS); setting it sets both.</summary>
        Public Property Stage As Stage
            Get
                Dim process = New StageManager(Framework).Processes.FirstOrDefault(Function(p) p.Name = Text("PROCESS"))
                Return process?.Stages.FirstOrDefault(Function(s) s.Name = Text("STAGE"))
            End Get
            Set(ByVal value As Stage)
                Row("STAGE") = value?.Name
                If value?.Process IsNot Nothing Then Row("PROCESS") = value.Process.Name
            End Set
        End Property

        ''' <summary>Raised when the opportunity has been stored.</summary>
        Public Event Updated As EventHandler

        Public Overrides Sub Update()
            If Row.RowState = DataRowState.Detached Then Row.Table.Rows.Add(Row)
            MyBase.Update()
            RaiseEvent Updated(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Its status (TBL_OPPORTUNITY.STATUSNUM).</summary>
        Public Property Status As OpportunityStatus
            Get
                Return If(Text("STATUSNUM") = "", OpportunityStatus.Open, CType(CInt(Text("STATUSNUM")), OpportunityStatus))
            End Get
            Set(ByVal value As OpportunityStatus)
                If Not Row.Table.Columns.Contains("STATUSNUM") Then Row.Table.Columns.Add("STATUSNUM", GetType(String))
                Row("STATUSNUM") = CInt(value).ToString()
            End Set
        End Property

        ''' <summary>Its probability in percent (PROBABILITY).</summary>
        Public Property Probability As Integer
            Get
                Return If(Text("PROBABILITY") = "", 0, CInt(Text("PROBABILITY")))
            End Get
            Set(ByVal value As Integer)
                If Not Row.Table.Columns.Contains("PROBABILITY") Then Row.Table.Columns.Add("PROBABILITY", GetType(String))
                Row("PROBABILITY") = value.ToString()
            End Set
        End Property

        Private Function DateOf(ByVal column As String) As Date
            Dim d As Date
            Return If(Date.TryParse(Text(column), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d), d, Nothing)
        End Function

        ''' <summary>Its product lines (TBL_PRODUCTSERVICE rows of its OPPORTUNITYID).</summary>
        Public ReadOnly Property Products As OpportunityProductCollection
            Get
                Return New OpportunityProductCollection(Framework.Products.OpportunityProductManager.GetCustomSubEntities(Me))
            End Get
        End Property

        ''' <summary>The names of its products, separated by commas.</summary>
        Public ReadOnly Property ProductNames As String
            Get
                Return String.Join(", ", Products.Select(Function(p) p.Name))
            End Get
        End Property

        ''' <summary>The sum of its product lines' totals.</summary>
        Public ReadOnly Property ProductTotal As Decimal
            Get
                Return Products.Sum(Function(p) p.Total)
            End Get
        End Property

        ''' <summary>The product total less the lines' cost.</summary>
        Public ReadOnly Property GrossMargin As Decimal
            Get
                Return ProductTotal - Products.Sum(Function(p) p.Cost * p.Quantity)
            End Get
        End Property

        ''' <summary>The product total weighted by the probability.</summary>
        Public ReadOnly Property WeightedTotal As Decimal
            Get
                Return ProductTotal * Probability / 100D
            End Get
        End Property

        ''' <summary>Days from its opening (OPENDATE) to its close (ACTUALCLOSEDATE), or to today while it has none.</summary>
        Public ReadOnly Property DaysOpen As Integer
            Get
                If OpenDate = Nothing Then Return 0
                Return CInt((If(ActualCloseDate = Nothing, Date.Today, ActualCloseDate.Date) - OpenDate.Date).TotalDays)
            End Get
        End Property

        Public ReadOnly Property OpenDate As Date
            Get
                Return DateOf("OPENDATE")
            End Get
        End Property

        Public ReadOnly Property ActualCloseDate As Date
            Get
                Return DateOf("ACTUALCLOSEDATE")
            End Get
        End Property

        Public ReadOnly Property EstimatedCloseDate As Date
            Get
                Return DateOf("ESTIMATED_CLOSE_DATE")
            End Get
        End Property

        Public ReadOnly Property CreateDate As Date
            Get
                Return DateOf("CREATEDATE")
            End Get
        End Property

        Public ReadOnly Property EditDate As Date
            Get
                Return DateOf("EDITDATE")
            End Get
        End Property

        ''' <summary>Text columns of the record: its sales process (PROCESS), manager (MANAGER), creator (CREATOR),
        ''' competitor, source, close reason (CLOSEREASON), associates, details (RTF) and privacy (ISPRIVATE).</summary>
        Public ReadOnly Property ProcessName As String
            Get
                Return Text("PROCESS")
            End Get
        End Property

        Public ReadOnly Property ManagerName As String
            Get
                Return Text("MANAGER")
            End Get
        End Property

        Public ReadOnly Property CreatorName As String
            Get
                Return Text("CREATOR")
            End Get
        End Property

        Public ReadOnly Property Competitor As String
            Get
                Return Text("COMPETITOR")
            End Get
        End Property

        Public ReadOnly Property Source As String
            Get
                Return Text("SOURCE")
            End Get
        End Property

        Public ReadOnly Property Reason As String
            Get
                Return Text("CLOSEREASON")
            End Get
        End Property

        Public ReadOnly Property Associates As String
            Get
                Return Text("ASSOCIATES")
            End Get
        End Property

        Public ReadOnly Property Details As String
            Get
                Return Text("DETAILS")
            End Get
        End Property

        Public ReadOnly Property IsPrivate As Boolean
            Get
                Return Text("ISPRIVATE").ToLower() = "true"
            End Get
        End Property
    End Class
End Namespace
