' The import settings window's helpers that its other code calls, and its handlers.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Partial Public Class frmImportSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>Fills the group list with the database's groups.</summary>
    Private Sub PopulateGroups()
        ' Clearing first means a repeat call does not duplicate the groups.
        cboGroups.Items.Clear()
        cboGroups.DisplayMember = "Name"
        cboGroups.Items.AddRange(Plugin.ACTAPPL.ActFramework.Groups.GetGroups(Nothing).Cast(Of Object)().ToArray())
    End Sub

    ''' <summary>Selects the user who is logged on in a list of users (the default owner of an activity).</summary>
    Private Sub SelectCurrentUserInActivityRMCombo(ByVal cbo As Fenmelix.ACTExpo.Controls.cboACTUsers)
        Dim me_ = Plugin.ACTAPPL.ActFramework.CurrentUser
        For Each item In cbo.Items
            ' Items are matched by ID, and items that are not users are skipped. If no item
            ' matches, the selection is left as it was.
            If TypeOf item Is Act.Framework.Users.User AndAlso CType(item, Act.Framework.Users.User).ID = me_.ID Then
                cbo.SelectedItem = item
                Exit For
            End If
        Next
    End Sub

#Region "Handlers"

    ''' <summary>Shows the settings of the form chosen.</summary>
    Private Sub cboForms_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboForms.SelectedIndexChanged
        ' Selections that are not forms are ignored and leave the current form in place.
        If Not TypeOf cboForms.SelectedItem Is AutoFormV2 Then Exit Sub
        ' Asks only when the previous form has unsaved edits. Answering No discards them, and the
        ' switch goes ahead whatever SaveSettings returns.
        If bDirty AndAlso currentForm IsNot Nothing AndAlso MessageBox.Show(String.Format("Save the changes made to the import settings of {0}?", currentForm.DisplayName), Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            SaveSettings()
        End If
        currentForm = CType(cboForms.SelectedItem, AutoFormV2)
        lbFormName.Text = currentForm.DisplayName
        LoadSettings(currentForm)
        ' bLoading2 keeps the Changed handler, fired by this index change, from marking the new
        ' form dirty. Index 1 means an activity series and applies only when the first saved
        ' template has a series ID. With no template the index is 0.
        bLoading2 = True
        cboCreationType.SelectedIndex = If(atDefault IsNot Nothing AndAlso atDefault.ActivitySeriesID <> String.Empty, 1, 0)
        bLoading2 = False
        EnableControls()
        ' Cleared last, after every load-time change has fired its handler.
        bDirty = False
    End Sub

    ''' <summary>The duplicate check's second and third fields offer the form's fields not yet chosen.</summary>
    Private Sub cboDup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDup1.SelectedIndexChanged, cboDup2.SelectedIndexChanged, cboDup3.SelectedIndexChanged
        ' LoadSettings fills these combos itself, and with no form there are no fields to offer.
        If bLoading2 OrElse currentForm Is Nothing Then Exit Sub
        ' The slots cascade. A change in slot 1 refills slots 2 and 3, a change in slot 2 refills
        ' slot 3, and a change in slot 3 only marks the settings dirty. Refilling clears the later
        ' slot's choice.
        If sender Is cboDup1 Then FillDuplicateCombo(cboDup2, {cboDup1})
        If sender Is cboDup1 OrElse sender Is cboDup2 Then FillDuplicateCombo(cboDup3, {cboDup1, cboDup2})
        Changed(sender, e)
    End Sub

    Private Sub FillDuplicateCombo(ByVal cbo As ComboBox, ByVal before As ComboBox())
        ' Holds the lower-cased texts of the earlier slots that are enabled and not blank.
        Dim chosen = before.Where(Function(c) c.Enabled AndAlso c.Text <> "").Select(Function(c) c.Text.ToLower).ToList()
        cbo.Items.Clear()
        cbo.Items.Add("")
        ' The slot is enabled only when every earlier slot has a value. For example, with slot 1
        ' "Email" and slot 2 blank, slot 3 gets 1 of 2, so it is disabled and holds only the blank
        ' item.
        cbo.Enabled = chosen.Count = before.Length
        If Not cbo.Enabled Then Exit Sub
        For Each f In currentForm.FieldDetailsAndSchemas
            ' As in LoadSettings, fields whose RealName equals their DisplayName are never
            ' offered. Fields already chosen are left out, ignoring case.
            If f.RealName <> f.DisplayName AndAlso Not chosen.Contains(f.DisplayName.ToLower) Then cbo.Items.Add(f.DisplayName)
        Next
    End Sub

    ''' <summary>A setting changed: the window's controls follow it and it is to be saved.</summary>
    Private Sub Changed(sender As Object, e As EventArgs) Handles cboGroups.SelectedIndexChanged, cboHistoryResults.SelectedIndexChanged, cboHistoryResultsOptin.SelectedIndexChanged, cboRMFormFields.SelectedIndexChanged,
        chkAddToGroup.CheckedChanged, chkCreateActivity.CheckedChanged, chkCreateHistory.CheckedChanged, chkCreateHistoryConsent.CheckedChanged, chkCreateHistoryOptin.CheckedChanged, chkDisplayLookup.CheckedChanged,
        chkRecordManager.CheckedChanged, chkTimeless.CheckedChanged, rbActivitySeriesSpecificUser.CheckedChanged, rbActivitySpecificUser.CheckedChanged, rbAlwaysAsk.CheckedChanged, rbAlwaysIgnore.CheckedChanged,
        rbExistingGroup.CheckedChanged, rbNewGroup.CheckedChanged, rbUpdateOnlyIfOneMatch.CheckedChanged, rbRMSpecificUser.CheckedChanged, rbRMFieldBased.CheckedChanged, rbRMTurnBased.CheckedChanged, txtHistoryRegardingSyntax.TextChanged, txtNewGroupSyntax.TextChanged, cboCreationType.SelectedIndexChanged
        ' Groups load on first need, when adding to a group is switched on and the list is still
        ' empty.
        If (sender Is chkAddToGroup OrElse sender Is rbExistingGroup) AndAlso chkAddToGroup.Checked AndAlso cboGroups.Items.Count = 0 Then PopulateGroups()
        EnableControls()
        ' Only user changes mark the settings dirty. Changes made while loading do not.
        If Not bLoading2 Then bDirty = True
    End Sub

    ''' <summary>Automatic import is for paid accounts only.</summary>
    Private Sub chkIsAutomatic_CheckedChanged(sender As Object, e As EventArgs) Handles chkIsAutomatic.CheckedChanged
        If bLoading2 Then Exit Sub
        If chkIsAutomatic.Checked AndAlso Plugin.CustomerUserStatus.AccountType = CustomerStatus.TypeOfPaidAccount.None Then
            MessageBox.Show("Automatic imports require a paid subscription!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Unchecking fires this handler again. With the box unchecked, that pass sets bDirty,
            ' so a refused attempt still marks the settings dirty.
            chkIsAutomatic.Checked = False
            Exit Sub
        End If
        bDirty = True
    End Sub

    Private Sub EnableControls()
        ' Also follows chkAddToGroup.Enabled, which LoadSettings turns off for membership tables
        ' whose main table is neither contacts nor opportunities.
        gbGroup.Enabled = chkAddToGroup.Checked AndAlso chkAddToGroup.Enabled
        cboGroups.Enabled = rbExistingGroup.Checked
        txtNewGroupSyntax.Enabled = rbNewGroup.Checked
        cboHistoryResults.Enabled = chkCreateHistory.Checked
        txtHistoryRegardingSyntax.Enabled = chkCreateHistory.Checked
        cboHistoryResultsOptin.Enabled = chkCreateHistoryOptin.Checked
        cboHistoryResultsConsents.Enabled = chkCreateHistoryConsent.Checked
        gbRecordManager.Enabled = chkRecordManager.Checked
        cboRMUsers.Enabled = rbRMSpecificUser.Checked
        cboRMFormFields.Enabled = rbRMFieldBased.Checked
        btnRMValues.Enabled = rbRMFieldBased.Checked AndAlso cboRMFormFields.SelectedItem IsNot Nothing
        btnRMTurns.Enabled = rbRMTurnBased.Checked
        cboCreationType.Enabled = chkCreateActivity.Checked
        ' Index 1 shows the series box. Any other index, including -1, shows the single-activity
        ' box.
        gbActivity.Visible = cboCreationType.SelectedIndex <> 1
        gbActivitySeries.Visible = cboCreationType.SelectedIndex = 1
        gbActivity.Enabled = chkCreateActivity.Checked
        gbActivitySeries.Enabled = chkCreateActivity.Checked
        ' A timeless activity has no time of day, so the hour, minute and AM/PM pickers are
        ' disabled.
        cboActivityHour.Enabled = Not chkTimeless.Checked
        cboActivityMinutes.Enabled = Not chkTimeless.Checked
        cboActivityAMPM.Enabled = Not chkTimeless.Checked
        cboActivityScheduledFor.Enabled = rbActivitySpecificUser.Checked
        cboActivitySeriesScheduledFor.Enabled = rbActivitySeriesSpecificUser.Checked
    End Sub

    Private Sub picColor_Click(sender As Object, e As EventArgs) Handles picColor.Click
        ' The dialog starts from the current color, and only a confirmed choice marks the settings
        ' dirty.
        ColorDialog1.Color = picColor.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            picColor.BackColor = ColorDialog1.Color
            bDirty = True
        End If
    End Sub

    ''' <summary>The activity's regarding text, with the form's fields to merge into it.</summary>
    Private Sub btnEditSubject_Click(sender As Object, e As EventArgs) Handles btnEditSubject.Click
        ' The form's display names are passed to the editor to merge into the text. Cancel leaves
        ' the text unchanged.
        Dim f As New frmEditLabel2(txtActivityRegarding.Text, "Edit the Activity's Regarding", currentForm.FieldDetailsAndSchemas.Select(Function(x) x.DisplayName).ToList())
        If f.ShowDialog() = DialogResult.OK Then txtActivityRegarding.Text = f.ReturnedText
    End Sub

    Private Sub btnRMValues_Click(sender As Object, e As EventArgs) Handles btnRMValues.Click
        ' The Tag holds the saved pairs, or Nothing when none exist. A confirmed result replaces
        ' them.
        Dim f As New frmRMAssignmentThroughValues(CType(cboRMFormFields.SelectedItem, FieldDetailsAndSchema), CType(btnRMValues.Tag, List(Of ParameterNameValuePair)))
        If f.ShowDialog() = DialogResult.OK Then
            btnRMValues.Tag = f.ReturnedPairs
            bDirty = True
        End If
    End Sub

    Private Sub btnRMTurns_Click(sender As Object, e As EventArgs) Handles btnRMTurns.Click
        ' The turns are kept in the Tag the same way as the value/user pairs.
        Dim f As New frmRMTurns(CType(btnRMTurns.Tag, Turns))
        If f.ShowDialog() = DialogResult.OK Then
            btnRMTurns.Tag = f.ReturnedTurns
            bDirty = True
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' With no form chosen there is nothing to save. A failed save leaves the dialog open.
        If currentForm Is Nothing Then
            DialogResult = DialogResult.Cancel
        ElseIf SaveSettings() Then
            DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>Saves the form's import settings and its activity template on the server.</summary>
    Private Function SaveSettings() As Boolean
        ' Both checks run before the server is contacted, and a failure keeps the dialog open.
        If chkAddToGroup.Checked AndAlso rbExistingGroup.Checked AndAlso cboGroups.SelectedItem Is Nothing Then
            MessageBox.Show("You need to select the group!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If chkAddToGroup.Checked AndAlso rbNewGroup.Checked AndAlso txtNewGroupSyntax.Text.Trim = String.Empty Then
            MessageBox.Show("You need to enter the name of the new group!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Dim saved As Boolean
        Try
            ' The current settings are fetched again and only the fields this window edits are
            ' overwritten, so any other field keeps its server value.
            Dim fis = Plugin.ServiceClient.GetImportSettings(currentForm.ID)
            Dim d = fis.Data
            d.IsAutomatic = chkIsAutomatic.Checked
            ' This is the format LoadSettings splits. For example, slot 1 "Email", slot 2 "Last
            ' Name" and slot 3 disabled give "Email,Last Name".
            d.DuplicateCheckFields = String.Join(",", {cboDup1, cboDup2, cboDup3}.Where(Function(c) c.Enabled AndAlso c.Text <> "").Select(Function(c) c.Text))
            ' When neither radio button is checked, the action falls back to AlwaysPrompt.
            d.DuplicateManagementAction = If(rbAlwaysIgnore.Checked, DuplicateManagementAction.AlwaysIgnore, If(rbUpdateOnlyIfOneMatch.Checked, DuplicateManagementAction.UpdateIfOneMatch, DuplicateManagementAction.AlwaysPrompt))
            d.CreateNewGroup = chkAddToGroup.Checked AndAlso rbNewGroup.Checked
            d.GroupNameSyntax = txtNewGroupSyntax.Text
            ' The earlier check guarantees a selected group whenever this cast runs.
            d.GroupID = If(chkAddToGroup.Checked AndAlso rbExistingGroup.Checked, CType(cboGroups.SelectedItem, Act.Framework.Groups.Group).ID.ToString, "")
            d.HistoryID = HistoryID(chkCreateHistory, cboHistoryResults)
            d.RegardingSyntax = txtHistoryRegardingSyntax.Text
            d.HistoryOptinID = HistoryID(chkCreateHistoryOptin, cboHistoryResultsOptin)
            d.HistoryConsentsID = HistoryID(chkCreateHistoryConsent, cboHistoryResultsConsents)
            d.DisplayLookup = chkDisplayLookup.Checked
            If chkRecordManager.Checked Then
                ' Reusing the saved object keeps any of its fields this window does not set.
                Dim rm = If(d.RecordManagerSettings, New RecordManagerSettings())
                ' The first checked radio button wins. If none is checked, the type is
                ' CurrentUser.
                rm.Type = If(rbRMSpecificUser.Checked, RecordManagerEnum.SpecificUser, If(rbRMFieldBased.Checked, RecordManagerEnum.FieldValueBased, If(rbRMTurnBased.Checked, RecordManagerEnum.TurnBased, If(rbRMParentRecMgr.Checked, RecordManagerEnum.ParentRecord, RecordManagerEnum.CurrentUser))))
                rm.SpecificManagerID = If(rbRMSpecificUser.Checked AndAlso cboRMUsers.SelectedItem IsNot Nothing, CType(cboRMUsers.SelectedItem, Act.Framework.Users.User).ID.ToString, "")
                rm.ReferenceField = If(rbRMFieldBased.Checked AndAlso cboRMFormFields.SelectedItem IsNot Nothing, CType(cboRMFormFields.SelectedItem, FieldDetailsAndSchema).RealName, "")
                ' Both Tags are stored whatever the type, so pairs or turns set earlier go along
                ' even when another type is chosen.
                rm.ValueUserPairs = CType(btnRMValues.Tag, List(Of ParameterNameValuePair))
                rm.Turns = CType(btnRMTurns.Tag, Turns)
                d.RecordManagerSettings = rm
            Else
                d.RecordManagerSettings = Nothing
            End If
            ' The template list is replaced, so the scheme is saved with exactly one template, or
            ' none when activity creation is off.
            Dim ats = If(atsOriginal, New ActivityTemplateScheme())
            ats.ActivityTemplates = New List(Of ActivityTemplate)
            If chkCreateActivity.Checked Then ats.ActivityTemplates.Add(ActivityTemplateOfWindow())
            ' AndAlso means the template scheme is sent only after the import settings save
            ' succeeds. An exception is passed to TreatConnectionIssues and leaves saved False.
            saved = Plugin.ServiceClient.SetImportSettings(fis) AndAlso Plugin.ServiceClient.SetActivityTemplateScheme(currentForm.ID, Plugin.CustomerUser.APIKey, ats)
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex)
        End Try
        If Not saved Then
            MessageBox.Show("An error occurred: unable to save the import settings on the Automatic Web Forms server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' The admin-block preference is written only after a successful save.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DISABLE_ADMINBLOCK_IMPORTSETTINGS, chkNonAdmin.Checked, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser)
        bDirty = False
        Return True
    End Function

    Private Shared Function HistoryID(ByVal chk As CheckBox, ByVal cbo As ComboBox) As String
        ' Returns an empty string when the option is unchecked or nothing is selected.
        Return If(chk.Checked AndAlso cbo.SelectedItem IsNot Nothing, CType(cbo.SelectedItem, Act.Framework.Histories.HistoryType).HistoryTypeId.ToString, "")
    End Function

    ''' <summary>The activity (or activity series) the window describes.</summary>
    Private Function ActivityTemplateOfWindow() As ActivityTemplate
        ' An empty series ID and Guid.Empty start as the defaults. LoadSettings reads Guid.Empty
        ' back as the current user.
        Dim at As New ActivityTemplate With {.ActivitySeriesID = "", .SchedForID = Guid.Empty.ToString}
        ' A series template carries only the series key, the delay in days and the scheduled-for
        ' user.
        If cboCreationType.SelectedIndex = 1 Then
            If cboActivitySeries.SelectedItem IsNot Nothing Then at.ActivitySeriesID = CType(cboActivitySeries.SelectedItem, Act.Framework.ActivitySeries.ActivitySeries).Key.ToString
            at.DaysAfter = CInt(updActivitySeriesDaysAfterImport.Value)
            If rbActivitySeriesSpecificUser.Checked AndAlso cboActivitySeriesScheduledFor.SelectedItem IsNot Nothing Then at.SchedForID = CType(cboActivitySeriesScheduledFor.SelectedItem, Act.Framework.Users.User).ID.ToString
            Return at
        End If
        ' The null-conditional operator turns a missing selection into 0.
        at.ActivityTypeID = If(CType(cboActivityType.SelectedItem, Act.Framework.Activities.ActivityType)?.ActivityTypeId, 0)
        at.PriorityID = If(CType(cboActivityPriority.SelectedItem, Act.Framework.Activities.ActivityPriority)?.Id, 0)
        at.Regarding = txtActivityRegarding.Text
        at.DaysAfter = CInt(updActivityDaysAfterImport.Value)
        ' Val treats blank text as 0, and Mod keeps the result in range, so "25" gives 1. The PM
        ' item adds 12 only below noon: "2" with PM gives 14, while "12" stays 12 with either
        ' item.
        Dim hour = CInt(Val(cboActivityHour.Text)) Mod 24
        If cboActivityAMPM.Visible AndAlso cboActivityAMPM.SelectedIndex = 1 AndAlso hour < 12 Then hour += 12
        ' Only the time part is used. Minutes wrap the same way, so "75" gives 15.
        at.Time = New Date(2000, 1, 1, hour, CInt(Val(cboActivityMinutes.Text)) Mod 60, 0)
        at.isTimeless = chkTimeless.Checked
        at.Duration = CInt(updDuration.Value)
        ' If the selection is not an alarm time, the lead time defaults to 5 minutes.
        at.LeadMinutes = If(TypeOf cboLeadTimes.SelectedItem Is Act.UI.AlarmTime, CType(cboLeadTimes.SelectedItem, Act.UI.AlarmTime).Minutes, 5)
        ' Stored as an ARGB integer, which LoadSettings reads back with Color.FromArgb.
        at.Color = picColor.BackColor.ToArgb()
        If rbActivitySpecificUser.Checked AndAlso cboActivityScheduledFor.SelectedItem IsNot Nothing Then at.SchedForID = CType(cboActivityScheduledFor.SelectedItem, Act.Framework.Users.User).ID.ToString
        Return at
    End Function

#End Region

End Class
