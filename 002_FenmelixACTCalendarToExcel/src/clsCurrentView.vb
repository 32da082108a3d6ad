' Translates the ACT! UI's current view name, compared in lower case, into a member of the View
' enum.
Imports Act.UI
Public Class clsCurrentView
    ''' <summary>
    ''' A name matching no Case leaves the result at the enum default, ContactDetailView.
    ''' </summary>
    Public Shared Function GetCurrentView(ByVal ACTAPP As ActApplication) As View
        Select Case ACTAPP.CurrentViewName.ToLower
            Case "act.ui.icontactdetailview"
                GetCurrentView = View.ContactDetailView
            Case "act.ui.igroupdetailview"
                GetCurrentView = View.GroupDetailView
            Case "act.ui.icompanydetailview"
                GetCurrentView = View.CompanyDetailView
            Case "act.ui.icontactlistview"
                GetCurrentView = View.ContactListView
            Case "act.ui.igrouplistview"
                GetCurrentView = View.GroupListView
            Case "act.ui.icompanylistview"
                GetCurrentView = View.CompanyListView
            Case "act.ui.icalendarview"
                GetCurrentView = View.CalendarView
            Case "act.ui.itaskview"
                GetCurrentView = View.TaskView
            Case "act.ui.iopportunityview"
                GetCurrentView = View.OpportunityView
        End Select

    End Function

    ''' <summary>
    ''' Members take the values 0 to 8 in the order declared.
    ''' </summary>
    Public Enum View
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
End Class
