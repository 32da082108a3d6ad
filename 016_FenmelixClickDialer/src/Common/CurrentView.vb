' Names the Act views the add-on reacts to and maps the host's current view name, compared in
' lower case, to one of them.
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

    Public Function GetCurrentView() As ViewType

        ' Lowercasing makes the match case-insensitive. A name outside the list falls out of the
        ' Select, and the function returns the enum's default, ContactDetail, whose value is 0.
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
