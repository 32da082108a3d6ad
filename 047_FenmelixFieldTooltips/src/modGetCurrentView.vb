''' <summary>
''' Maps the host's current view name to the View enum, and the three detail views to a three-letter
''' prefix. GetCurrentView lowercases the name, so the match ignores case. GetViewPrefix depends on
''' the first three enum values matching the order of the Prefix array.
''' </summary>
Module modGetCurrentView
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

    ''' <summary>
    ''' An unrecognized view name matches no case, so the function returns the enum's default, 0,
    ''' which is ContactDetailView.
    ''' </summary>
    Public Function GetCurrentView() As View
        Dim sCurView As String = Plugin.ACTAPP.CurrentViewName.ToLower
        Select Case sCurView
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

    Private Prefix() As String = {"CON", "GRP", "CPY"}

    ''' <summary>
    ''' For example, GroupDetailView (1) gives "GRP". Views numbered 3 and above leave the result as
    ''' Nothing.
    ''' </summary>
    Public Function GetViewPrefix() As String
        Dim iCurView As View = GetCurrentView()
        If CInt(iCurView) < 3 Then
            GetViewPrefix = Prefix(iCurView)
        Else

        End If
    End Function

End Module
