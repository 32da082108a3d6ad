Imports System.Xml.Serialization
Imports Act.Framework.Lookups
Imports Act.UI
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Files

''' <summary>
''' The add-on's entry point: after logon, the Queries menu in the host's menu bar (unless its
''' preferences hide it), running the bookmarked queries into their list views, asking first for
''' the values their criteria leave to the user.
''' </summary>
Public Class Plugin
    Implements IPlugin

    Public Shared ACTAPPL As ActApplication
    Public Shared ThisAddon As New FenmelixAddon("Interactive Advanced Queries", 0, FenmelixAddon.ActVersion.AllActVersions, "", 21)
    ''' <summary>The host's menu bar; Nothing when the preferences hide the Queries menu.</summary>
    Public Shared MenuBar As DevComponents.DotNetBar.Bar
    Public Shared BookmarkList As New BookmarkList
    ''' <summary>The preferences: the database's ini file in the data folder.</summary>
    Public Shared iniFile As OldIniFile

    ''' <summary>A criterion's value that the user gives when the query runs (the index-th asked).</summary>
    Public Class PromptForValue
        Public ReadOnly Property Index As Integer

        Public Sub New(ByVal index As Integer)
            Me.Index = index
        End Sub
    End Class

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = actApp
        ThisAddon.Registration = New Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)
        AddHandler ACTAPPL.AfterLogon, AddressOf ACTAPPL_AfterLogon
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    Private Sub ACTAPPL_AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        ThisAddon.Registration.InitializationAfterLogon()
        iniFile = New OldIniFile(IO.Path.Combine(DataFolder, String.Format("{0}.ini", ACTFunctions.GetCoreDatabaseName(ACTAPPL))))
        BookmarkList = BookmarkList.Load()
        If iniFile.GetKeyValue("Settings", "ShowMenu", "True") = "True" Then
            MenuBar = CType(ACTAPPL.Controls.Find("barTopDockSite", False)(0).Controls(0), DevComponents.DotNetBar.Bar)
        End If
        InteractiveAdvancedQueriesMenuBar.LoadBar()
    End Sub

    ''' <summary>The data folder the preferences name (the add-on's own by default).</summary>
    Friend Shared ReadOnly Property DataFolder As String
        Get
            Return ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATA_FOLDER)
        End Get
    End Property

    ''' <summary>Whether the host shows the list view of the records (1 contacts, 2 companies, 3
    ''' groups, 4 opportunities), where a query's result is shown.</summary>
    Public Shared Function InitializedView(ByVal table As Integer) As Boolean
        Dim view = ACTFunctions.GetCurrentViewType(ACTAPPL)
        Select Case table
            Case 1 : Return view = ACTFunctions.ViewType.ContactList
            Case 2 : Return view = ACTFunctions.ViewType.CompanyList
            Case 3 : Return view = ACTFunctions.ViewType.GroupList
            Case 4 : Return view = ACTFunctions.ViewType.OpportunityList
        End Select
        Return False
    End Function

    ''' <summary>The criteria of a query file (an ExpoQuery), of all its lookups in order.</summary>
    Public Shared Function GetCriteriasFromFile(ByVal fileName As String) As List(Of Criteria)
        Dim query As ExpoQuery
        Using s = IO.File.OpenRead(fileName)
            query = CType(New XmlSerializer(GetType(ExpoQuery)).Deserialize(s), ExpoQuery)
        End Using
        Return query.Lookups.SelectMany(Function(l) l.Criteria).Select(Function(c) c.ToACTCriteria()).ToList()
    End Function

    ''' <summary>
    ''' Asks for the values of the criteria left to the user (a criterion left blank is dropped, its
    ''' parentheses kept on its neighbours), looks up the records that meet them and shows them in
    ''' their list view. Cancel runs nothing.
    ''' </summary>
    Public Shared Sub RunQuery(ByVal criterias As Criteria(), ByVal tt As ACTFunctions.TableType, ByVal fileName As String)
        Dim dic As New SortedDictionary(Of Integer, Criteria)
        For i = 0 To criterias.Length - 1
            If TypeOf criterias(i).Value Is PromptForValue Then dic.Add(i, criterias(i))
        Next
        Dim crits As New List(Of Criteria)(criterias)
        If dic.Count > 0 Then
            Using frm As New frmPromptForValues(dic, fileName, Nothing)
                If frm.ShowDialog(ACTAPPL) <> DialogResult.OK Then Exit Sub
                Dim left = 0
                For i = 0 To criterias.Length - 1
                    Dim c = criterias(i)
                    Dim sv As SkipValuePair = Nothing
                    If frm.dicValues.TryGetValue(i, sv) AndAlso sv.Skip Then
                        crits(i) = Nothing
                        left += c.LeftParentheses
                        Dim before = crits.Take(i).LastOrDefault(Function(x) x IsNot Nothing)
                        If before IsNot Nothing Then crits(crits.IndexOf(before)) = New Criteria(before.LogicalOperator, before.LeftParentheses, before.RightParentheses + c.RightParentheses, before.Column, before.Operator, before.Value)
                        Continue For
                    End If
                    crits(i) = New Criteria(c.LogicalOperator, c.LeftParentheses + left, c.RightParentheses, c.Column, c.Operator, If(sv Is Nothing, c.Value, sv.Value))
                    left = 0
                Next
            End Using
        End If
        Dim run = crits.Where(Function(c) c IsNot Nothing).ToArray()
        Dim lookups = ACTAPPL.ActFramework.Lookups
        Select Case tt
            Case ACTFunctions.TableType.Company
                ACTAPPL.ApplicationState.CurrentCompanyList = lookups.LookupCompaniesReplace(run).GetCompanies(Nothing)
                ACTAPPL.UICompanyManager.ShowListView()
            Case ACTFunctions.TableType.Group
                ACTAPPL.ApplicationState.CurrentGroupList = lookups.LookupGroupsReplace(run).GetGroups(Nothing)
                ACTAPPL.UIGroupManager.ShowListView()
            Case ACTFunctions.TableType.Opportunity
                ACTAPPL.ApplicationState.CurrentOpportunityList = lookups.LookupOpportunitiesReplace(run).GetOpportunities(Nothing)
                ACTAPPL.UIOpportunityManager.ShowListView()
            Case Else
                ACTAPPL.ApplicationState.CurrentContactList = lookups.LookupContactsReplace(run, True, True).GetContacts(Nothing)
                ACTAPPL.UIContactManager.ShowListView()
        End Select
    End Sub

    ''' <summary>An operator as the prompt names it: "startsWith" or "BeginsWith" gives "starts with"
    ''' or "begins with".</summary>
    Public Shared Function GetDisplayName(ByVal op As OperatorEnum) As String
        Return Text.RegularExpressions.Regex.Replace(op.ToString(), "(?<=[a-z])(?=[A-Z])", " ").ToLower()
    End Function

    ''' <summary>Opens the query window, on the query file when one is given.</summary>
    Public Shared Sub ShowInterface(ByVal fileName As String)
        Using frm As New frmQuery(fileName)
            frm.ShowDialog(ACTAPPL)
        End Using
    End Sub

    Public Shared Sub EditQuery(ByVal fileName As String)
        ShowInterface(fileName)
    End Sub

    ''' <summary>Lays the menu bar out anew after the Queries menu changed.</summary>
    Public Shared Sub ForceBarRedraw()
        If MenuBar IsNot Nothing Then MenuBar.RecalcLayout()
    End Sub
End Class
