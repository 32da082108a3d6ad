' Runs the follow-up work after a web form result has been imported into an Act record: opt-in and
' double opt-in histories, a history of the import type, and an activity or activity series. Treat
' calls the helpers in a fixed order. The opt-in histories are written before the optional
' confirmation prompt, so answering No skips only the import history and the activity. Each
' history helper links the new history to the record by its entity type and reports a failed save
' in a message box, while CreateActivity returns False with a message that Treat shows. The user
' an activity is scheduled for is cached in Plugin.ActivityScheduledForUser on first use and
' reused while it stays set.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Opportunities
Imports Act.Framework.Activities
Imports Act.Framework.Users
Imports Act.Framework.Histories
Imports Act.Framework.Groups
Imports Act.Framework.ActivitySeries
Imports Act.Framework.CalendarDelegates

Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebForms.AutoForms

Module PostImportTreatment

  ''' <summary> If necessary, we insert, convert or update records here </summary>
  Public Sub Treat(newRecord As Object, parentRecords As Object, afr As FormResult, currentForm As AutoForm, vfis As ValidatedImportSettings, ats As Fenmelix.AutomaticWebForms.AutoForms.ActivityTemplateScheme, ByRef displayActivityErrorMessage As Boolean, promptForConfirmation As Boolean)

    ' Creating an optin history ?
    If vfis.HistoryTypeOptin IsNot Nothing = True Then
      ' Written whenever an opt-in history type is configured, before any prompt, so the user
      ' cannot decline it.
      CreateOptinHistoryType(newRecord, afr, currentForm, vfis)
    End If

    ' Double Opt-In ?
    If currentForm.DoubleOptinSettings IsNot Nothing = True Then
      ' With an opt-in type configured, the double opt-in history reuses that type; otherwise the
      ' history type ID stored in the form's double opt-in settings is looked up, and nothing is
      ' written when that ID is empty.
      If vfis.HistoryTypeOptin IsNot Nothing Then
        CreateDoubleOptinHistoryType(newRecord, afr, currentForm, vfis)
      Else
        If currentForm.DoubleOptinSettings.Data IsNot Nothing Then
          If currentForm.DoubleOptinSettings.Data.HistoryTypeID <> "" Then
            CreateDoubleOptinHistoryTypeOld(newRecord, afr, currentForm)
          End If
        End If
      End If
    End If

    ' Confirmation
    If promptForConfirmation = True Then

      ' ActionText builds the prompt wording. It starts as Nothing, and in Visual Basic Nothing
      ' compares equal to an empty string, which the checks below rely on.
      Dim ActionText As String = Nothing

      If vfis.HistoryType IsNot Nothing Then ActionText = "a history record"
      ' Accounts whose service type is "T" never get an activity, so the prompt must not mention
      ' one; the same test guards creation below.
      If Plugin.CustomerUser.ServiceType <> "T" Then
        If ats IsNot Nothing Then
          If ats.ActivityTemplates IsNot Nothing Then
            If ats.ActivityTemplates.Count > 0 Then
              ' Example: with a history type the text becomes "a history record and an activity";
              ' without one the IIf adds no separator and the text is just "an activity".
              ActionText &= String.Format("{0}an activity", IIf(ActionText <> String.Empty, " and ", ""))
            End If
          End If
        End If
      End If
      ' When neither a history nor an activity would be created, ActionText is still Nothing and
      ' no question is asked.
      If ActionText <> String.Empty Then
        ' No is the default button. Answering No keeps the opt-in histories already written but
        ' creates neither the history nor the activity.
        If MessageBox.Show(String.Format("Do you want to create {0} for the updated record as defined in your Import Settings?", ActionText), Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
      End If

    End If

    ' Creation of History
    If vfis.HistoryType IsNot Nothing = True Then
      ' A failed save is shown by CreateHistory itself and does not stop the activity step.
      CreateHistory(newRecord, parentRecords, afr, currentForm, vfis)
    End If

    ' Creation de l'activité particulière
    If Plugin.CustomerUser.ServiceType <> "T" Then
      If ats IsNot Nothing Then
        If ats.ActivityTemplates IsNot Nothing Then
          If ats.ActivityTemplates.Count > 0 Then
            Dim ErrMessage As String = Nothing
            ' Only the first template in the scheme is used, even when the list holds several.
            If CreateActivity(newRecord, parentRecords, ats.ActivityTemplates(0), ErrMessage) = False Then
              ' The ByRef flag is set after the first error box, so a caller passing the same
              ' variable for several records sees at most one box; later failures stay silent.
              If displayActivityErrorMessage = False Then
                MessageBox.Show(String.Format("Unable to create the activity after import.{0}Cause: {1}", vbNewLine, ErrMessage), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                displayActivityErrorMessage = True
              End If
            End If
          End If
        End If
      End If
    End If

  End Sub

  ''' <summary>
  ''' Creates a scheduled activity series or a single activity for the imported contact, or for the
  ''' parent contacts when the record is not a contact. On failure it returns False and puts the
  ''' cause in ErrMessage. cListParentRecords is used late-bound (count, Item, enumeration) and must
  ''' behave like a ContactList.
  ''' </summary>
  Private Function CreateActivity(record As Object, cListParentRecords As Object, at As Fenmelix.AutomaticWebForms.AutoForms.ActivityTemplate, ByRef ErrMessage As String) As Boolean

    ' An activity needs contacts: either the record itself is a contact or the first parent record
    ' is. Otherwise it returns False without setting ErrMessage, so Treat shows an empty cause.
    If TypeOf record Is Act.Framework.Contacts.Contact = False Then
      If cListParentRecords Is Nothing = True OrElse cListParentRecords.count = 0 OrElse (TypeOf cListParentRecords.Item(0) Is Act.Framework.Contacts.Contact = False) Then
        Return False
      End If
    End If

    Dim Result As Boolean
    Dim RecordManagerId As Guid

    ' identification de l'utilisateur d'agenda par défaut (le record manager du premier contact créé)
    If Plugin.ActivityScheduledForUser Is Nothing = True Then

      ' An empty GUID in the template sends the activity to the contact's record manager; any
      ' other value names the user directly and must parse as a GUID.
      If at.SchedForID = Guid.Empty.ToString Then

        Dim UserCandidate As Act.Framework.Users.User = Nothing

        ' The guard above ensures that, when the record is not a contact, the parent list is
        ' non-empty and starts with a contact, so casting its first item holds.
        If TypeOf record Is Act.Framework.Contacts.Contact Then
          RecordManagerId = DirectCast(record, Act.Framework.Contacts.Contact).RecordManagerID
        Else
          If cListParentRecords IsNot Nothing Then
            If cListParentRecords.Count > 0 Then
              RecordManagerId = DirectCast(cListParentRecords.Item(0), Act.Framework.Contacts.Contact).RecordManagerID
            End If
          End If
        End If

        ' GetUser can fail for a user that no longer exists; the exception is swallowed and the
        ' current user takes over.
        Try
          UserCandidate = Plugin.ACTAPPL.ActFramework.Users.GetUser(RecordManagerId)
        Catch ex As Exception
          ' User not found (possibly deleted) - using the current user instead
        End Try

        If UserCandidate IsNot Nothing Then
          Plugin.ActivityScheduledForUser = UserCandidate
        Else
          Plugin.ActivityScheduledForUser = Plugin.ACTAPPL.ActFramework.CurrentUser
        End If

      Else
        Plugin.ActivityScheduledForUser = Plugin.ACTAPPL.ActFramework.Users.GetUser(New Guid(at.SchedForID))
      End If

    End If

    ' A non-empty series ID schedules every item of an activity series template; otherwise one
    ' activity is built from the template fields.
    If at.ActivitySeriesID <> String.Empty Then

      Dim ActivitySerieToSchedule As Act.Framework.ActivitySeries.ActivitySeries = Nothing

      Dim selections As Act.Framework.ActivitySeries.ActivitySeriesList = Plugin.ACTAPPL.ActFramework.ActivitySeries.GetActivitySeriesTemplates()

      For Each ActivitySerie As Act.Framework.ActivitySeries.ActivitySeries In selections
        If ActivitySerie.Key.ToString = at.ActivitySeriesID Then
          ActivitySerieToSchedule = ActivitySerie
          Exit For
        End If
      Next

      If ActivitySerieToSchedule IsNot Nothing Then

        Dim cList As Act.Framework.Contacts.ContactList = Nothing

        ' The contacts receiving the series are the record alone, or the whole parent list when
        ' its first item is a contact.
        If TypeOf record Is Act.Framework.Contacts.Contact Then
          cList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(record)
        Else
          If cListParentRecords IsNot Nothing AndAlso cListParentRecords.count > 0 AndAlso TypeOf cListParentRecords.Item(0) Is Act.Framework.Contacts.Contact Then cList = cListParentRecords
        End If

        ' The series starts DaysAfter days from today at midnight, and the template time is added
        ' only when DaysAfter is positive. Example: DaysAfter 2 and Time 14:30 give today plus two
        ' days at 14:30, while DaysAfter 0 gives today at 00:00.
        Dim StartDate As Date = DateAdd(DateInterval.Day, at.DaysAfter, Date.Now.Date)
        If at.DaysAfter > 0 Then
          StartDate = StartDate.AddHours(at.Time.Hour) : StartDate = StartDate.AddMinutes(at.Time.Minute)
        End If

        Dim newActivities As List(Of Act.Framework.Activities.ActivityTemplate) = Nothing

        Try
          ' An exception keeps its message in ErrMessage and leaves newActivities as Nothing,
          ' which is reported below as zero created.
          newActivities = ActivitySeriesManager.Schedule(ActivitySerieToSchedule, StartDate, Plugin.ActivityScheduledForUser, cList)
        Catch ex As Exception
          ErrMessage = ex.Message
        End Try

        ' Success requires one scheduled activity per item in the series; a partial schedule
        ' counts as failure.
        If newActivities IsNot Nothing AndAlso newActivities.Count = ActivitySerieToSchedule.Items.Count Then
          Result = True
        Else
          Dim ActivitiesCreated As Integer = 0
          If newActivities IsNot Nothing Then ActivitiesCreated = newActivities.Count
          Result = False
          ' Example: 2 of 3 scheduled gives "2 activities created out of 3 in the series", while 1
          ' or 0 use "activity". Any exception message is appended after a colon; a Nothing
          ' ErrMessage compares equal to the empty string, so nothing is appended.
          ErrMessage = String.Format("{0} activit{1} created out of {2} in the series", ActivitiesCreated, IIf(ActivitiesCreated > 1, "ies", "y"), ActivitySerieToSchedule.Items.Count) & IIf(ErrMessage <> String.Empty, ": " & ErrMessage, "")
        End If

      Else
        Result = False
        ErrMessage = "Unable to find the activity series to create."
      End If

    Else

      ' Activité normale
      Dim ad As CalendarDelegateGrantor = Nothing
      ' The activity's organizer must be the calendar delegate grantor for the scheduled user.
      ' Without that grant, or with no cached user, nothing is created.
      If Plugin.ActivityScheduledForUser IsNot Nothing Then
        ad = Plugin.ACTAPPL.ActFramework.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(Plugin.ActivityScheduledForUser.ID)
      End If

      If ad Is Nothing Then
        ErrMessage = "Access to the user specified in the Import Activity Template not granted."
        Return False
      End If

      Try
        ' Everything from creation to Update runs inside one Try, so any framework exception
        ' becomes a False result with its message.
        Dim activity As Act.Framework.Activities.ActivityTemplate = Plugin.ACTAPPL.ActFramework.Activities.CreateActivity()
        activity.Organizer = ad
        activity.Type = Plugin.ACTAPPL.ActFramework.Activities.GetActivityType(at.ActivityTypeID)
        activity.Priority = Plugin.ACTAPPL.ActFramework.Activities.GetActivityPriority(at.PriorityID)
        activity.Regarding = at.Regarding

        ' Every parent record is cast to Contact in the loop, so a non-contact after the first
        ' item throws and is caught below as a failure.
        If TypeOf record Is Act.Framework.Contacts.Contact Then
          activity.ActivityContacts.Add(record)
        Else
          If cListParentRecords IsNot Nothing AndAlso cListParentRecords.count > 0 AndAlso TypeOf cListParentRecords.Item(0) Is Act.Framework.Contacts.Contact Then
            For Each itm As Act.Framework.Contacts.Contact In cListParentRecords
              activity.ActivityContacts.Add(itm)
            Next
          End If
        End If

        activity.IsTimeless = at.isTimeless

        If at.isTimeless = False Then

          ' The timed start is today plus DaysAfter days at the template time, applied even when
          ' DaysAfter is 0, and the end is Duration minutes later. Example: DaysAfter 1, Time
          ' 09:15 and Duration 30 give tomorrow 09:15 to 09:45.
          activity.StartTime = DateAdd(DateInterval.Day, at.DaysAfter, Date.Now.Date)
          activity.StartTime = activity.StartTime.AddHours(at.Time.Hour) : activity.StartTime = activity.StartTime.AddMinutes(at.Time.Minute)
          activity.EndTime = activity.StartTime.AddMinutes(at.Duration)

          ' On vérifie que nous avons compris comment l'utilisateur veut construire l'activité.
          ' Les lead minutes représentent le nombre de minutes avant lequel "l'activité devrait être lancée", alors que l'heure de début prévue
          ' représentent une date de début expresse (qui ne peut pas être les deux en même temps).
          ' Si nous avons en même temps une heure prévue de début et une date programmée, c'est que l'utilisateur veut utiliser l'un ou l'autre.
          ' Si c'est une heure de début prévue que nous devons utiliser, nous allons vérifier que l'heure de début prévue et calculée à partir
          ' des lead minutes sont logiques l'une par rapport à l'autre.
          If at.LeadMinutes > -1 Then
            ' A LeadMinutes of -1 means no alarm. The requested lead is kept only if the alarm
            ' would go off more than two minutes from now.
            If activity.StartTime.AddMinutes(at.LeadMinutes * -1) > Now.AddMinutes(2) Then
              activity.LeadMinutes = at.LeadMinutes
              activity.IsAlarmed = True
            Else
              ' Otherwise the alarm is moved to a safe moment: now plus the minutes returned by
              ' Various.MinutesToAddToGetToSafeNext5minuteIncrement.
              Dim MinutesToAddToGetToSafeNext5minuteIncrement As Integer = Various.MinutesToAddToGetToSafeNext5minuteIncrement()
              Dim safeNext5MinutesTimestamp As Date = Now.AddMinutes(MinutesToAddToGetToSafeNext5minuteIncrement)
              ' If the activity itself would start before that moment, it is moved there, its end
              ' is recomputed from Duration, and the alarm fires at the start.
              If activity.StartTime < Now.AddMinutes(MinutesToAddToGetToSafeNext5minuteIncrement) Then
                activity.StartTime = safeNext5MinutesTimestamp
                activity.EndTime = activity.StartTime.AddMinutes(at.Duration)
                activity.LeadMinutes = 0
                activity.IsAlarmed = True
              Else
                ' Otherwise the lead becomes the minutes from the safe moment to the start, plus
                ' one. Example: now 10:02, offset 8 so the safe moment is 10:10, start 10:30 with
                ' a requested lead of 60; the 09:30 alarm is already past, so the lead becomes 20
                ' + 1 = 21.
                activity.LeadMinutes = DateDiff(DateInterval.Minute, safeNext5MinutesTimestamp, activity.StartTime) + 1
                activity.IsAlarmed = True
              End If
            End If
          End If

        Else
          ' A timeless activity keeps the date at midnight; Duration still sets the end.
          activity.StartTime = DateAdd(DateInterval.Day, at.DaysAfter, Date.Now.Date)
          activity.EndTime = activity.StartTime.AddMinutes(at.Duration)
        End If

        ' Color à définir dans le trigger
        activity.BannerColor = Color.FromArgb(at.Color)

        activity.Update()
        Result = True

      Catch ex As Exception
        Result = False
        ErrMessage = ex.Message
      End Try

    End If

    Return Result

  End Function

  ''' <summary> Insertion d'un historique </summary>
  Private Sub CreateHistory(record As Object, cListParentRecords As Object, result As FormResult, currentForm As AutoForm, curImportSettings As ValidatedImportSettings)

    ' Links the history to the imported record by its entity type. When the record is none of the
    ' four types, the parent list is used, chosen by the type of its first item; if neither fits,
    ' no record list is set.
    Dim History As Act.Framework.Histories.History = Plugin.ACTAPPL.ActFramework.Histories.CreateHistory()

    History.HistoryType = curImportSettings.HistoryType
    ' The literal token [Name] in the configured regarding text is replaced by the form name, e.g.
    ' "Web form [Name]" becomes "Web form Newsletter".
    History.Regarding = curImportSettings.RegardingSyntax.Replace("[Name]", currentForm.Name)

    If TypeOf record Is Act.Framework.Contacts.Contact Then
      History.ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(record)
    ElseIf TypeOf record Is Act.Framework.Companies.Company Then
      History.CompanyList = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(record)
    ElseIf TypeOf record Is Act.Framework.Groups.Group Then
      History.GroupList = Plugin.ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(record)
    ElseIf TypeOf record Is Act.Framework.Opportunities.Opportunity Then
      History.OpportunityList = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(record)
    Else
      If cListParentRecords IsNot Nothing AndAlso cListParentRecords.count > 0 Then
        If TypeOf cListParentRecords.Item(0) Is Act.Framework.Contacts.Contact Then
          History.ContactList = cListParentRecords
        ElseIf TypeOf cListParentRecords.Item(0) Is Act.Framework.Companies.Company Then
          History.CompanyList = cListParentRecords
        ElseIf TypeOf cListParentRecords.Item(0) Is Act.Framework.Groups.Group Then
          History.GroupList = cListParentRecords
        ElseIf TypeOf cListParentRecords.Item(0) Is Act.Framework.Opportunities.Opportunity Then
          History.OpportunityList = cListParentRecords
        End If
      End If
    End If

    ' Start and end are both the submission time, CreateDate converted to local time, giving a
    ' zero-length entry.
    History.StartTime = result.CreateDate.ToLocalTime
    History.EndTime = result.CreateDate.ToLocalTime

    ' The history is credited to the current user, not to the record manager.
    History.CreateUserID = Plugin.ACTAPPL.ActFramework.CurrentUser.ID

    Try
      ' A failed save is only reported; Treat continues with the activity.
      History.Update()
    Catch ex As Exception
      MessageBox.Show(String.Format("Unable to save the history after import.{0}Cause: {1}", vbNewLine, ex.Message), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Sub

  ''' <summary>
  ''' Writes the opt-in proof history with the opt-in history type. Unlike CreateHistory, it links
  ''' only the record itself and never falls back to parent records.
  ''' </summary>
  Private Sub CreateOptinHistoryType(record As Object, result As FormResult, currentForm As AutoForm, curImportSettings As ValidatedImportSettings)

    Dim History As Act.Framework.Histories.History = Plugin.ACTAPPL.ActFramework.Histories.CreateHistory()

    History.HistoryType = curImportSettings.HistoryTypeOptin

    If TypeOf record Is Act.Framework.Contacts.Contact Then
      History.ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(record)
    ElseIf TypeOf record Is Act.Framework.Companies.Company Then
      History.CompanyList = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(record)
    ElseIf TypeOf record Is Act.Framework.Groups.Group Then
      History.GroupList = Plugin.ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(record)
    ElseIf TypeOf record Is Act.Framework.Opportunities.Opportunity Then
      History.OpportunityList = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(record)
    End If

    History.StartTime = result.CreateDate.ToLocalTime
    History.EndTime = result.CreateDate.ToLocalTime

    History.CreateUserID = Plugin.ACTAPPL.ActFramework.CurrentUser.ID
    History.Regarding = String.Format("'{0}' Form Opt-In Details", currentForm.Name)
    ' Details holds the submitter's IP and CreateDate in the short "g" pattern of the current
    ' culture, printed unconverted while StartTime above is converted to local time.
    History.Details = String.Format("Opt-In - IP Address: {1}{0}Opt-In - UTC Time: {2}", vbCrLf, result.IP, result.CreateDate.ToString("g"))
    Try
      History.Update()
    Catch ex As Exception
      MessageBox.Show(String.Format("Unable to save the opt-in history.{0}Cause: {1}", vbNewLine, ex.Message), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Sub

  ''' <summary>
  ''' Writes the double opt-in proof with the same opt-in history type, listing the IP address and
  ''' time of both the first and second opt-in from DoubleOptInDetails.
  ''' </summary>
  Private Sub CreateDoubleOptinHistoryType(record As Object, result As FormResult, currentForm As AutoForm, curImportSettings As ValidatedImportSettings)

    Dim History As Act.Framework.Histories.History = Plugin.ACTAPPL.ActFramework.Histories.CreateHistory()

    History.HistoryType = curImportSettings.HistoryTypeOptin

    If TypeOf record Is Act.Framework.Contacts.Contact Then
      History.ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(record)
    ElseIf TypeOf record Is Act.Framework.Companies.Company Then
      History.CompanyList = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(record)
    ElseIf TypeOf record Is Act.Framework.Groups.Group Then
      History.GroupList = Plugin.ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(record)
    ElseIf TypeOf record Is Act.Framework.Opportunities.Opportunity Then
      History.OpportunityList = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(record)
    End If

    History.StartTime = result.CreateDate.ToLocalTime
    History.EndTime = result.CreateDate.ToLocalTime

    History.CreateUserID = Plugin.ACTAPPL.ActFramework.CurrentUser.ID
    History.Regarding = "Double Opt-In Details"
    History.Details = String.Format("First Opt-In - IP Address: {1}{0}First Opt-In - UTC Time:{2}{0}Second Opt-In - IP Address: {3}{0}Second Opt-In - UTC Time: {4}", vbCrLf, result.DoubleOptInDetails.IP1, result.DoubleOptInDetails.Date1.ToString("g"), result.DoubleOptInDetails.IP2, result.DoubleOptInDetails.Date2.ToString("g"))
    Try
      History.Update()
    Catch ex As Exception
      MessageBox.Show(String.Format("Unable to save the double opt-in history.{0}Cause: {1}", vbNewLine, ex.Message), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Sub

  ''' <summary>
  ''' Used when the form's double opt-in settings carry their own history type ID. The type is found
  ''' by scanning all history types for a GUID string equal to that ID; when none matches, no
  ''' history is written and no message is shown.
  ''' </summary>
  Private Sub CreateDoubleOptinHistoryTypeOld(record As Object, result As FormResult, currentForm As AutoForm)

    ' Identification du "History Type"
    Dim ht As HistoryType = Nothing
    For Each itm As HistoryType In Plugin.ACTAPPL.ActFramework.Histories.GetHistoryTypes
      If itm.HistoryTypeGuid.ToString = currentForm.DoubleOptinSettings.Data.HistoryTypeID Then
        ht = itm
        Exit For
      End If
    Next

    If ht IsNot Nothing Then
      Dim History As Act.Framework.Histories.History = Plugin.ACTAPPL.ActFramework.Histories.CreateHistory()

      History.HistoryType = ht

      If TypeOf record Is Act.Framework.Contacts.Contact Then
        History.ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(record)
      ElseIf TypeOf record Is Act.Framework.Companies.Company Then
        History.CompanyList = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(record)
      ElseIf TypeOf record Is Act.Framework.Groups.Group Then
        History.GroupList = Plugin.ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(record)
      ElseIf TypeOf record Is Act.Framework.Opportunities.Opportunity Then
        History.OpportunityList = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(record)
      End If

      History.StartTime = result.CreateDate.ToLocalTime
      History.EndTime = result.CreateDate.ToLocalTime

      History.CreateUserID = Plugin.ACTAPPL.ActFramework.CurrentUser.ID
      History.Regarding = "Double Opt-In Details"
      History.Details = String.Format("First Opt-In - IP Address: {1}{0}First Opt-In - UTC Time:{2}{0}Second Opt-In - IP Address: {3}{0}Second Opt-In - UTC Time: {4}", vbCrLf, result.DoubleOptInDetails.IP1, result.DoubleOptInDetails.Date1.ToString("g"), result.DoubleOptInDetails.IP2, result.DoubleOptInDetails.Date2.ToString("g"))
      Try
        History.Update()
      Catch ex As Exception
        MessageBox.Show(String.Format("Unable to save the double opt-in history.{0}Cause: {1}", vbNewLine, ex.Message), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try
    End If

  End Sub

End Module
