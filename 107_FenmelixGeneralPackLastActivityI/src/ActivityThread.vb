' Finds the most recent activity for a contact, company, group or opportunity and shows it on a
' LastActivityIndicator, doing the lookup on its own thread. The caller builds an instance with
' the application, the record and the indicator, then calls Go, and may call Quit to abort. Start
' queries activities newest first, filtered by the activity types that GetActivityIDs resolves
' from the indicator's ActivityFilter. It turns off the indicator's timer, then writes the date
' text and menu caption. Disposal of the indicator sets bStop, so a lookup that finishes later
' leaves the indicator alone.
Imports Act.Framework.Activities
Imports Act.UI

Friend Class ActivityThread
  Private thread As Threading.Thread
  Private _ACTAPPL As ActApplication
  Private _CurrentRecord As Object
  Private curActivity As Activity = Nothing
  Private WithEvents _ActivityIndicator As Component.LastActivityIndicator
  Private bStop As Boolean = False
  ''' <summary>
  ''' Captured when the instance is constructed, so it is the context of the constructing thread, or
  ''' Nothing if that thread has none.
  ''' </summary>
  Private ui As Threading.SynchronizationContext = Threading.SynchronizationContext.Current

  Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal CurrentRecord As Object, ByVal ActivityIndicator As Component.LastActivityIndicator)
    _ACTAPPL = ACTAPPL
    _CurrentRecord = CurrentRecord
    _ActivityIndicator = ActivityIndicator
  End Sub

  ''' <summary>
  ''' Each call starts a new thread running Start and replaces the stored thread reference.
  ''' </summary>
  Public Sub Go()
    Dim P As New Threading.ThreadStart(AddressOf Start)
    thread = New Threading.Thread(P)
    thread.Start()
  End Sub

  Public Sub Quit()
    ' If Go was never called there is no thread, and nothing happens.
    If Not thread Is Nothing Then
      Try
        thread.Abort()
      Catch ex As Exception
      End Try
    End If
  End Sub

  Private Sub Start()
    If Not _CurrentRecord Is Nothing Then
      Try
        curActivity = Nothing
        Dim allActivities As ActivityList = Nothing
        Dim ADD_date As New ActivityFieldDescriptor(ActivityField.adfOccurTime)
        Dim ADD_ID As New ActivityFieldDescriptor(ActivityField.adfID)
        Dim ADD_Type As New ActivityFieldDescriptor(ActivityField.adfTypeId)
        Dim ASC_regarding As New ActivitySortCriteria(ADD_date, System.ComponentModel.ListSortDirection.Descending)
        ' Declares two elements, indices 0 and 1: a date filter over all dates and a filter on
        ' activity type.
        Dim AFC_regarding(1) As IActivityFilterCriteria
        AFC_regarding(0) = New ActivityDateFilterCriteria(ADD_date, Act.Framework.DateFilterCriteria.DateRange.DR_All)
        ' GetActivityIDs returns Nothing when no configured type name resolved, and that Nothing
        ' is passed to the filter as is.
        AFC_regarding(1) = New ActivityInFilterCriteria(ADD_Type, GetActivityIDs())
        Try
          ' Chooses the query by the record's full type name; any other type leaves allActivities
          ' as Nothing, which shows the no-activity text.
          Select Case _CurrentRecord.GetType.ToString
            Case "Act.Framework.Contacts.Contact"
              allActivities = _ACTAPPL.ActFramework.Activities.GetActivitiesForContact(ASC_regarding, AFC_regarding, _CurrentRecord, FirstInstanceRestriction.firFirstOccurrences)
            Case "Act.Framework.Companies.Company"
              ' Company, group and opportunity queries take an explicit range from a fixed start
              ' date up to Date.MaxValue, and pass False as their last argument.
              allActivities = _ACTAPPL.ActFramework.Activities.GetActivitiesForCompany(ASC_regarding, AFC_regarding, _CurrentRecord, DateSerial(2000, 1, 1), Date.MaxValue, FirstInstanceRestriction.firFirstOccurrences, False)
            Case "Act.Framework.Groups.Group"
              allActivities = _ACTAPPL.ActFramework.Activities.GetActivitiesForGroups(ASC_regarding, AFC_regarding, _CurrentRecord, DateSerial(2000, 1, 1), Date.MaxValue, FirstInstanceRestriction.firFirstOccurrences, False)
            Case "Act.Framework.Opportunities.Opportunity"
              allActivities = _ACTAPPL.ActFramework.Activities.GetActivitiesForOpportunities(ASC_regarding, AFC_regarding, _CurrentRecord, DateSerial(2000, 1, 1), Date.MaxValue, FirstInstanceRestriction.firFirstOccurrences, False)
          End Select
        Catch ex As Exception

        End Try
        ' The sort is descending by occurrence time, so element 0 is the latest activity.
        If Not allActivities Is Nothing Then If allActivities.Count > 0 Then curActivity = allActivities(0)
        ' Mono keeps its timers in a list only their own thread may change (Windows' timer takes a stop
        ' from another thread itself): the stop goes to the thread that started this lookup.
        If ui IsNot Nothing Then ui.Send(Sub(x) _ActivityIndicator.Timer.Enabled = False, Nothing) Else _ActivityIndicator.Timer.Enabled = False
        ' bStop is True once the indicator has been disposed, and then its properties are not
        ' written.
        If Not bStop Then
          Try
            If curActivity Is Nothing Then
              _ActivityIndicator.curActivity = Nothing
              _ActivityIndicator.Text = _ActivityIndicator.NoActivityText
              _ActivityIndicator.mnuEdit.Text = "New..."
            Else
              _ActivityIndicator.curActivity = curActivity

              ' The text builds up in parts: with both ShowRegarding and ShowScheduledFor set it
              ' reads "date: regarding (scheduled for)", and with neither it is the formatted date
              ' alone.
              _ActivityIndicator.Text = Format(curActivity.OccurTime, _ActivityIndicator.DateFormat)
              If _ActivityIndicator.ShowRegarding Then _ActivityIndicator.Text &= ": " & curActivity.Regarding
              If _ActivityIndicator.ShowScheduledFor Then _ActivityIndicator.Text &= " (" & curActivity.ScheduledFor & ")"

              _ActivityIndicator.mnuEdit.Text = "Edit..."
            End If
          Catch ex As Exception
          End Try

        End If

      Catch ex As Exception
      End Try
    End If
  End Sub

  Private Sub _ActivityIndicator_Disposed(sender As Object, e As EventArgs) Handles _ActivityIndicator.Disposed
    bStop = True
  End Sub

  Private Function GetActivityIDs() As Integer()
    Dim RET_alActivityTypeIDs As New System.Collections.Generic.List(Of Integer)

    If _ActivityIndicator.ActivityFilter <> String.Empty Then
      ' Names are split on commas without trimming. For "Call,Meeting" each name is looked up
      ' separately, and a name that fails or returns no type is skipped.
      Dim sActivityQueryNames As String() = _ActivityIndicator.ActivityFilter.Split(",")
      For Each sActivityAlias In sActivityQueryNames
        Dim thisActivityType As Act.Framework.Activities.ActivityType = Nothing
        Try
          thisActivityType = _ACTAPPL.ActFramework.Activities.GetActivityType(sActivityAlias)
        Catch ex As Exception
        End Try
        If Not thisActivityType Is Nothing Then
          RET_alActivityTypeIDs.Add(thisActivityType.ActivityTypeId)
        End If
      Next
    End If

    ' An empty result gives Nothing, not an empty array.
    If RET_alActivityTypeIDs.Count = 0 Then
      Return Nothing
    Else
      Return RET_alActivityTypeIDs.ToArray
    End If
  End Function
End Class
