Friend Module modGetCurrentView
    Enum View
        ContactDetailView
        GroupDetailView
        CompanyDetailView
        ContactListView
        GroupListView
        CompanyListView
        CalendarView
        TaskView
        OpportunityView
    End Enum
    Function GetCurrentView() As View
        Select Case modStart.ACTAPP.CurrentViewName.ToLower
            Case "act.ui.icontactdetailview" : Return View.ContactDetailView
            Case "act.ui.igroupdetailview" : Return View.GroupDetailView
            Case "act.ui.icompanydetailview" : Return View.CompanyDetailView
            Case "act.ui.icontactlistview" : Return View.ContactListView
            Case "act.ui.igrouplistview" : Return View.GroupListView
            Case "act.ui.icompanylistview" : Return View.CompanyListView
            Case "act.ui.icalendarview" : Return View.CalendarView
            Case "act.ui.itaskview" : Return View.TaskView
            Case "act.ui.iopportunityview" : Return View.OpportunityView
        End Select
    End Function

End Module
