' Maps the host application's current view name to a ViewType value, so callers can branch on an
' enum instead of comparing view-name strings.
Namespace Common
    Module CurrentView
        ''' <summary>
        ''' Members take implicit values 0 through 9 in declared order, so ContactDetail is 0.
        ''' </summary>
        Public Enum ViewType
            ContactDetail
            GroupDetail
            CompanyDetail
            ContactList
            GroupList
            CompanyList
            Calendar
            TaskList
            OpportunityList
            Dashboard
        End Enum
        Public Function GetCurrentView() As ViewType
            ' Lowercasing makes the match case-insensitive, which is why every case label is
            ' written in lowercase.
            Dim CurrentView As String = Plugin.ACTAPPL.CurrentViewName.ToLower
            ' A name matching no case leaves the Select without a Return, so the function yields
            ' the enum default 0, meaning an unlisted view reads as ContactDetail.
            Select Case CurrentView
                Case "act.ui.icontactdetailview" : Return ViewType.ContactDetail
                Case "act.ui.igroupdetailview" : Return ViewType.GroupDetail
                Case "act.ui.icompanydetailview" : Return ViewType.CompanyDetail
                Case "act.ui.icontactlistview" : Return ViewType.ContactList
                Case "act.ui.igrouplistview" : Return ViewType.GroupList
                Case "act.ui.icompanylistview" : Return ViewType.CompanyList
                Case "act.ui.icalendarview" : Return ViewType.Calendar
                Case "act.ui.itaskview" : Return ViewType.TaskList
                Case "act.ui.iopportunityview" : Return ViewType.OpportunityList
                Case "act.ui.idashboardview" : Return ViewType.Dashboard
            End Select
        End Function
    End Module
End Namespace
