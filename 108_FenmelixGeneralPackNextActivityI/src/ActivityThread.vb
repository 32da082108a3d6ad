' Finds the earliest open activity of a contact, company, group or opportunity on a worker thread
' and writes it into a NextActivityIndicator. Go starts a thread running Start, which builds the
' sort and filter criteria, queries the framework by the record's runtime type, stops the
' indicator's timer and then fills the indicator's text, current activity and edit menu caption.
' Quit aborts that thread. The Disposed handler raises bStop, which Start checks before writing to
' the indicator, and GetActivityIDs turns the indicator's ActivityFilter names into the type IDs
' used by the type filter.
Imports System.Threading
Imports Act.UI
Imports Act.Framework
Imports Act.Framework.Activities
Class ActivityThread
    Dim thread As Thread
    Dim _ACTAPPL As ActApplication
    Dim _CurrentRecord As Object
    Dim curActivity As Activity = Nothing
    WithEvents _ActivityIndicator As Component.NextActivityIndicator
    Dim bStop As Boolean = False
    ''' <summary>
    ''' Captured when the object is constructed, so it is the context of the constructing thread, or
    ''' Nothing if that thread has none; Start uses it to stop the timer on that thread.
    ''' </summary>
    Dim ui As SynchronizationContext = SynchronizationContext.Current
    Public Sub New(ByVal ACTAPPL As ActApplication, ByVal CurrentRecord As Object, ByVal ActivityIndicator As Component.NextActivityIndicator)
        _ACTAPPL = ACTAPPL
        _CurrentRecord = CurrentRecord
        _ActivityIndicator = ActivityIndicator
    End Sub
    ''' <summary>
    ''' Each call starts a new thread and overwrites the reference, so Quit can only abort the most
    ''' recent one.
    ''' </summary>
    Public Sub Go()
        Dim Start As New ThreadStart(AddressOf Me.Start)
        thread = New Thread(Start)
        thread.Start()
    End Sub
    ''' <summary>
    ''' Does nothing if Go was never called; any exception thrown by Abort is swallowed.
    ''' </summary>
    Public Sub Quit()
        If Not thread Is Nothing Then
            Try
                thread.Abort()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Does nothing when no record was given. A failure while building the criteria reaches the
    ''' outer Catch and exits before the timer is stopped, leaving the indicator unchanged.
    ''' </summary>
    Private Sub Start()
        If Not _CurrentRecord Is Nothing Then
            Try
                Me.curActivity = Nothing
                Dim activities As ActivityList = Nothing
                'set up the sort criteria, we want to sort the activities by OccurTime;
                'sort criteria is specified using an ActivitySortCriteria object associated with a field in Activity
                Dim occurTimeField As ActivityFieldDescriptor = New ActivityFieldDescriptor(ActivityField.OccurTime)
                Dim activityStatusField As ActivityFieldDescriptor = New ActivityFieldDescriptor(ActivityField.ActivityStatus)
                Dim activityTypeIDField As ActivityFieldDescriptor = New ActivityFieldDescriptor(ActivityField.ActivityTypeID)
                Dim sortCrit As ActivitySortCriteria = New ActivitySortCriteria(occurTimeField, System.ComponentModel.ListSortDirection.Ascending)
                'set up the filter criteria.
                'Filter criteria is specified using an ActivityDateFilterCriteria object
                'associated with a field in Activity
                Dim lastWeekFilter As ActivityDateFilterCriteria = New ActivityDateFilterCriteria(occurTimeField,
                    Act.Framework.DateFilterCriteria.DateRange.DR_All)
                ' Keeps only activities whose status value is 0 or 1.
                Dim statusFilter As ActivityInFilterCriteria = New ActivityInFilterCriteria(activityStatusField, {0, 1})
                ' Restricts results to the types named in the indicator's ActivityFilter;
                ' GetActivityIDs returns Nothing when no name resolves.
                Dim typeFilter As ActivityInFilterCriteria = New ActivityInFilterCriteria(activityTypeIDField, GetActivityIDs())
                ' The upper bound 2 gives exactly three slots, one for each filter passed to the
                ' query.
                Dim filterCrit() As IActivityFilterCriteria = New IActivityFilterCriteria(2) {lastWeekFilter, statusFilter, typeFilter}
                Try
                    ' Matches the exact runtime type name, so any other type, a subclass included,
                    ' leaves activities as Nothing. A query that throws has the same result, and
                    ' the indicator then shows its no-activity text.
                    Select Case _CurrentRecord.GetType().ToString()
                        Case "Act.Framework.Contacts.Contact"
                            activities = _ACTAPPL.ActFramework.Activities.GetActivitiesForContact(sortCrit,
                                filterCrit, CType(_CurrentRecord, Act.Framework.Contacts.Contact), FirstInstanceRestriction.UndoneOnly)
                        Case "Act.Framework.Companies.Company"
                            ' Company, group and opportunity queries also pass fixed bounds from
                            ' the start of 2000 to the end of 2040.
                            activities = _ACTAPPL.ActFramework.Activities.GetActivitiesForCompany(sortCrit,
                                filterCrit, CType(_CurrentRecord, Act.Framework.Companies.Company), DateSerial(2000, 1, 1), DateSerial(2040, 12, 31), FirstInstanceRestriction.UndoneOnly, False)
                        Case "Act.Framework.Groups.Group"
                            activities = _ACTAPPL.ActFramework.Activities.GetActivitiesForGroups(sortCrit,
                                filterCrit, CType(_CurrentRecord, Act.Framework.Groups.Group), DateSerial(2000, 1, 1), DateSerial(2040, 12, 31), FirstInstanceRestriction.UndoneOnly, False)
                        Case "Act.Framework.Opportunities.Opportunity"
                            activities = _ACTAPPL.ActFramework.Activities.GetActivitiesForOpportunities(sortCrit,
                                filterCrit, CType(_CurrentRecord, Act.Framework.Opportunities.Opportunity), DateSerial(2000, 1, 1), DateSerial(2040, 12, 31), FirstInstanceRestriction.UndoneOnly, False)
                    End Select
                Catch ex As Exception
                End Try
                'Get First Activity
                If Not activities Is Nothing AndAlso activities.Count > 0 Then
                    ' The list is sorted by OccurTime ascending, so index 0 is the earliest undone
                    ' activity.
                    Me.curActivity = activities(0)
                End If
                ' Mono keeps its timers in a list only their own thread may change (Windows' timer takes a stop
                ' from another thread itself): the stop goes to the thread that started this lookup.
                If ui IsNot Nothing Then ui.Send(Sub(x) _ActivityIndicator.Timer.Enabled = False, Nothing) Else _ActivityIndicator.Timer.Enabled = False
                'try not to access the textbox if the form has been closed
                If bStop Then Exit Sub
                'No (more) Events found
                Try
                    ' Nothing here covers an unmatched record type, a failed query or an empty
                    ' result; the menu then offers to create a new activity.
                    If Me.curActivity Is Nothing Then
                        _ActivityIndicator.curActivity = Nothing
                        _ActivityIndicator.Text = _ActivityIndicator.NoActivityText
                        _ActivityIndicator.mnuEdit.Text = "New..."
                    Else
                        _ActivityIndicator.curActivity = Me.curActivity
                        ' Text is built up in steps: with both options on, an activity regarding
                        ' "Call back" reads as the formatted date, then ": Call back", then
                        ' ScheduledFor in parentheses.
                        _ActivityIndicator.Text = Format(Me.curActivity.OccurTime, _ActivityIndicator.DateFormat)
                        If _ActivityIndicator.ShowRegarding Then
                            _ActivityIndicator.Text += ": " & Me.curActivity.Regarding
                        End If
                        If _ActivityIndicator.ShowScheduledFor Then
                            _ActivityIndicator.Text += " (" & Me.curActivity.ScheduledFor & ")"
                        End If
                        _ActivityIndicator.mnuEdit.Text = "Edit..."
                    End If
                Catch ex As Exception
                End Try
            Catch ex As Exception
                Exit Sub
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Only raises the flag; the worker keeps running until Start checks it.
    ''' </summary>
    Private Sub _ActivityIndicator_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles _ActivityIndicator.Disposed
        bStop = True
    End Sub
    ''' <summary>
    ''' Splits ActivityFilter on commas and looks each piece up exactly as written, without
    ''' trimming; pieces that throw or resolve to no type are skipped. For "Call,Meeting" with both
    ''' types known it returns their two IDs, and for an empty filter or no known name it returns
    ''' Nothing instead of an empty array.
    ''' </summary>
    Private Function GetActivityIDs() As Integer()
        Dim iDs As New List(Of Integer)
        If _ActivityIndicator.ActivityFilter <> String.Empty Then
            Dim filters() As String = _ActivityIndicator.ActivityFilter.Split(",")
            For Each str As String In filters
                Dim actType As ActivityType = Nothing
                Try
                    actType = _ACTAPPL.ActFramework.Activities.GetActivityType(str)
                Catch ex As Exception
                End Try
                If Not actType Is Nothing Then
                    iDs.Add(actType.ActivityTypeId)
                End If
            Next
        End If
        If iDs.Count = 0 Then Return Nothing
        Return iDs.ToArray
    End Function
End Class
