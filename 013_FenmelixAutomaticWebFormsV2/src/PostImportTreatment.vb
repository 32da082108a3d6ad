Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities
Imports Act.Framework.Histories
Imports Act.Framework.Users
Imports Act.Framework.ActivitySeries
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Fenmelix.ACTExpo

''' <summary>
''' Writes the histories and activities that follow one imported web form submission.
''' </summary>
Module PostImportTreatment

    ''' <summary>
    ''' The order is: opt-in, double opt-in and consent histories, then the optional confirmation,
    ''' then the general history, then the activity.
    ''' </summary>
    Public Sub Treat(newRecord As Object, parentRecords As Object, secondaryRecords As List(Of Object), afr As FormResult, currentForm As AutoFormV2, vfis As ValidatedImportSettings,
                     ats As ActivityTemplateScheme, ByRef displayActivityErrorMessage As Boolean, promptForConfirmation As Boolean)

        'Create Optin History Item if necessary
        If vfis.HistoryTypeOptin IsNot Nothing Then
            CreateOptinHistoryType(newRecord, afr, currentForm, vfis)
        End If

        'Create Double Optin History Item (Current or Old) if necessary
        If currentForm.DoubleOptinSettings IsNot Nothing Then
            If vfis.HistoryTypeOptin IsNot Nothing Then
                CreateDoubleOptinHistoryType(newRecord, afr, currentForm, vfis)
            Else
                'We may be still using the old way of storing history type
                If currentForm.DoubleOptinSettings.Data IsNot Nothing Then
                    ' This is the fallback when no opt-in type is validated. The history type then
                    ' comes from the form's own double opt-in settings.
                    If currentForm.DoubleOptinSettings.Data.HistoryTypeID <> String.Empty Then
                        CreateDoubleOptinHistoryTypeOld(newRecord, afr, currentForm)
                    End If
                End If
            End If
        End If

        'Create Consent Item if necessary
        If vfis.HistoryTypeConsents IsNot Nothing Then
            ' A consent history is written only when at least one of the three consent texts is
            ' non-empty.
            If currentForm.Data.ConsentText <> String.Empty OrElse currentForm.Data.ConsentText2 <> String.Empty OrElse currentForm.Data.ConsentText3 <> String.Empty Then
                CreateConsentHistoryType(newRecord, afr, currentForm, vfis)
            End If
        End If

        ' This runs after the opt-in, double opt-in and consent histories are saved. Those are
        ' kept even when the user answers No. Only the general history and the activity are
        ' skipped.
        If promptForConfirmation Then    'Record already exists
            Dim details As String = Nothing
            If vfis.HistoryType IsNot Nothing Then
                details = "a history record"
            End If
            ' Service type "T" never creates activities, and its prompt never mentions one.
            If Plugin.CustomerUser.ServiceType <> "T" Then
                If ats IsNot Nothing AndAlso ats.ActivityTemplates IsNot Nothing AndAlso ats.ActivityTemplates.Count > 0 Then
                    ' In VB string comparison Nothing equals String.Empty, so " and " is added
                    ' only when the history text is present. Both parts give "a history record and
                    ' an activity".
                    details += String.Format("{0}an activity", IIf(details <> String.Empty, " and ", ""))
                End If
            End If
            If details <> String.Empty Then
                ' The default button is No, so pressing Enter skips the creation.
                If MessageBox.Show(String.Format("Do you want to create {0} for the updated record as defined in your Import Settings?", details), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Exit Sub
                End If
            End If
        End If

        'Create History
        If vfis.HistoryType IsNot Nothing Then
            CreateHistory(newRecord, parentRecords, afr, currentForm, vfis)
        End If

        If Plugin.CustomerUser.ServiceType <> "T" Then
            If ats IsNot Nothing AndAlso ats.ActivityTemplates IsNot Nothing AndAlso ats.ActivityTemplates.Count > 0 Then
                Dim ErrMessage As String = Nothing
                ' Only the first template of the scheme is used. The ByRef flag is True once the
                ' error box has been shown, so it appears at most once across the records passed
                ' to Treat.
                If Not CreateActivity(newRecord, afr, parentRecords, secondaryRecords, ats.ActivityTemplates(0), ErrMessage) Then
                    If Not displayActivityErrorMessage Then
                        MessageBox.Show(String.Format("Unable to create the activity after import.{0}Cause: {1}", vbCrLf, ErrMessage), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        displayActivityErrorMessage = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False and sets ErrMessage on failure. The activity goes to a contact, either the
    ''' record itself, its contact parents, or an opportunity's contact.
    ''' </summary>
    Private Function CreateActivity(record As Object, afr As FormResult, cListParentRecords As Object, secondaryRecords As List(Of Object), at As ActivityTemplate, ByRef ErrMessage As String, Optional associatedWith As Object = Nothing) As Boolean

        '************************************************
        'Check if a contact is a parent of the new record
        '************************************************
        Dim NoContact As Boolean
        ' A contact is reachable when the record is a contact or the first parent record is one.
        ' Anything else fails, except the opportunity case below.
        If TypeOf record IsNot Contact Then
            If cListParentRecords Is Nothing Then
                NoContact = True
            ElseIf cListParentRecords.count = 0 OrElse TypeOf cListParentRecords(0) IsNot Contact Then
                NoContact = True
            End If
        End If
        If NoContact Then
            If TypeOf record Is Opportunity Then
                Dim o As Opportunity = CType(record, Opportunity)
                Dim cList As ContactList = o.GetContacts()
                ' secondaryRecords must not be Nothing on this path.
                If secondaryRecords.Count > 0 Then
                    If secondaryRecords(0) IsNot Nothing AndAlso TypeOf (secondaryRecords(0)) Is Contact Then
                        Dim oppList As OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(o)
                        Dim newSecRecord As New List(Of Object)
                        newSecRecord.Add(oppList)
                        ' The activity goes on the opportunity's first contact instead, and the
                        ' opportunity is linked to it through the secondary records. The
                        ' opportunity must have at least one contact here.
                        Return CreateActivity(cList(0), afr, cListParentRecords, newSecRecord, at, ErrMessage, o)
                    End If
                End If
            End If
            ErrMessage = "An activity can only be added to a contact."
            Return False
        End If
        '************************************************

        '****************************************
        'Get the Schedule For User for the Activity
        '****************************************
        If ActivityScheduledForUser Is Nothing Then
            If at.SchedForID = Guid.Empty.ToString Then
                '"User Importing"
                'Let's look for the user through the contact
                Dim GetUserForContact As User = Nothing
                Dim RecordMngrID As Guid
                If TypeOf record Is Contact Then                                                   'record is the contact
                    RecordMngrID = CType(record, Contact).RecordManagerID
                ElseIf cListParentRecords IsNot Nothing AndAlso cListParentRecords.count > 0 Then  'first record of cListParentRecors is the contact
                    RecordMngrID = CType(cListParentRecords(0), Contact).RecordManagerID
                End If
                ' Lookup errors are swallowed and lead to the current user below.
                Try
                    GetUserForContact = ACTAPPL.ActFramework.Users.GetUser(RecordMngrID)
                Catch ex As Exception
                End Try
                If GetUserForContact IsNot Nothing Then
                    ActivityScheduledForUser = GetUserForContact
                Else
                    'Contact Private: let's get the current user
                    ActivityScheduledForUser = ACTAPPL.ActFramework.CurrentUser
                End If
            Else
                ' New Guid throws on a malformed SchedForID. That exception is not caught here and
                ' leaves CreateActivity.
                ActivityScheduledForUser = ACTAPPL.ActFramework.Users.GetUser(New Guid(at.SchedForID))
            End If
        End If
        '**************************************

        '**************************************
        'Create an Activity Series if applicable
        '**************************************
        If at.ActivitySeriesID <> String.Empty Then
            Dim ActivitySeries As ActivitySeries = Nothing
            Dim AllActivitySeries As ActivitySeriesList = ACTAPPL.ActFramework.ActivitySeries.GetActivitySeriesTemplates
            For Each activitySE As ActivitySeries In AllActivitySeries
                ' Guid.ToString gives the lowercase hyphenated form, so the stored ID must be in
                ' that exact format to match.
                If activitySE.Key.ToString = at.ActivitySeriesID Then
                    ActivitySeries = activitySE
                    Exit For
                End If
            Next
            If ActivitySeries IsNot Nothing Then

                '****************************************
                'Get the List of Contacts to be associated with the Actvity Series
                '****************************************
                'Get the base Contact
                Dim ContactList As ContactList = Nothing
                If TypeOf record Is Contact Then                                                   'record is the contact
                    ContactList = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(record)
                ElseIf cListParentRecords IsNot Nothing AndAlso cListParentRecords.count > 0 Then  'first record of cListParentRecors is the contact
                    If TypeOf cListParentRecords(0) Is Contact Then
                        ' When the first parent is a contact, the parent records are expected to
                        ' be a ContactList as a whole.
                        ContactList = CType(cListParentRecords, ContactList)
                    End If
                End If

                '**************************************
                'Create the Activity Series
                '**************************************
                Dim at2 As Date = DateAdd(DateInterval.Day, at.DaysAfter, Date.Now.Date)
                ' With DaysAfter 0 the series starts at midnight today. Otherwise the template
                ' time is added. For example, DaysAfter 2 with Time 14:30 gives two days from
                ' today at 14:30.
                If at.DaysAfter > 0 Then
                    at2 = at2.AddHours(at.Time.Hour)
                    at2 = at2.AddMinutes(at.Time.Minute)
                End If
                Dim scheduledActivities As List(Of Act.Framework.Activities.ActivityTemplate) = Nothing
                ' A scheduling error shows up below as a partial or zero count, with its message.
                Try
                    scheduledActivities = ActivitySeriesManager.Schedule(ActivitySeries, at2, ActivityScheduledForUser, ContactList)
                Catch ex As Exception
                    ErrMessage = ex.Message
                End Try

                '**************************************
                'Return the result
                '**************************************
                If scheduledActivities IsNot Nothing AndAlso scheduledActivities.Count = ActivitySeries.Items.Count Then
                    Return True
                Else
                    Dim count As Integer = 0
                    If scheduledActivities IsNot Nothing Then
                        count = scheduledActivities.Count
                    End If
                    ' For example, "1 activity created out of 3 in the series". A count of 0 also
                    ' uses the singular.
                    ErrMessage = String.Format("{0} activit{1} created out of {2} in the series", count, IIf(count > 1, "ies", "y"), ActivitySeries.Items.Count) & IIf(ErrMessage <> String.Empty, ": " & ErrMessage, "")
                    Return False
                End If

            Else
                ErrMessage = "Unable to find the activity series to create."
                Return False
            End If
        End If

        '************************************************
        'Access to the specified activity owner
        '************************************************
        Dim cdg As Act.Framework.CalendarDelegates.CalendarDelegateGrantor = Nothing
        If ActivityScheduledForUser IsNot Nothing Then
            ' The grantor becomes the organizer. Without a delegation for the scheduled-for user,
            ' no single activity can be created.
            cdg = ACTAPPL.ActFramework.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(ActivityScheduledForUser.ID)
        End If
        If cdg Is Nothing Then
            ErrMessage = "Access to the user specified in the Import Activity Template not granted."
            Return False
        End If

        '**************************************
        'Create the activity
        '**************************************
        Try
            ' Any failure from here to Update is returned as the exception message.
            Dim a As Act.Framework.Activities.ActivityTemplate = ACTAPPL.ActFramework.Activities.CreateActivity()
            a.Organizer = cdg
            a.Type = ACTAPPL.ActFramework.Activities.GetActivityType(at.ActivityTypeID)
            a.Priority = ACTAPPL.ActFramework.Activities.GetActivityPriority(at.PriorityID)
            a.Regarding = ReplaceFieldsInBetweenBrackets(at.Regarding, afr)
            If TypeOf record Is Contact Then                                                   'record is the contact
                a.ActivityContacts.Add(record)
            ElseIf cListParentRecords IsNot Nothing AndAlso cListParentRecords.count > 0 Then  'first record of cListParentRecors is the contact
                If TypeOf cListParentRecords(0) Is Contact Then
                    For Each c As Contact In cListParentRecords
                        a.ActivityContacts.Add(c)
                    Next
                End If
            End If
            If secondaryRecords IsNot Nothing AndAlso secondaryRecords.Count > 0 Then
                If TypeOf secondaryRecords(0) Is OpportunityList Then
                    a.SetOpportunities(secondaryRecords(0))
                End If
            End If
            a.IsTimeless = at.isTimeless
            If Not at.isTimeless Then
                a.StartTime = DateAdd(DateInterval.Day, at.DaysAfter, Date.Now.Date)
                a.StartTime = a.StartTime.AddHours(at.Time.Hour)
                a.StartTime = a.StartTime.AddMinutes(at.Time.Minute)
                a.EndTime = a.StartTime.AddMinutes(at.Duration)
                ' A lead of -1 or lower means no alarm. IsAlarmed is then left untouched.
                If at.LeadMinutes > -1 Then
                    ' The alarm time is StartTime minus the lead. It has to be more than two
                    ' minutes ahead for the template lead to be kept. For example, a start at
                    ' 10:00 with a lead of 30 needs Now before 09:28.
                    If a.StartTime.AddMinutes(at.LeadMinutes * -1) > Now.AddMinutes(2) Then
                        ' We set the alarm at the date specified in the activity template (only if the date is not too close)
                        a.LeadMinutes = at.LeadMinutes
                        a.IsAlarmed = True
                    Else
                        'We want to bring up the activity before the date specified on the activity template. So we recalculate the lead time based on a new start time
                        'The new start time will vary depending on how long it takes to the end user to create the activity
                        'This addition will ensure to save some time on the processing time
                        Dim iMinutesInFuture As Integer = Various.MinutesToAddToGetToSafeNext5minuteIncrement()
                        ' iMinutesInFuture is computed once and reused, so the comparison below
                        ' and the new start time share one offset.
                        Dim newStartTime As Date = Now.AddMinutes(iMinutesInFuture)
                        ' The start is already too close, so it moves to newStartTime with the
                        ' same duration and an alarm at the start itself.
                        If a.StartTime < Now.AddMinutes(iMinutesInFuture) Then     'for the unlikely case that the user creates the activity really fast
                            a.StartTime = newStartTime
                            a.EndTime = a.StartTime.AddMinutes(at.Duration)
                            a.LeadMinutes = 0
                            a.IsAlarmed = True
                        Else
                            ' Keeps the computed start and sets the alarm one minute before
                            ' newStartTime. For example, newStartTime 10:05 and StartTime 10:20
                            ' give a lead of 16, so the alarm rings at 10:04.
                            a.LeadMinutes = CInt(DateDiff(DateInterval.Minute, newStartTime, a.StartTime) + 1)
                            a.IsAlarmed = True
                        End If
                    End If
                End If
            Else
                ' A timeless activity has no time of day and no alarm. Its duration still sets
                ' EndTime.
                a.StartTime = DateAdd(DateInterval.Day, at.DaysAfter, Date.Now.Date)     'For timeless, we only set the StartTime. No Lead Minutes.
                a.EndTime = a.StartTime.AddMinutes(at.Duration)
            End If
            ' at.Color is an ARGB integer.
            a.BannerColor = Color.FromArgb(at.Color)
            a.Update()

            Return True
        Catch ex As Exception
            ErrMessage = ex.Message
            Return False
        End Try
    End Function

    Private Sub CreateHistory(record As Object, cListParentRecords As Object, result As FormResult, currentForm As AutoFormV2, curImportSettings As ValidatedImportSettings)

        Dim h As History = ACTAPPL.ActFramework.Histories.CreateHistory()
        h.HistoryType = curImportSettings.HistoryType
        ' Only the literal token "[Name]" is replaced, by the form name.
        h.Regarding = curImportSettings.RegardingSyntax.Replace("[Name]", currentForm.Name)
        If TypeOf record Is Contact Then                                                     'record is the contact
            h.ContactList = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(record)
        ElseIf TypeOf record Is Company Then                                                 'record is the company
            h.CompanyList = ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(record)
        ElseIf TypeOf record Is Group Then                                                   'record is the group
            h.GroupList = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(record)
        ElseIf TypeOf record Is Opportunity Then                                             'record is the opportunity
            h.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(record)
        Else
            ' This is the fallback for other record types. The parent list is assigned as is, so
            ' its type must match the list property chosen from its first item.
            If cListParentRecords IsNot Nothing AndAlso cListParentRecords.count > 0 Then    'first record of cListParentRecors is the contact or company
                If TypeOf cListParentRecords(0) Is Contact Then
                    h.ContactList = cListParentRecords
                ElseIf TypeOf cListParentRecords(0) Is Company Then
                    h.CompanyList = cListParentRecords
                ElseIf TypeOf cListParentRecords(0) Is Group Then
                    h.GroupList = cListParentRecords
                ElseIf TypeOf cListParentRecords(0) Is Opportunity Then
                    h.OpportunityList = cListParentRecords
                End If
            End If
        End If
        ' CreateDate is treated as UTC. The Details text below shows it unconverted, labelled UTC.
        h.StartTime = result.CreateDate.ToLocalTime   'In Act!, the date of a History is in local time
        h.EndTime = result.CreateDate.ToLocalTime     'In Act!, the date of a History is in local time
        h.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
        ' {0} is the line break, so the IP is {1} and the time is {2}. "g" is the short date and
        ' time pattern of the current culture.
        h.Details = String.Format("IP Address: {1}{0}UTC Time: {2}", vbCrLf, result.IP, result.CreateDate.ToString("g"))
        Try
            h.Update()
        Catch ex As Exception
            MessageBox.Show(String.Format("Unable to save the history after import.{0}Cause: {1}", vbCrLf, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CreateOptinHistoryType(record As Object, result As FormResult, currentForm As AutoFormV2, curImportSettings As ValidatedImportSettings)

        Dim h As History = ACTAPPL.ActFramework.Histories.CreateHistory()
        h.HistoryType = curImportSettings.HistoryTypeOptin
        If TypeOf record Is Contact Then                                                     'record is the contact
            h.ContactList = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(record)
        ElseIf TypeOf record Is Company Then                                                 'record is the company
            h.CompanyList = ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(record)
        ElseIf TypeOf record Is Group Then                                                   'record is the group
            h.GroupList = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(record)
        ElseIf TypeOf record Is Opportunity Then                                             'record is the opportunity
            h.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(record)
        End If
        h.StartTime = result.CreateDate.ToLocalTime   'In Act!, the date of a History is in local time
        h.EndTime = result.CreateDate.ToLocalTime     'In Act!, the date of a History is in local time
        h.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
        h.Regarding = String.Format("'{0}' Form Opt-In Details", currentForm.Name)
        h.Details = String.Format("Opt-In - IP Address: {1}{0}Opt-In - UTC Time: {2}", vbCrLf, result.IP, result.CreateDate.ToString("g"))
        Try
            h.Update()
        Catch ex As Exception
            MessageBox.Show(String.Format("Unable to save the opt-in history.{0}Cause: {1}", vbCrLf, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CreateDoubleOptinHistoryType(record As Object, result As FormResult, currentForm As AutoFormV2, curImportSettings As ValidatedImportSettings)

        Dim h As History = ACTAPPL.ActFramework.Histories.CreateHistory()
        ' When no opt-in history type is set, the double opt-in is written only through the old
        ' path.
        h.HistoryType = curImportSettings.HistoryTypeOptin                           'We reuse the OptIn history type
        If TypeOf record Is Contact Then                                                     'record is the contact
            h.ContactList = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(record)
        ElseIf TypeOf record Is Company Then                                                 'record is the company
            h.CompanyList = ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(record)
        ElseIf TypeOf record Is Group Then                                                   'record is the group
            h.GroupList = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(record)
        ElseIf TypeOf record Is Opportunity Then                                             'record is the opportunity
            h.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(record)
        End If
        h.StartTime = result.CreateDate.ToLocalTime                  'In Act!, the date of a History is in local time
        h.EndTime = result.CreateDate.ToLocalTime                    'In Act!, the date of a History is in local time
        h.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
        h.Regarding = "Double Opt-In Details"
        h.Details = String.Format("First Opt-In - IP Address: {1}{0}First Opt-In - UTC Time: {2}{0}Second Opt-In - IP Address: {3}{0}Second Opt-In - UTC Time: {4}",
                                  vbCrLf, result.DoubleOptInDetails.IP1, result.DoubleOptInDetails.Date1.ToString("g"), result.DoubleOptInDetails.IP2, result.DoubleOptInDetails.Date2.ToString("g"))
        Try
            h.Update()
        Catch ex As Exception
            MessageBox.Show(String.Format("Unable to save the double opt-in history.{0}Cause: {1}", vbCrLf, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CreateConsentHistoryType(record As Object, result As FormResult, currentForm As AutoFormV2, curImportSettings As ValidatedImportSettings)

        Dim h As History = ACTAPPL.ActFramework.Histories.CreateHistory()
        h.HistoryType = curImportSettings.HistoryTypeConsents
        If TypeOf record Is Contact Then                                                     'record is the contact
            h.ContactList = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(record)
        ElseIf TypeOf record Is Company Then                                                 'record is the company
            h.CompanyList = ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(record)
        ElseIf TypeOf record Is Group Then                                                   'record is the group
            h.GroupList = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(record)
        ElseIf TypeOf record Is Opportunity Then                                             'record is the opportunity
            h.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(record)
        End If
        h.StartTime = result.CreateDate.ToLocalTime                  'In Act!, the date of a History is in local time
        h.EndTime = result.CreateDate.ToLocalTime                    'In Act!, the date of a History is in local time
        h.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
        h.Regarding = "Consent Details"
        ' The texts are joined with line breaks and tags are stripped once on the whole block. If
        ' ConsentText is empty, the block starts with a line break.
        Dim consents As String = currentForm.Data.ConsentText
        If currentForm.Data.ConsentText2 <> String.Empty Then
            consents += vbCrLf & currentForm.Data.ConsentText2
        End If
        If currentForm.Data.ConsentText3 <> String.Empty Then
            consents += vbCrLf & currentForm.Data.ConsentText3
        End If
        If consents <> String.Empty Then
            consents = Various.StripAllHTMLTags(consents)
        End If
        h.Details = String.Format("Consent - IP Address: {1}{0}UTC Time: {2}{0}{3}",
                                  vbCrLf, result.IP, result.CreateDate.ToString("g"), consents)
        Try
            h.Update()
        Catch ex As Exception
            MessageBox.Show(String.Format("Unable to save the consent history.{0}Cause: {1}", vbCrLf, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CreateDoubleOptinHistoryTypeOld(record As Object, result As FormResult, currentForm As AutoFormV2)

        Dim histType As HistoryType = Nothing
        Dim allHistType As HistoryType() = ACTAPPL.ActFramework.Histories.GetHistoryTypes()
        For Each curHistType As HistoryType In allHistType
            ' Same rule: the stored HistoryTypeID must match the lowercase hyphenated Guid text
            ' exactly.
            If curHistType.HistoryTypeGuid.ToString = currentForm.DoubleOptinSettings.Data.HistoryTypeID Then
                histType = curHistType
                Exit For
            End If
        Next

        If histType IsNot Nothing Then
            Dim h As History = ACTAPPL.ActFramework.Histories.CreateHistory()
            h.HistoryType = histType
            If TypeOf record Is Contact Then                                                     'record is the contact
                h.ContactList = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(record)
            ElseIf TypeOf record Is Company Then                                                 'record is the company
                h.CompanyList = ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(record)
            ElseIf TypeOf record Is Group Then                                                   'record is the group
                h.GroupList = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(record)
            ElseIf TypeOf record Is Opportunity Then                                             'record is the opportunity
                h.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(record)
            End If
            h.StartTime = result.CreateDate.ToLocalTime                  'In Act!, the date of a History is in local time
            h.EndTime = result.CreateDate.ToLocalTime                    'In Act!, the date of a History is in local time
            h.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
            h.Regarding = "Double Opt-In Details"
            h.Details = String.Format("First Opt-In - IP Address: {1}{0}First Opt-In - UTC Time:{2}{0}Second Opt-In - IP Address: {3}{0}Second Opt-In - UTC Time: {4}",
                                  vbCrLf, result.DoubleOptInDetails.IP1, result.DoubleOptInDetails.Date1.ToString("g"), result.DoubleOptInDetails.IP2, result.DoubleOptInDetails.Date2.ToString("g"))
            Try
                h.Update()
            Catch ex As Exception
                MessageBox.Show(String.Format("Unable to save the double opt-in history.{0}Cause: {1}", vbCrLf, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills each "[field name]" in the template text with the submitted value of that field.
    ''' </summary>
    Private Function ReplaceFieldsInBetweenBrackets(syntax As String, afr As FormResult) As String

        Dim newSyntax As String = syntax

        ' Matches each "[...]" that contains no "]". Bracket tokens do not nest.
        Dim bracketRegex As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex("\[{1}[^\]]*\]{1}")
        Dim foundCollection As System.Text.RegularExpressions.MatchCollection = bracketRegex.Matches(syntax)
        'We will look for matching element in the results and replace them
        For c As Integer = 0 To foundCollection.Count - 1
            ' The name is compared exactly, including case, with each field's DisplayName.
            Dim searchedFieldName As String = foundCollection.Item(c).ToString.Replace("[", "").Replace("]", "")
            'Find the result value associated with the field name
            Dim res As String = Nothing
            For e As Integer = 0 To afr.FieldSchema.Data.Count - 1
                Dim fieldName As String = afr.FieldSchema.Data(e).DisplayName
                If fieldName = searchedFieldName Then
                    ' This assumes afr.Data lines up index for index with FieldSchema.Data.
                    res = afr.Data(e).Value
                    Exit For
                End If
            Next
            'Replace each [field name] present in the syntax by the value found in result
            newSyntax = newSyntax.Replace(foundCollection.Item(c).ToString, res)
        Next

        Return newSyntax

    End Function

End Module
