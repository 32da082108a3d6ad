' Maps the host application's current view name to a ViewType value, so callers can branch on an
' enum instead of on raw interface names.
Imports Act.Framework
Imports Fenmelix.Shared

Namespace Common
    Friend Module CurrentView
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

        Function GetCurrentView() As ViewType
            ' The match ignores case only because the name is lowercased first, so every Case
            ' literal must be written in lowercase. A name that matches no Case leaves the Select,
            ' and the function then returns the enum default, ContactDetail.
            Select Case Plugin.ACTAPPL.CurrentViewName.ToLower
                Case "act.ui.icontactdetailview"
                    Return ViewType.ContactDetail
                Case "act.ui.igroupdetailview"
                    Return ViewType.GroupDetail
                Case "act.ui.icompanydetailview"
                    Return ViewType.CompanyDetail

                Case "act.ui.icontactlistview"
                    Return ViewType.ContactList
                Case "act.ui.igrouplistview"
                    Return ViewType.GroupList
                Case "act.ui.icompanylistview"
                    Return ViewType.CompanyList
                Case "act.ui.icalendarview"
                    Return ViewType.Calendar
                Case "act.ui.itaskview"
                    Return ViewType.TaskList
                Case "act.ui.iopportunityview"
                    Return ViewType.OpportunityList
                Case "act.ui.idashboardview"
                    Return ViewType.Dashboard
            End Select
        End Function

    End Module
End Namespace
