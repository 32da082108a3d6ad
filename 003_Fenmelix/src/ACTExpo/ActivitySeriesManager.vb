' Turns each item of an ACT! activity series into a saved activity placed relative to an anchor
' date. Four thin Schedule overloads either wrap one contact in a ContactList through the running
' ACT! framework or pass Nothing for companies, groups and opportunities. They forward to one of
' two full Schedule methods, which differ only in whose user ID finds the calendar delegate
' grantor. Each full method first inserts an applied-series row over a direct SQL session, then
' builds, fills and updates one activity per series item, stamping each with that row's GUID. If
' the insert fails, no activity is created and an empty list comes back.
Imports System.Data.SqlClient
Imports Act.Framework.ActivitySeries
Imports Act.Framework.Opportunities

Namespace ACTExpo
Public Class ActivitySeriesManager
  'IMPORTANT : anchorDate dois être au timezone GMT, veuillez ajouter Goodtimes.GetFirstDayOfWeek(Calendar.GetWeek(go.Anchor)) || +monthindex && anchordate.toUniversaltime dans votre form

  Public Shared Function Schedule(ByVal activitySeries As Act.Framework.ActivitySeries.ActivitySeries, _
                                  ByVal anchorDate As Date, _
                                  ByVal contact As Act.Framework.Contacts.Contact) As List(Of Act.Framework.Activities.ActivityTemplate)

    ' The contact becomes a one-entry ContactList, and the call lands in the overload without a
    ' user, so the delegate lookup there uses the current ACT! user.
    Return Schedule(activitySeries, _
                    anchorDate, _
                    Act.UI.ActApplication.Instance.ActFramework.Contacts.GetContactAsContactList(contact), _
                    Nothing, _
                    Nothing, _
                    Nothing)

  End Function

  Public Shared Function Schedule(ByVal activitySeries As Act.Framework.ActivitySeries.ActivitySeries, _
                                  ByVal anchorDate As Date, _
                                  ByVal contactList As Act.Framework.Contacts.ContactList) As List(Of Act.Framework.Activities.ActivityTemplate)

    Return Schedule(activitySeries, _
                    anchorDate, _
                    contactList, _
                    Nothing, _
                    Nothing, _
                    Nothing)

  End Function

  Public Shared Function Schedule(ByVal activitySeries As Act.Framework.ActivitySeries.ActivitySeries, _
                                  ByVal anchorDate As Date, _
                                  ByVal user As Act.Framework.Users.User, _
                                  ByVal contact As Act.Framework.Contacts.Contact) As List(Of Act.Framework.Activities.ActivityTemplate)

    ' This forwards to the overload that takes a user, so the given user's ID, not the current
    ' user's, is used to find the calendar delegate grantor for items that have no organizer.
    Return Schedule(activitySeries, _
                    anchorDate, _
                    user, _
                    Act.UI.ActApplication.Instance.ActFramework.Contacts.GetContactAsContactList(contact), _
                    Nothing, _
                    Nothing, _
                    Nothing)

  End Function

  Public Shared Function Schedule(ByVal activitySeries As Act.Framework.ActivitySeries.ActivitySeries, _
                                  ByVal anchorDate As Date, _
                                  ByVal user As Act.Framework.Users.User, _
                                  ByVal contactList As Act.Framework.Contacts.ContactList) As List(Of Act.Framework.Activities.ActivityTemplate)

    Return Schedule(activitySeries, _
                    anchorDate, _
                    user, _
                    contactList, _
                    Nothing, _
                    Nothing, _
                    Nothing)

  End Function

  ''' <summary>
  ''' Full overload with an explicit user. Its steps match the overload below line for line except
  ''' the grantor lookup, so a change here usually has to be made in both.
  ''' </summary>
  Public Shared Function Schedule(ByVal activitySeries As Act.Framework.ActivitySeries.ActivitySeries, _
                                  ByVal anchorDate As Date, _
                                  ByVal user As Act.Framework.Users.User, _
                                  ByVal contactList As Act.Framework.Contacts.ContactList, _
                                  ByVal companyList As Act.Framework.Companies.CompanyList, _
                                  ByVal groupList As Act.Framework.Groups.GroupList, _
                                  ByVal opportunityList As OpportunityList) As List(Of Act.Framework.Activities.ActivityTemplate)

    Dim ListeAct As New List(Of Act.Framework.Activities.ActivityTemplate)

    ' The check runs before any database write, so a missing or empty contact list throws without
    ' leaving an applied-series row behind.
    If contactList Is Nothing OrElse contactList.Count = 0 Then
      Throw New Exception("Cannot create an activity series without associated contacts.")
    End If 

    ' The GUID is made here rather than by the database so the same value can be both the inserted
    ' row's key and the ActivitySeriesAppliedId stamped on every activity.
    Dim GUIDSerie As Guid = System.Guid.NewGuid()
    Dim cmdInsertActSerie As New SqlCommand
    Dim ACTConnection As New DirectAccess.ACTConnection
    ' The session is owned by the ACTConnection object and is closed in the Finally block whether
    ' or not the insert succeeds. The command is not used again afterwards.
    cmdInsertActSerie.Connection = ACTConnection.StartSession(Act.UI.ActApplication.Instance)
    cmdInsertActSerie.CommandText = "INSERT INTO [dbo].[TBL_ACTIVITYSERIESAPPLIED] ([ACTIVITYSERIESAPPLIEDID],[NAME],[ACTIVITYSERIESID],[CREATEUSERID],[CREATEDATE]) VALUES (@id,@name,@seriesId,@userId,@createDate) "
    cmdInsertActSerie.Parameters.AddWithValue("@id", GUIDSerie.ToString())
    cmdInsertActSerie.Parameters.AddWithValue("@name", If(activitySeries.Name, String.Empty))
    cmdInsertActSerie.Parameters.AddWithValue("@seriesId", activitySeries.Key.ToString)
    cmdInsertActSerie.Parameters.AddWithValue("@userId", Act.UI.ActApplication.Instance.ActFramework.CurrentUser.ID.ToString())
    cmdInsertActSerie.Parameters.AddWithValue("@createDate", Now.ToUniversalTime())
    Try
      cmdInsertActSerie.ExecuteNonQuery()
    Catch err As Exception
      ' A failed insert is swallowed. Guid.Empty then works as a flag that skips the whole
      ' creation loop, so the caller sees an empty list rather than an exception.
      GUIDSerie = Guid.Empty
    Finally
      If Not ACTConnection Is Nothing Then ACTConnection.CloseConexion()
    End Try

    If GUIDSerie <> Guid.Empty Then
      ' Items are handled in collection order, and that order matters: a weekend shift below
      ' reassigns anchorDate, which moves the base date for every later item.
      For Each item As ActivitySeriesItem In activitySeries.Items
        Dim newActivity As Act.Framework.Activities.ActivityTemplate = Act.UI.ActApplication.Instance.ActFramework.Activities.CreateActivity

        ' An organizer set on the item wins. Otherwise the grantor whose accessor is the given
        ' user is used. If user is Nothing or the lookup throws, the exception is swallowed and
        ' the activity keeps whatever organizer CreateActivity gave it.
        If item.Organizer Is Nothing Then
          Dim calendarDelegateGrantor As Act.Framework.CalendarDelegates.CalendarDelegateGrantor = Nothing

          Try
            calendarDelegateGrantor = Act.UI.ActApplication.Instance.ActFramework.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(user.ID)
          Catch ex As Exception

          End Try

          If Not calendarDelegateGrantor Is Nothing Then
            newActivity.Organizer = calendarDelegateGrantor
          End If

        Else
          newActivity.Organizer = item.Organizer
        End If


        ' The offset is counted from anchorDate with its time of day kept. Example: an anchor on a
        ' Monday at 09:00 with offset 2 in Weeks gives the Monday 14 days later at 09:00. Months
        ' uses AddMonths, which clamps to the month's last day, so the 31st plus one month becomes
        ' the 30th in a 30-day month. A period not in these cases leaves the StartTime set by
        ' CreateActivity.
        Select Case item.AnchorOffsetPeriod
          Case AnchorOffsetPeriod.Days
            newActivity.StartTime = CType(anchorDate.AddDays(item.AnchorOffset), Date)
          Case AnchorOffsetPeriod.Months
            newActivity.StartTime = CType(anchorDate.AddMonths(item.AnchorOffset), Date)
          Case AnchorOffsetPeriod.Weeks
            newActivity.StartTime = CType(anchorDate.AddDays(item.AnchorOffset * 7), Date)
        End Select

        ' IsDayWorkable checks the user's workweek preferences and, for a non-working day, returns
        ' in j the days to the next working day. With a Monday to Friday week, a Saturday start
        ' gets j = 2 and moves to Monday at the same time. anchorDate is ByVal, so only this
        ' method's copy is moved.
        If item.IsNoWeekends = True Then
          Dim j As Integer
          If Not Calendar.IsDayWorkable(newActivity.StartTime.DayOfWeek, j) Then
            newActivity.StartTime = newActivity.StartTime.AddDays(j)
            anchorDate = newActivity.StartTime
          End If
        End If

        newActivity.Type = item.Type
        ' The end is computed after the weekend shift, so the activity keeps its Duration in
        ' minutes.
        newActivity.EndTime = newActivity.StartTime.AddMinutes(item.Duration)
        newActivity.Regarding = item.Regarding
        newActivity.Priority = item.Priority
        newActivity.BannerColor = item.BannerColor
        newActivity.IsAlarmed = item.IsAlarmed
        newActivity.IsTimeless = item.IsTimeless
        newActivity.LeadMinutes = item.LeadMinutes

        ' Every activity gets the full contact list, so with three contacts each series item is
        ' shared by all three.
        For Each tmpContact As Act.Framework.Contacts.Contact In contactList
          newActivity.ActivityContacts.Add(tmpContact)
        Next

        ' Companies, groups and opportunities are optional. Nothing and an empty list are treated
        ' alike, and the activity is left unlinked.
        If Not companyList Is Nothing Then
          If companyList.Count > 0 Then
            newActivity.SetCompanies(companyList)
          End If
        End If

        If Not groupList Is Nothing Then
          If groupList.Count > 0 Then
            newActivity.SetGroups(groupList)
          End If
        End If

        If Not opportunityList Is Nothing Then
          If opportunityList.Count > 0 Then
            newActivity.SetOpportunities(opportunityList)
          End If
        End If

        newActivity.ActivitySeriesAppliedId = GUIDSerie

        ' Each activity is saved on its own. If one Update throws, the activities saved before it
        ' and the applied-series row stay in the database.
        newActivity.Update()

        ListeAct.Add(newActivity)

      Next
    End If
    Return ListeAct
  End Function


  ''' <summary>
  ''' Overload without a user. It is otherwise identical to the one above, but the grantor lookup
  ''' uses the current ACT! user's ID.
  ''' </summary>
  Public Shared Function Schedule(ByVal activitySeries As Act.Framework.ActivitySeries.ActivitySeries, _
                                  ByVal anchorDate As Date, _
                                  ByVal contactList As Act.Framework.Contacts.ContactList, _
                                  ByVal companyList As Act.Framework.Companies.CompanyList, _
                                  ByVal groupList As Act.Framework.Groups.GroupList, _
                                  ByVal opportunityList As OpportunityList) As List(Of Act.Framework.Activities.ActivityTemplate)

    Dim ListeAct As New List(Of Act.Framework.Activities.ActivityTemplate)

    If contactList Is Nothing OrElse contactList.Count = 0 Then
      Throw New Exception("Cannot create an activity series without associated contacts.")
    End If

    Dim GUIDSerie As Guid = System.Guid.NewGuid()
    Dim cmdInsertActSerie As New SqlCommand
    Dim ACTConnection As New DirectAccess.ACTConnection
    cmdInsertActSerie.Connection = ACTConnection.StartSession(Act.UI.ActApplication.Instance)
    cmdInsertActSerie.CommandText = "INSERT INTO [dbo].[TBL_ACTIVITYSERIESAPPLIED] ([ACTIVITYSERIESAPPLIEDID],[NAME],[ACTIVITYSERIESID],[CREATEUSERID],[CREATEDATE]) VALUES (@id,@name,@seriesId,@userId,@createDate) "
    cmdInsertActSerie.Parameters.AddWithValue("@id", GUIDSerie.ToString())
    cmdInsertActSerie.Parameters.AddWithValue("@name", If(activitySeries.Name, String.Empty))
    cmdInsertActSerie.Parameters.AddWithValue("@seriesId", activitySeries.Key.ToString)
    cmdInsertActSerie.Parameters.AddWithValue("@userId", Act.UI.ActApplication.Instance.ActFramework.CurrentUser.ID.ToString())
    cmdInsertActSerie.Parameters.AddWithValue("@createDate", Now.ToUniversalTime())
    Try
      cmdInsertActSerie.ExecuteNonQuery()
    Catch err As Exception
      GUIDSerie = Guid.Empty
    Finally
      If Not ACTConnection Is Nothing Then ACTConnection.CloseConexion()
    End Try

    If GUIDSerie <> Guid.Empty Then
      For Each item As ActivitySeriesItem In activitySeries.Items
        Dim newActivity As Act.Framework.Activities.ActivityTemplate = Act.UI.ActApplication.Instance.ActFramework.Activities.CreateActivity

        If item.Organizer Is Nothing Then
          Dim calendarDelegateGrantor As Act.Framework.CalendarDelegates.CalendarDelegateGrantor = Nothing

          Try
            ' The current user stands in for the explicit user of the other overload. A lookup
            ' failure still just leaves the organizer unset.
            calendarDelegateGrantor = Act.UI.ActApplication.Instance.ActFramework.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(Act.UI.ActApplication.Instance.ActFramework.CurrentUser.ID)
          Catch ex As Exception

          End Try

          If Not calendarDelegateGrantor Is Nothing Then
            newActivity.Organizer = calendarDelegateGrantor
          End If

        Else
          newActivity.Organizer = item.Organizer
        End If


        Select Case item.AnchorOffsetPeriod
          Case AnchorOffsetPeriod.Days
            newActivity.StartTime = CType(anchorDate.AddDays(item.AnchorOffset), Date)
          Case AnchorOffsetPeriod.Months
            newActivity.StartTime = CType(anchorDate.AddMonths(item.AnchorOffset), Date)
          Case AnchorOffsetPeriod.Weeks
            newActivity.StartTime = CType(anchorDate.AddDays(item.AnchorOffset * 7), Date)
        End Select

        If item.IsNoWeekends = True Then
          Dim j As Integer
          If Not Calendar.IsDayWorkable(newActivity.StartTime.DayOfWeek, j) Then
            newActivity.StartTime = newActivity.StartTime.AddDays(j)
            ' As above, later items are offset from this shifted start rather than from the date
            ' the caller passed.
            anchorDate = newActivity.StartTime
          End If
        End If

        newActivity.Type = item.Type
        newActivity.EndTime = newActivity.StartTime.AddMinutes(item.Duration)
        newActivity.Regarding = item.Regarding
        newActivity.Priority = item.Priority
        newActivity.BannerColor = item.BannerColor
        newActivity.IsAlarmed = item.IsAlarmed
        newActivity.IsTimeless = item.IsTimeless
        newActivity.LeadMinutes = item.LeadMinutes

        For Each tmpContact As Act.Framework.Contacts.Contact In contactList
          newActivity.ActivityContacts.Add(tmpContact)
        Next

        If Not companyList Is Nothing Then
          If companyList.Count > 0 Then
            newActivity.SetCompanies(companyList)
          End If
        End If

        If Not groupList Is Nothing Then
          If groupList.Count > 0 Then
            newActivity.SetGroups(groupList)
          End If
        End If

        If Not opportunityList Is Nothing Then
          If opportunityList.Count > 0 Then
            newActivity.SetOpportunities(opportunityList)
          End If
        End If

        newActivity.ActivitySeriesAppliedId = GUIDSerie

        newActivity.Update()

        ListeAct.Add(newActivity)

      Next
    End If
    Return ListeAct
  End Function

End Class
End Namespace
