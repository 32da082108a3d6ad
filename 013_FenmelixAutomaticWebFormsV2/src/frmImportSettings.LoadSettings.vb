' LoadSettings fills the import-settings dialog for one web form from settings stored on the
' service. It fetches the form's import settings, validates them through Plugin, and keeps the
' result in the shared field vfis. The method then populates the controls in order: history
' combos, groups, duplicate-check fields, labels that depend on the record type, record manager
' options and the default activity template. The lead-time and user combos must be filled before
' the stored template is applied, because that step matches against their items. The form fields
' currentForm, vfis, atsOriginal, atDefault and info are read or set along the way, and bLoading2
' stays True until the last line.
Imports System.ServiceModel
Imports Fenmelix.AutomaticWebFormsV2.ACTFunctions
Imports Fenmelix.ACTExpo
Imports Act.Interfaces

Partial Public Class frmImportSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the entity type from the af parameter but most other data from currentForm. For
    ''' example, the record-type switch further down casts currentForm.EntityTypeID, not
    ''' af.EntityTypeID.
    ''' </summary>
    Private Sub LoadSettings(ByVal af As AutoForms.AutoFormV2)
        ' Raised for the whole load and cleared only on the method's last line, so other code of
        ' the form can tell programmatic changes from user edits.
        bLoading2 = True

        ' The no-consent label appears only when all three consent texts are empty. If any one of
        ' them has text, the label is hidden.
        If currentForm.Data.ConsentText = String.Empty AndAlso currentForm.Data.ConsentText2 = String.Empty AndAlso currentForm.Data.ConsentText3 = String.Empty Then
            lbNoConsentCheckbox.Visible = True
        Else
            lbNoConsentCheckbox.Visible = False
        End If

        Dim _tt As Fenmelix.ACTExpo.ACTFunctions.TableType = CType(CInt(af.EntityTypeID), Fenmelix.ACTExpo.ACTFunctions.TableType)
        ' Automatic import can be switched on only when the type value lies from 1 to 4 inclusive.
        ' Any other value disables the checkbox, whatever the stored IsAutomatic flag says.
        If _tt <= 4 AndAlso (_tt >= 1) Then
            chkIsAutomatic.Enabled = True
        Else
            chkIsAutomatic.Enabled = False
        End If

        ' Settings are fetched by the form ID, then passed through GetValidatedImportSettings.
        ' Everything below reads the validated copy held in vfis, not fis.
        Dim fis As AutoForms.FormImportSettings = Plugin.ServiceClient.GetImportSettings(af.ID)
        vfis = Plugin.GetValidatedImportSettings(fis)

        ' Each history combo is bound to the result of its own GetHistoryTypes call. In WinForms,
        ' combos bound to the same list object share a position through the form's BindingContext,
        ' and selecting in one would then move the others.
        Dim ht() As Act.Framework.Histories.HistoryType = Plugin.ACTAPPL.ActFramework.Histories.GetHistoryTypes
        cboHistoryResults.DataSource = ht
        cboHistoryResults.DisplayMember = "Name"

        ht = Plugin.ACTAPPL.ActFramework.Histories.GetHistoryTypes
        cboHistoryResultsOptin.DataSource = ht
        cboHistoryResultsOptin.DisplayMember = "Name"

        ht = Plugin.ACTAPPL.ActFramework.Histories.GetHistoryTypes
        cboHistoryResultsConsents.DataSource = ht
        cboHistoryResultsConsents.DisplayMember = "Name"

        ' Groups are loaded only when a group is stored or new-group creation is set. This is the
        ' same condition that later checks chkAddToGroup.
        If Not vfis.Group Is Nothing OrElse vfis.CreateNewGroup Then
            PopulateGroups()
        End If


        ' The three duplicate combos are emptied before they are rebuilt, so items from an earlier
        ' fill are not doubled.
        cboDup1.Items.Clear()
        cboDup2.Items.Clear()
        cboDup3.Items.Clear()
        cboDup1.Text = ""
        cboDup2.Text = ""
        cboDup3.Text = ""
        Try
            ' Always Ask is the default. Only a stored Action of AlwaysIgnore or UpdateIfOneMatch
            ' overrides it, and only when duplicate fields are saved.
            rbAlwaysAsk.Checked = True
            If Not vfis Is Nothing Then
                ' The stored flag is honoured only when the customer's AccountType is not 0. With
                ' AccountType 0 the box loads unchecked.
                chkIsAutomatic.Checked = vfis.IsAutomatic AndAlso Not Plugin.CustomerUserStatus.AccountType = 0
                ' With no saved duplicate fields, only cboDup1 gets items: a blank entry followed
                ' by the field names. cboDup2 and cboDup3 stay empty.
                If vfis.DuplicateCheckFields = String.Empty Then
                    cboDup1.Items.Add("")
                    For i As Integer = 0 To currentForm.FieldDetailsAndSchemas.Count - 1
                        ' Fields whose RealName equals their DisplayName are never offered. Only
                        ' fields with a distinct display name reach any duplicate combo.
                        If currentForm.FieldDetailsAndSchemas(i).RealName = currentForm.FieldDetailsAndSchemas(i).DisplayName Then
                        Else
                            cboDup1.Items.Add(currentForm.FieldDetailsAndSchemas(i).DisplayName)
                        End If
                    Next
                Else
                    Select Case vfis.Action
                        Case AutoForms.DuplicateManagementAction.AlwaysIgnore : rbAlwaysIgnore.Checked = True
                        Case AutoForms.DuplicateManagementAction.UpdateIfOneMatch : rbUpdateOnlyIfOneMatch.Checked = True
                    End Select

                    ' The saved list is split on commas with no trimming. For example, "Email,Last
                    ' Name" gives dup(0) "Email" and dup(1) "Last Name", while "Email, Last Name"
                    ' gives " Last Name", which matches no item.
                    Dim dup() As String = vfis.DuplicateCheckFields.Split(","c)


                    ' In this branch cboDup1 receives no leading blank entry, so a saved first
                    ' field cannot be cleared back to blank from this list.
                    For i As Integer = 0 To currentForm.FieldDetailsAndSchemas.Count - 1
                        If currentForm.FieldDetailsAndSchemas(i).RealName = currentForm.FieldDetailsAndSchemas(i).DisplayName Then
                        Else
                            cboDup1.Items.Add(currentForm.FieldDetailsAndSchemas(i).DisplayName)
                        End If
                    Next

                    ' The match ignores case through ToLower. If no item matches dup(0), cboDup1
                    ' keeps no selection.
                    For i As Integer = 0 To cboDup1.Items.Count - 1
                        If cboDup1.Items(i).ToString.ToLower = dup(0).ToLower Then
                            cboDup1.SelectedIndex = i
                            Exit For
                        End If
                    Next
                    cboDup2.Enabled = True
                    cboDup2.Items.Add("")
                    ' cboDup2 gets a blank entry, then every eligible field except the one saved
                    ' as dup(0), so the same field cannot be picked twice.
                    For i As Integer = 0 To currentForm.FieldDetailsAndSchemas.Count - 1
                        If currentForm.FieldDetailsAndSchemas(i).RealName = currentForm.FieldDetailsAndSchemas(i).DisplayName Then
                            ' nothing
                        Else
                            If currentForm.FieldDetailsAndSchemas(i).DisplayName.ToLower = dup(0).ToLower Then
                                'nothing
                            Else
                                cboDup2.Items.Add(currentForm.FieldDetailsAndSchemas(i).DisplayName)
                            End If
                        End If
                    Next
                    ' GetUpperBound(0) is the last index, so it is above 0 only when at least two
                    ' names were saved. For example, "A,B" gives 1. With a single saved field,
                    ' cboDup3 stays empty.
                    If dup.GetUpperBound(0) > 0 Then
                        For i As Integer = 0 To cboDup2.Items.Count - 1
                            If cboDup2.Items(i).ToString.ToLower = dup(1).ToLower Then
                                cboDup2.SelectedIndex = i
                                Exit For
                            End If
                        Next
                        ' cboDup3 leaves out both dup(0) and dup(1), comparing case-insensitively,
                        ' and starts with a blank entry.
                        cboDup3.Enabled = True
                        cboDup3.Items.Add("")
                        For i As Integer = 0 To currentForm.FieldDetailsAndSchemas.Count - 1
                            If currentForm.FieldDetailsAndSchemas(i).RealName = currentForm.FieldDetailsAndSchemas(i).DisplayName Then

                            Else
                                If currentForm.FieldDetailsAndSchemas(i).DisplayName.ToLower = dup(0).ToLower Then

                                Else
                                    If currentForm.FieldDetailsAndSchemas(i).DisplayName.ToLower = dup(1).ToLower Then

                                    Else
                                        cboDup3.Items.Add(currentForm.FieldDetailsAndSchemas(i).DisplayName)
                                    End If
                                End If
                            End If
                        Next

                        ' A third name is applied only when the split gave three or more entries.
                        ' Entries past the third are ignored.
                        If dup.GetUpperBound(0) > 1 Then
                            For i As Integer = 0 To cboDup3.Items.Count - 1
                                If cboDup3.Items(i).ToString.ToLower = dup(2).ToLower Then
                                    cboDup3.SelectedIndex = i
                                    Exit For
                                End If
                            Next
                        End If

                    End If
                End If

            End If
        Catch ex As Exception
            ' if problems loading..we don't care... Empties will do. 
        End Try
        Dim eNo As Fenmelix.ACTExpo.ACTFunctions.TableType = CType(CInt(currentForm.EntityTypeID), Fenmelix.ACTExpo.ACTFunctions.TableType)
        ' There is no Case Else, so any other type keeps the duplicate controls exactly as the
        ' section above left them.
        Select Case eNo
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
                'Contacts
                cboDup1.Enabled = True
                cboDup2.Enabled = True
                cboDup3.Enabled = True
                gbDuplicateAction.Enabled = True
                chkDisplayLookup.Text = "Lookup the imported Records."
                chkAddToGroup.Text = "Add the imported Contacts to a Group:"
                ' This reads chkAddToGroup before the stored value is assigned further down, so
                ' the group box follows the checkbox state left from the designer or an earlier
                ' load.
                gbGroup.Enabled = chkAddToGroup.Checked


            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Company
                'Companies
                cboDup1.Enabled = True
                cboDup2.Enabled = True
                cboDup3.Enabled = True
                gbDuplicateAction.Enabled = True
                chkDisplayLookup.Text = "Lookup the imported Records."
                chkAddToGroup.Text = "Add the imported Records to a Group:"
                ' For companies, and for properties below, the group box is always disabled,
                ' whatever the checkbox says.
                gbGroup.Enabled = False


            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Property
                ' Properties
                cboDup1.Enabled = True
                cboDup2.Enabled = True
                cboDup3.Enabled = True
                gbDuplicateAction.Enabled = True
                chkDisplayLookup.Text = "Lookup the imported Records."
                chkAddToGroup.Text = "Add the imported Records to a Group:"
                gbGroup.Enabled = False


            Case Fenmelix.ACTExpo.ACTFunctions.TableType.Opportunity
                ' Opportunities
                cboDup1.Enabled = True
                cboDup2.Enabled = True
                cboDup3.Enabled = True
                gbDuplicateAction.Enabled = True
                chkDisplayLookup.Text = "Lookup the imported Records."
                chkAddToGroup.Text = "Associate the imported Opportunities to a Group:"
                gbGroup.Enabled = chkAddToGroup.Checked
            Case Fenmelix.ACTExpo.ACTFunctions.TableType.MembershipDefinition, Fenmelix.ACTExpo.ACTFunctions.TableType.MembershipActivityAssociation, Fenmelix.ACTExpo.ACTFunctions.TableType.MembershipHierarchicalAssociation, Fenmelix.ACTExpo.ACTFunctions.TableType.MembershipContactAssociation
                ' Membership stuff
                cboDup1.Enabled = False
                cboDup2.Enabled = False
                cboDup3.Enabled = False
                gbDuplicateAction.Enabled = False
                ' Adding to a group stays enabled only when the main table is Contact or
                ' Opportunity. For any other main table the checkbox is disabled, but its label is
                ' left unchanged.
                If CInt(currentForm.CustomTableInfo.MainTable) = CInt(Fenmelix.ACTExpo.ACTFunctions.TableType.Contact) OrElse CInt(currentForm.CustomTableInfo.MainTable) = CInt(Fenmelix.ACTExpo.ACTFunctions.TableType.Opportunity) Then
                    chkAddToGroup.Text = String.Format("Add the {0} Records under which records have been imported to:", CType(CInt(currentForm.CustomTableInfo.MainTable), Fenmelix.ACTExpo.ACTFunctions.TableType).ToString)
                Else
                    chkAddToGroup.Enabled = False
                End If


                chkDisplayLookup.Text = String.Format("Lookup the {0} Records under which records have been imported.", CType(CInt(currentForm.CustomTableInfo.MainTable), Fenmelix.ACTExpo.ACTFunctions.TableType).ToString)
        End Select
        ' Checked under the same condition that decided whether PopulateGroups ran.
        chkAddToGroup.Checked = vfis.CreateNewGroup OrElse Not vfis.Group Is Nothing
        txtNewGroupSyntax.Text = vfis.GroupNameSyntax
        ' A stored group is selected and the Existing Group radio is set. Otherwise the first
        ' group, if any, is preselected and New Group is chosen.
        If Not vfis.Group Is Nothing Then
            cboGroups.SelectedItem = vfis.Group
            rbExistingGroup.Checked = True
            rbNewGroup.Checked = False
        Else
            If cboGroups.Items.Count > 0 Then
                cboGroups.SelectedIndex = 0
            End If
            rbExistingGroup.Checked = False
            rbNewGroup.Checked = True
        End If
        chkDisplayLookup.Checked = vfis.DisplayLookup

        ' The checkbox only mirrors whether a history type is stored. Without one, the first
        ' history type is shown as the default choice.
        chkCreateHistory.Checked = Not vfis.HistoryType Is Nothing
        If Not vfis.HistoryType Is Nothing Then
            cboHistoryResults.SelectedItem = vfis.HistoryType
        Else
            cboHistoryResults.SelectedIndex = 0
        End If
        txtHistoryRegardingSyntax.Text = vfis.RegardingSyntax

        chkCreateHistoryOptin.Checked = Not vfis.HistoryTypeOptin Is Nothing
        ' If no opt-in history type is stored, the form's double opt-in settings supply one. Their
        ' HistoryTypeID string is compared to each item's HistoryTypeGuid as a string.
        If Not vfis.HistoryTypeOptin Is Nothing Then
            cboHistoryResultsOptin.SelectedItem = vfis.HistoryTypeOptin
        Else
            If Not currentForm.DoubleOptinSettings Is Nothing AndAlso Not currentForm.DoubleOptinSettings.Data Is Nothing Then
                If Not currentForm.DoubleOptinSettings.Data.HistoryTypeID = String.Empty Then
                    ' The loop has no Exit For, so the last matching item wins. The checkbox is
                    ' ticked only when a match is found.
                    For i3 As Integer = 0 To cboHistoryResultsOptin.Items.Count - 1
                        Dim ht2 As Act.Framework.Histories.HistoryType = CType(cboHistoryResultsOptin.Items(i3), Act.Framework.Histories.HistoryType)
                        If ht2.HistoryTypeGuid.ToString = currentForm.DoubleOptinSettings.Data.HistoryTypeID Then
                            cboHistoryResultsOptin.SelectedIndex = i3
                            chkCreateHistoryOptin.Checked = True
                        End If
                    Next
                Else
                    cboHistoryResultsOptin.SelectedIndex = 0
                End If
            Else
                cboHistoryResultsOptin.SelectedIndex = 0
            End If
        End If

        ' The consent history has no fallback. When none is stored, the combo keeps whatever item
        ' its binding selected.
        chkCreateHistoryConsent.Checked = Not vfis.HistoryTypeConsents Is Nothing
        If Not vfis.HistoryTypeConsents Is Nothing Then
            cboHistoryResultsConsents.SelectedItem = vfis.HistoryTypeConsents
        End If

        ' The parent-record option is shown only for type values above 4, the upper side of the
        ' range where automatic import is disabled.
        rbRMParentRecMgr.Visible = CInt(eNo) > 4
        ' Defaults the record manager user to the user currently signed in. A stored SpecificUser
        ' setting may override this below.
        cboRMUsers.Populate(Plugin.ACTAPPL)
        cboRMUsers.SelectedItem = Plugin.ACTAPPL.ActFramework.CurrentUser

        ' Only checkbox fields and fields that have dropdown items are offered for field-based
        ' record management, since their values can be listed. Each item is the field object
        ' itself, displayed by DisplayName.
        For Each fad As AutoForms.FieldDetailsAndSchema In currentForm.FieldDetailsAndSchemas
            If fad.FieldType = AutoForms.TypeOfField.Checkbox Then
                cboRMFormFields.Items.Add(fad)
            ElseIf Not fad.DropdownItems = String.Empty Then
                cboRMFormFields.Items.Add(fad)
            End If
        Next
        cboRMFormFields.DisplayMember = "DisplayName"


        ' When the customer's ServiceType is "T", record manager and activity settings are not
        ' loaded at all.
        If Not Plugin.CustomerUser.ServiceType = "T" Then

            chkRecordManager.Checked = Not vfis.RecordManagerSettings Is Nothing
            If Not vfis.RecordManagerSettings Is Nothing Then
                Select Case vfis.RecordManagerSettings.Type
                    ' CurrentUser sets no radio button here.
                    Case AutoForms.RecordManagerEnum.CurrentUser
                    Case AutoForms.RecordManagerEnum.FieldValueBased
                        rbRMFieldBased.Checked = True
                        For Each fad As AutoForms.FieldDetailsAndSchema In cboRMFormFields.Items
                            ' The stored reference is compared with RealName, while the combo
                            ' displays DisplayName.
                            If fad.RealName = vfis.RecordManagerSettings.ReferenceField Then
                                cboRMFormFields.SelectedItem = fad
                                Exit For
                            End If
                        Next

                        ' The value-to-user pairs are parked on the button's Tag for later use by
                        ' that button's handler.
                        btnRMValues.Tag = vfis.RecordManagerSettings.ValueUserPairs
                    Case AutoForms.RecordManagerEnum.SpecificUser
                        rbRMSpecificUser.Checked = True
                        If Not vfis.RecordManagerSettings.SpecificManagerID = String.Empty Then
                            For Each u As Act.Framework.Users.User In cboRMUsers.Items
                                ' Users are matched by comparing their ID as a string with the
                                ' stored SpecificManagerID. If nothing matches, the current user
                                ' chosen above stays selected.
                                If u.ID.ToString = vfis.RecordManagerSettings.SpecificManagerID Then
                                    cboRMUsers.SelectedItem = u
                                    Exit For
                                End If
                            Next
                        End If
                    Case AutoForms.RecordManagerEnum.TurnBased
                        rbRMTurnBased.Checked = True
                        ' The stored turns are kept on the button's Tag in the same way as the
                        ' value pairs.
                        btnRMTurns.Tag = vfis.RecordManagerSettings.Turns
                    Case AutoForms.RecordManagerEnum.ParentRecord
                        rbRMParentRecMgr.Checked = True
                End Select
            End If

        End If


        If Not Plugin.CustomerUser.ServiceType = "T" Then

            Dim activityTypes() As Act.Framework.Activities.ActivityType = Plugin.ACTAPPL.ActFramework.Activities.GetActivityTypes
            cboActivityType.DataSource = activityTypes

            Dim activityPriorities() As Act.Framework.Activities.ActivityPriority = Plugin.ACTAPPL.ActFramework.Activities.GetActivityPriorities(True)
            cboActivityPriority.DataSource = activityPriorities

            ' The order matters: index 0 is "No alarm" (-1). Timeless activities and unmatched
            ' lead times rely on SelectedIndex 0 meaning no alarm. The other values are minutes,
            ' for example 1440 is 24 × 60 and 43200 is 30 × 1440.
            Dim alarmTime As New Act.UI.AlarmTime(CType(-1, Act.Framework.Activities.SchedulingPrefsTime), "No alarm")
            cboLeadTimes.Items.Add(alarmTime)
            alarmTime = New Act.UI.AlarmTime(CType(0, Act.Framework.Activities.SchedulingPrefsTime), "0 minute")
            cboLeadTimes.Items.Add(alarmTime)
            alarmTime = New Act.UI.AlarmTime(CType(5, Act.Framework.Activities.SchedulingPrefsTime), "5 minutes")
            cboLeadTimes.Items.Add(alarmTime)
            alarmTime = New Act.UI.AlarmTime(CType(10, Act.Framework.Activities.SchedulingPrefsTime), "10 minutes")
            cboLeadTimes.Items.Add(alarmTime)
            alarmTime = New Act.UI.AlarmTime(CType(15, Act.Framework.Activities.SchedulingPrefsTime), "15 minutes")
            cboLeadTimes.Items.Add(alarmTime)
            alarmTime = New Act.UI.AlarmTime(CType(30, Act.Framework.Activities.SchedulingPrefsTime), "30 minutes")
            cboLeadTimes.Items.Add(alarmTime)
            alarmTime = New Act.UI.AlarmTime(CType(60, Act.Framework.Activities.SchedulingPrefsTime), "1 hour")
            cboLeadTimes.Items.Add(alarmTime)
            alarmTime = New Act.UI.AlarmTime(CType(1440, Act.Framework.Activities.SchedulingPrefsTime), "1 day")
            cboLeadTimes.Items.Add(alarmTime)
            alarmTime = New Act.UI.AlarmTime(CType(7200, Act.Framework.Activities.SchedulingPrefsTime), "5 days")
            cboLeadTimes.Items.Add(alarmTime)
            alarmTime = New Act.UI.AlarmTime(CType(43200, Act.Framework.Activities.SchedulingPrefsTime), "30 days")
            cboLeadTimes.Items.Add(alarmTime)
            cboLeadTimes.SelectedIndex = 0

            cboActivityScheduledFor.Populate(Plugin.ACTAPPL)


            Dim aseries As Act.Framework.ActivitySeries.ActivitySeriesList = Plugin.ACTAPPL.ActFramework.ActivitySeries.GetActivitySeriesTemplates
            For Each a As Act.Framework.ActivitySeries.ActivitySeries In aseries
                cboActivitySeries.Items.Add(a)
            Next
            cboActivitySeries.DisplayMember = "Name"
            cboActivitySeriesScheduledFor.Populate(Plugin.ACTAPPL)
            ' The current culture's format decides between a 12-hour and a 24-hour hour list. It
            ' is stored in info, and the template time conversion below uses it again.
            info = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat

            ' A culture with an AM designator gets hours 0 to 12 plus the AM/PM combo. Otherwise
            ' the hours run from 0 to 23 and AM/PM is hidden.
            If Not info.AMDesignator = String.Empty Then
                cboActivityAMPM.Visible = True
                For i As Integer = 0 To 12
                    cboActivityHour.Items.Add(i)
                Next
            Else
                cboActivityAMPM.Visible = False
                For i As Integer = 0 To 23
                    cboActivityHour.Items.Add(i)
                Next
            End If
            ' The default time is 9:00, with the first AM/PM entry selected.
            cboActivityHour.Text = "9"
            cboActivityMinutes.Text = "00"
            cboActivityAMPM.SelectedIndex = 0


            ' Only the first template of the stored scheme is used as atDefault. A missing scheme,
            ' a null list or an empty list all mean no default activity.
            atsOriginal = Plugin.ServiceClient.GetActivityTemplateScheme(currentForm.ID, Plugin.CustomerUser.APIKey)
            If Not atsOriginal Is Nothing AndAlso Not atsOriginal.ActivityTemplates Is Nothing AndAlso atsOriginal.ActivityTemplates.Count > 0 Then
                atDefault = atsOriginal.ActivityTemplates(0)
            Else
                atDefault = Nothing
            End If

            If Not atDefault Is Nothing Then
                chkCreateActivity.Checked = True
                ' An empty series ID means a single activity (creation type 0). Otherwise the
                ' template points at an activity series (creation type 1).
                If atDefault.ActivitySeriesID = String.Empty Then
                    cboCreationType.SelectedIndex = 0
                    For Each i As Act.Framework.Activities.ActivityType In cboActivityType.Items
                        If i.ActivityTypeId = atDefault.ActivityTypeID Then
                            cboActivityType.SelectedItem = i
                            Exit For
                        End If
                    Next

                    For Each i As Act.Framework.Activities.ActivityPriority In cboActivityPriority.Items
                        If i.Id = atDefault.PriorityID Then
                            cboActivityPriority.SelectedItem = i
                            Exit For
                        End If
                    Next

                    ' A specific user is restored only when SchedForID is neither empty nor the
                    ' empty GUID string. Otherwise the current user is selected.
                    If atDefault.SchedForID <> String.Empty AndAlso atDefault.SchedForID <> Guid.Empty.ToString Then
                        rbActivitySpecificUser.Checked = True
                        For Each u As Act.Framework.Users.User In cboActivityScheduledFor.Items
                            If u.ID.ToString = atDefault.SchedForID Then

                                cboActivityScheduledFor.SelectedItem = u
                                Exit For
                            End If
                        Next
                    Else
                        SelectCurrentUserInActivityRMCombo(cboActivityScheduledFor)
                    End If

                    txtActivityRegarding.Text = atDefault.Regarding
                    updActivityDaysAfterImport.Value = atDefault.DaysAfter
                    ' The color is stored as a single ARGB integer and rebuilt with FromArgb.
                    picColor.BackColor = Color.FromArgb(atDefault.Color)
                    ' A timeless activity forces the lead time back to index 0, "No alarm", and
                    ' leaves the default hour in place.
                    If atDefault.isTimeless Then
                        chkTimeless.Checked = True
                        cboLeadTimes.SelectedIndex = 0
                    Else
                        If Not info.AMDesignator = String.Empty Then
                            ' Worked example: 14:30 shows "2", the second AM/PM entry and "30". An
                            ' hour of exactly 12 shows "12" with the first entry, and hour 0 shows
                            ' "0".
                            If atDefault.Time.Hour > 12 Then
                                cboActivityHour.Text = CStr(atDefault.Time.Hour - 12)
                                cboActivityAMPM.SelectedIndex = 1
                            Else
                                cboActivityHour.Text = CStr(atDefault.Time.Hour)
                                cboActivityAMPM.SelectedIndex = 0
                            End If
                            ' The "00" format pads minutes to two digits, so 5 becomes "05".
                            cboActivityMinutes.Text = Format(atDefault.Time.Minute, "00")
                        Else
                            cboActivityHour.Text = CStr(atDefault.Time.Hour)
                            cboActivityMinutes.Text = Format(atDefault.Time.Minute, "00")
                        End If
                        ' If no lead time matches, the selection stays at index 0, "No alarm", set
                        ' when the list was built.
                        For Each atFor As Act.UI.AlarmTime In cboLeadTimes.Items
                            ' Settings saved before 30 days was 43200 minutes hold 42000 for it.
                            If atFor.Minutes = atDefault.LeadMinutes OrElse (atFor.Minutes = 43200 AndAlso atDefault.LeadMinutes = 42000) Then
                                cboLeadTimes.SelectedItem = atFor
                                Exit For
                            End If
                        Next
                    End If

                    updDuration.Value = atDefault.Duration
                Else
                    cboCreationType.SelectedIndex = 1
                    ' Series are matched by comparing Key as a string with the stored
                    ' ActivitySeriesID. If there is no match, the combo keeps no selection.
                    For Each series As Act.Framework.ActivitySeries.ActivitySeries In cboActivitySeries.Items
                        If series.Key.ToString = atDefault.ActivitySeriesID Then
                            cboActivitySeries.SelectedItem = series
                            Exit For
                        End If
                    Next
                    If atDefault.SchedForID <> String.Empty AndAlso atDefault.SchedForID <> Guid.Empty.ToString Then
                        rbActivitySeriesSpecificUser.Checked = True
                        For Each u As Act.Framework.Users.User In cboActivitySeriesScheduledFor.Items
                            If u.ID.ToString = atDefault.SchedForID Then
                                cboActivitySeriesScheduledFor.SelectedItem = u
                                Exit For
                            End If
                        Next
                    Else
                        SelectCurrentUserInActivityRMCombo(cboActivitySeriesScheduledFor)
                    End If
                End If

            Else
                'Default

                chkCreateActivity.Checked = False
                ' Without a stored template, the activity box loads unchecked but still preset:
                ' type ID 0, priority ID 0, a 5-minute alarm and the current user.
                cboCreationType.SelectedIndex = 0

                For Each i As Act.Framework.Activities.ActivityType In cboActivityType.Items
                    If i.ActivityTypeId = 0 Then
                        cboActivityType.SelectedItem = i
                        Exit For
                    End If
                Next

                For Each i As Act.Framework.Activities.ActivityPriority In cboActivityPriority.Items
                    If i.Id = 0 Then
                        cboActivityPriority.SelectedItem = i
                        Exit For
                    End If
                Next
                For Each fAtm As Act.UI.AlarmTime In cboLeadTimes.Items
                    If fAtm.Minutes = 5 Then
                        cboLeadTimes.SelectedItem = fAtm
                        Exit For
                    End If
                Next
                SelectCurrentUserInActivityRMCombo(cboActivityScheduledFor)
            End If

        End If
        ' Read as a per-user application setting, not from the form's import settings.
        chkNonAdmin.Checked = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.DISABLE_ADMINBLOCK_IMPORTSETTINGS, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser)
        ' Cleared only here, so any exception escaping above leaves it True.
        bLoading2 = False
    End Sub

End Class
