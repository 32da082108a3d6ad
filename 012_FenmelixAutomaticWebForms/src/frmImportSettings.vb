' Edits the import settings of one web form at a time. The constructor builds a tabbed dialog from
' code, and Load fills the lists from the contact framework, then picks a form. Picking a form
' makes LoadSettings fetch that form's FormImportSettings and ActivityTemplateScheme from the
' server, validate them and show them. EnableControls then keeps each dependent control enabled
' only while the choice above it is made. The shared fields currentForm, fis and ats, plus the Tag
' of the two record manager buttons, carry the loaded state to OK. OK writes the controls back
' into fis.Data and a fresh template list, saves both, and only then stores the non-administrator
' setting.
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebForms.AutoForms

''' <summary>
''' The import settings of the account's forms (the settings the
''' import reads, FormImportSettingsData and the ActivityTemplateScheme): the duplicate check (up
''' to three fields, and ask, ignore or update one match), the group the imported records join
''' (an existing one, or a new one named by a syntax), the history recorded (and the opt-in's),
''' the final lookup, the record manager (current user, a user, by a field's value, in turns, the
''' parent's) and the activity scheduled after the import. Record managers and activities are for
''' paid accounts. 013 (the second generation) has its own window for its V2 forms.
''' </summary>
Public Class frmImportSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds only AutoForm items copied from the main window's list. Changing the selection reloads
    ''' every other control through LoadSettings.
    ''' </summary>
    Friend WithEvents cboForms As New ComboBox With {.Name = "cboForms", .Location = New Point(60, 10), .Size = New Size(300, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents tc As New TabControl With {.Name = "tc", .Location = New Point(12, 40), .Size = New Size(520, 300)}
    ''' <summary>
    ''' Each duplicate field combo starts with a blank item at index 0, meaning no field, followed
    ''' by the database fields' display names.
    ''' </summary>
    Friend WithEvents cboDup1 As New ComboBox With {.Name = "cboDup1", .Location = New Point(120, 15), .Size = New Size(250, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents cboDup2 As New ComboBox With {.Name = "cboDup2", .Location = New Point(120, 42), .Size = New Size(250, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents cboDup3 As New ComboBox With {.Name = "cboDup3", .Location = New Point(120, 69), .Size = New Size(250, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents rbAlwaysAsk As New RadioButton With {.Name = "rbAlwaysAsk", .Text = "Always ask what to do", .Location = New Point(12, 110), .AutoSize = True, .Checked = True}
    Friend WithEvents rbAlwaysIgnore As New RadioButton With {.Name = "rbAlwaysIgnore", .Text = "Skip results matching a record", .Location = New Point(12, 135), .AutoSize = True}
    ''' <summary>
    ''' Only one of the three actions can be on at a time. On OK, any state other than the first two
    ''' maps to AlwaysPrompt.
    ''' </summary>
    Friend WithEvents rbUpdateOnlyIfOneMatch As New RadioButton With {.Name = "rbUpdateOnlyIfOneMatch", .Text = "Update the record when exactly one matches, else ask", .Location = New Point(12, 160), .AutoSize = True}
    Friend WithEvents chkAddToGroup As New CheckBox With {.Name = "chkAddToGroup", .Text = "Add the imported records to a group:", .Location = New Point(12, 15), .AutoSize = True}
    Friend WithEvents rbExistingGroup As New RadioButton With {.Name = "rbExistingGroup", .Text = "Existing group:", .Location = New Point(30, 45), .AutoSize = True}
    Friend WithEvents cboGroups As New ComboBox With {.Name = "cboGroups", .Location = New Point(160, 43), .Size = New Size(250, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents rbNewGroup As New RadioButton With {.Name = "rbNewGroup", .Text = "New group named:", .Location = New Point(30, 75), .AutoSize = True, .Checked = True}
    Friend WithEvents txtNewGroupSyntax As New TextBox With {.Name = "txtNewGroupSyntax", .Location = New Point(160, 73), .Size = New Size(250, 20)}
    Friend WithEvents chkCreateHistory As New CheckBox With {.Name = "chkCreateHistory", .Text = "Record a history:", .Location = New Point(12, 15), .AutoSize = True}
    Friend WithEvents cboHistoryResults As New ComboBox With {.Name = "cboHistoryResults", .Location = New Point(160, 13), .Size = New Size(250, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents txtHistoryRegardingSyntax As New TextBox With {.Name = "txtHistoryRegardingSyntax", .Location = New Point(160, 42), .Size = New Size(250, 20)}
    Friend WithEvents chkCreateHistoryOptin As New CheckBox With {.Name = "chkCreateHistoryOptin", .Text = "Record the opt-in:", .Location = New Point(12, 80), .AutoSize = True}
    Friend WithEvents cboHistoryResultsOptin As New ComboBox With {.Name = "cboHistoryResultsOptin", .Location = New Point(160, 78), .Size = New Size(250, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents chkDisplayLookup As New CheckBox With {.Name = "chkDisplayLookup", .Text = "Look up the imported records after the import", .Location = New Point(12, 15), .AutoSize = True}
    Friend WithEvents chkRecordManager As New CheckBox With {.Name = "chkRecordManager", .Text = "Set the record manager of the imported records:", .Location = New Point(12, 10), .AutoSize = True}
    Friend WithEvents rbRMCurrentUser As New RadioButton With {.Name = "rbRMCurrentUser", .Text = "The user importing", .Location = New Point(30, 38), .AutoSize = True, .Checked = True}
    Friend WithEvents rbRMSpecificUser As New RadioButton With {.Name = "rbRMSpecificUser", .Text = "This user:", .Location = New Point(30, 63), .AutoSize = True}
    ''' <summary>
    ''' Filled with the contact framework's users in Load and matched by the user's ID in
    ''' LoadSettings.
    ''' </summary>
    Friend WithEvents cboRMUsers As New Fenmelix.ACTExpo.Controls.cboACTUsers With {.Name = "cboRMUsers", .Location = New Point(200, 61), .Size = New Size(220, 21)}
    Friend WithEvents rbRMFieldBased As New RadioButton With {.Name = "rbRMFieldBased", .Text = "By the value of the field:", .Location = New Point(30, 88), .AutoSize = True}
    Friend WithEvents cboRMFormFields As New ComboBox With {.Name = "cboRMFormFields", .Location = New Point(200, 86), .Size = New Size(180, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents btnRMValues As New Button With {.Name = "btnRMValues", .Text = "...", .Location = New Point(385, 85), .Size = New Size(35, 23)}
    Friend WithEvents rbRMTurnBased As New RadioButton With {.Name = "rbRMTurnBased", .Text = "Users in turns", .Location = New Point(30, 113), .AutoSize = True}
    Friend WithEvents btnRMTurns As New Button With {.Name = "btnRMTurns", .Text = "...", .Location = New Point(200, 110), .Size = New Size(35, 23)}
    Friend WithEvents rbRMParentRecMgr As New RadioButton With {.Name = "rbRMParentRecMgr", .Text = "The parent record's manager", .Location = New Point(30, 138), .AutoSize = True}
    Friend WithEvents chkCreateActivity As New CheckBox With {.Name = "chkCreateActivity", .Text = "Schedule an activity after the import:", .Location = New Point(12, 10), .AutoSize = True}
    Friend WithEvents cboActivityType As New ComboBox With {.Name = "cboActivityType", .Location = New Point(130, 36), .Size = New Size(150, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "Name"}
    Friend WithEvents cboActivityPriority As New ComboBox With {.Name = "cboActivityPriority", .Location = New Point(360, 36), .Size = New Size(120, 21), .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "Name"}
    Friend WithEvents txtActivityRegarding As New TextBox With {.Name = "txtActivityRegarding", .Location = New Point(130, 63), .Size = New Size(350, 20)}
    ''' <summary>
    ''' LoadSettings assigns the stored day count directly, so the stored value must fit 0 to 365.
    ''' </summary>
    Friend WithEvents updActivityDaysAfterImport As New NumericUpDown With {.Name = "updActivityDaysAfterImport", .Location = New Point(130, 90), .Size = New Size(60, 20), .Maximum = 365}
    ''' <summary>
    ''' Items are "00" to "23", so a selected index equals the hour.
    ''' </summary>
    Friend WithEvents cboActivityHour As New ComboBox With {.Name = "cboActivityHour", .Location = New Point(260, 89), .Size = New Size(45, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    ''' <summary>
    ''' Items run from "00" to "55" in steps of 5, so an index times 5 gives the minute.
    ''' </summary>
    Friend WithEvents cboActivityMinutes As New ComboBox With {.Name = "cboActivityMinutes", .Location = New Point(310, 89), .Size = New Size(45, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents chkTimeless As New CheckBox With {.Name = "chkTimeless", .Text = "Timeless", .Location = New Point(370, 91), .AutoSize = True}
    ''' <summary>
    ''' Durations are in minutes. Loaded values are capped at this Maximum of 1440.
    ''' </summary>
    Friend WithEvents updDuration As New NumericUpDown With {.Name = "updDuration", .Location = New Point(130, 117), .Size = New Size(60, 20), .Maximum = 1440, .Value = 30}
    Friend WithEvents cboLeadTimes As New ComboBox With {.Name = "cboLeadTimes", .Location = New Point(360, 116), .Size = New Size(120, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents rbActivityRecordManager As New RadioButton With {.Name = "rbActivityRecordManager", .Text = "For the record manager", .Location = New Point(30, 148), .AutoSize = True, .Checked = True}
    Friend WithEvents rbActivitySpecificUser As New RadioButton With {.Name = "rbActivitySpecificUser", .Text = "For this user:", .Location = New Point(30, 173), .AutoSize = True}
    Friend WithEvents cboActivityScheduledFor As New Fenmelix.ACTExpo.Controls.cboACTUsers With {.Name = "cboActivityScheduledFor", .Location = New Point(200, 171), .Size = New Size(220, 21)}
    Friend WithEvents chkNonAdmin As New CheckBox With {.Name = "chkNonAdmin", .Text = "Users other than administrators may change the import settings", .Location = New Point(12, 350), .AutoSize = True}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(376, 375), .Size = New Size(75, 25)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(457, 375), .Size = New Size(75, 25), .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' The record manager choices sit on a panel, so that a single Enabled switch in EnableControls
    ''' covers them all.
    ''' </summary>
    Private ReadOnly gbRecordManager As New Panel With {.Location = New Point(0, 30), .Size = New Size(510, 200)}
    Private ReadOnly gbActivity As New Panel With {.Location = New Point(0, 30), .Size = New Size(510, 220)}

    Private ReadOnly _frmMain As frmMain
    Private ReadOnly _FormNameToSelect As String
    ''' <summary>
    ''' Set by LoadSettings; OK does nothing but cancel while it is Nothing.
    ''' </summary>
    Private currentForm As AutoForm
    ''' <summary>
    ''' The loaded settings. OK writes into its Data and sends the whole object back.
    ''' </summary>
    Private fis As FormImportSettings
    ''' <summary>
    ''' The form's activity templates. Only the first is shown, and OK replaces the list with at
    ''' most one.
    ''' </summary>
    Private ats As ActivityTemplateScheme
    ''' <summary>
    ''' Alarm lead times in minutes, index for index with the items of cboLeadTimes: -1 is "No
    ''' alarm", 60 is "1 hour", 1440 is "1 day" and 7200 is "5 days". Loading and saving both go
    ''' through this array.
    ''' </summary>
    Private Shared ReadOnly LeadMinutes As Integer() = {-1, 0, 5, 10, 15, 30, 60, 1440, 7200}

    Public Sub New(ByVal frm As frmMain)
        ' Without a form name, Load falls back to the main window's selected form.
        Me.New(frm, Nothing)
    End Sub

    Public Sub New(ByVal frm As frmMain, ByVal FormNameToSelect As String)
        _frmMain = frm : _FormNameToSelect = FormNameToSelect
        Text = "Import Settings"
        Controls.Add(New Label With {.Text = "Form:", .Location = New Point(12, 13), .AutoSize = True})
        AddPage("Duplicates", New Label With {.Text = "Duplicate if equal:", .Location = New Point(12, 18), .AutoSize = True}, cboDup1, cboDup2, cboDup3, rbAlwaysAsk, rbAlwaysIgnore, rbUpdateOnlyIfOneMatch)
        AddPage("Group", chkAddToGroup, rbExistingGroup, cboGroups, rbNewGroup, txtNewGroupSyntax)
        AddPage("History", chkCreateHistory, cboHistoryResults, New Label With {.Text = "Regarding:", .Location = New Point(30, 45), .AutoSize = True}, txtHistoryRegardingSyntax, chkCreateHistoryOptin, cboHistoryResultsOptin)
        AddPage("Lookup", chkDisplayLookup)
        gbRecordManager.Controls.AddRange({rbRMCurrentUser, rbRMSpecificUser, cboRMUsers, rbRMFieldBased, cboRMFormFields, btnRMValues, rbRMTurnBased, btnRMTurns, rbRMParentRecMgr})
        ' The controls were declared with tab page coordinates, and the panel starts 30 pixels
        ' down. Moving each one up 30 keeps it where it was declared: rbRMCurrentUser, declared at
        ' 38, sits at 8 in the panel, which is 38 on the page.
        For Each c As Control In gbRecordManager.Controls
            c.Top -= 30
        Next
        AddPage("Record Manager", chkRecordManager, gbRecordManager)
        gbActivity.Controls.AddRange({New Label With {.Text = "Type:", .Location = New Point(12, 39), .AutoSize = True}, cboActivityType, New Label With {.Text = "Priority:", .Location = New Point(300, 39), .AutoSize = True}, cboActivityPriority,
            New Label With {.Text = "Regarding:", .Location = New Point(12, 66), .AutoSize = True}, txtActivityRegarding, New Label With {.Text = "Days after import:", .Location = New Point(12, 92), .AutoSize = True}, updActivityDaysAfterImport,
            New Label With {.Text = "At:", .Location = New Point(230, 92), .AutoSize = True}, cboActivityHour, cboActivityMinutes, chkTimeless, New Label With {.Text = "Minutes long:", .Location = New Point(12, 119), .AutoSize = True}, updDuration,
            New Label With {.Text = "Alarm:", .Location = New Point(300, 119), .AutoSize = True}, cboLeadTimes, rbActivityRecordManager, rbActivitySpecificUser, cboActivityScheduledFor})
        For Each c As Control In gbActivity.Controls
            c.Top -= 30
        Next
        AddPage("Activity", chkCreateActivity, gbActivity)
        Controls.AddRange({cboForms, tc, chkNonAdmin, btnOK, btnCancel})
        ' Hours are padded to two digits, so their index and their value agree.
        For h = 0 To 23 : cboActivityHour.Items.Add(h.ToString("00")) : Next
        For m = 0 To 55 Step 5 : cboActivityMinutes.Items.Add(m.ToString("00")) : Next
        ' These nine texts must stay in the same order as LeadMinutes.
        cboLeadTimes.Items.AddRange({"No alarm", "0 minute", "5 minutes", "10 minutes", "15 minutes", "30 minutes", "1 hour", "1 day", "5 days"})
        AcceptButton = btnOK : CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog : MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(544, 410)
    End Sub

    Private Sub AddPage(ByVal title As String, ByVal ParamArray content As Control())
        ' Each page gets its controls at their declared positions, then is appended, so pages
        ' appear in the order of the calls.
        Dim p As New TabPage(title)
        p.Controls.AddRange(content)
        tc.TabPages.Add(p)
    End Sub

    Private Sub frmImportSettings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        cboForms.DisplayMember = "DisplayName"
        ' The main window's list can hold items other than forms; only AutoForm items are copied.
        For Each item In _frmMain.cboForms.Items
            If TypeOf item Is AutoForm Then cboForms.Items.Add(item)
        Next
        cboRMUsers.Populate(Plugin.ACTAPPL)
        cboActivityScheduledFor.Populate(Plugin.ACTAPPL)
        cboGroups.DisplayMember = "Name"
        ' The groups are the framework's current groups. LoadSettings matches the saved group
        ' against them by ID.
        cboGroups.Items.AddRange(Plugin.ACTAPPL.ActFramework.Groups.GetGroups(Nothing).Cast(Of Object)().ToArray())
        ' Both history combos get the same history types, so either one can show any type.
        For Each cbo In {cboHistoryResults, cboHistoryResultsOptin}
            cbo.DisplayMember = "Name"
            cbo.Items.AddRange(Plugin.ACTAPPL.ActFramework.Histories.GetHistoryTypes())
        Next
        cboActivityType.Items.AddRange(Plugin.ACTAPPL.ActFramework.Activities.GetActivityTypes())
        cboActivityPriority.Items.AddRange(Plugin.ACTAPPL.ActFramework.Activities.GetActivityPriorities(True))
        ' The non-administrator choice is read from the user settings and written back only after
        ' a successful save.
        chkNonAdmin.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.DISABLE_ADMINBLOCK_IMPORTSETTINGS, ApplicationSettings.Location.UserSettings)
        ' Record managers and activities are enabled only when a customer user exists and its
        ' service type differs from the one tested here. When they are disabled, their check boxes
        ' can still show loaded settings.
        Dim paid = Plugin.CustomerUser IsNot Nothing AndAlso Plugin.CustomerUser.ServiceType <> "T"
        chkRecordManager.Enabled = paid
        chkCreateActivity.Enabled = paid
        ' Every form whose name matches is selected in turn, so with duplicate names the last one
        ' wins. Each selection raises SelectedIndexChanged and loads that form.
        For Each f As AutoForm In cboForms.Items
            If f.Name = _FormNameToSelect Then cboForms.SelectedItem = f
        Next
        ' The main window's selected form is used only when no name matched and that selection is
        ' a form.
        If cboForms.SelectedItem Is Nothing AndAlso TypeOf _frmMain.cboForms.SelectedItem Is AutoForm Then cboForms.SelectedItem = _frmMain.cboForms.SelectedItem
        ' When nothing matched, the first form is taken. With no forms, nothing is loaded and OK
        ' cancels.
        If cboForms.SelectedItem Is Nothing AndAlso cboForms.Items.Count > 0 Then cboForms.SelectedIndex = 0
    End Sub

    Private Sub cboForms_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboForms.SelectedIndexChanged
        LoadSettings(CType(cboForms.SelectedItem, AutoForm))
    End Sub

    ''' <summary>The form's fields that are fields of the database (the add-on's own are not).</summary>
    Private Function DatabaseFields() As IEnumerable(Of FieldDetailsAndSchema)
        ' A field counts when its real name differs from its display name.
        Return currentForm.FieldDetailsAndSchemas.Where(Function(f) f.RealName <> f.DisplayName)
    End Function

    Private Sub LoadSettings(ByVal af As AutoForm)
        ' currentForm is set before the server calls, so it names the chosen form even if they
        ' fail.
        currentForm = af
        Try
            ' Both the settings and the activity scheme are fetched for the form; the scheme also
            ' needs the customer's API key.
            fis = Plugin.ServiceClient.GetImportSettings(af.ID)
            ats = Plugin.ServiceClient.GetActivityTemplateScheme(af.ID, Plugin.CustomerUser.APIKey)
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex)
            ' After a connection problem the method returns before touching any control.
            Exit Sub
        End Try
        ' A settings object without data gets empty data, because OK writes into fis.Data.
        If fis.Data Is Nothing Then fis.Data = New FormImportSettingsData()
        ' Values are read from the validated copy, which provides the group and history types as
        ' objects that are compared or selected below. OK writes into fis.Data.
        Dim vfis = Plugin.GetValidatedImportSettings(fis)

        ' Saved as comma-separated display names. No saved fields gives one empty entry, which
        ' selects the blank item.
        Dim dups = If(vfis.DuplicateCheckFields, "").Split(","c)
        Dim combos = {cboDup1, cboDup2, cboDup3}
        For i = 0 To 2
            combos(i).Items.Clear()
            combos(i).Items.Add("")
            combos(i).Items.AddRange(DatabaseFields().Select(Function(f) f.DisplayName).ToArray())
            ' Each combo takes the saved field at its own position. A missing position, or a name
            ' no longer in the list (IndexOf gives -1), falls back to the blank item. For example,
            ' "E-mail,City" with City gone selects E-mail, then blank, then blank.
            combos(i).SelectedIndex = Math.Max(0, If(i < dups.Length, combos(i).Items.IndexOf(dups(i)), 0))
        Next
        ' Reset first, so that a previous form's action does not remain when the saved action is
        ' neither of the two below.
        rbAlwaysAsk.Checked = True
        If vfis.Action = DuplicateManagementAction.AlwaysIgnore Then rbAlwaysIgnore.Checked = True
        If vfis.Action = DuplicateManagementAction.UpdateIfOneMatch Then rbUpdateOnlyIfOneMatch.Checked = True

        ' Adding to a group is on when a new group is wanted or an existing group is saved. The
        ' new-group option is the default whenever no group is saved.
        chkAddToGroup.Checked = vfis.CreateNewGroup OrElse vfis.Group IsNot Nothing
        rbExistingGroup.Checked = vfis.Group IsNot Nothing
        rbNewGroup.Checked = vfis.Group Is Nothing
        ' The saved group is matched by ID among the listed groups. When there is no match,
        ' nothing is selected, and OK will refuse while the existing group option is on.
        cboGroups.SelectedItem = cboGroups.Items.Cast(Of Act.Framework.Groups.Group)().FirstOrDefault(Function(g) vfis.Group IsNot Nothing AndAlso g.ID = vfis.Group.ID)
        txtNewGroupSyntax.Text = If(vfis.GroupNameSyntax, "")

        ' A history is recorded when a history type is saved, and the opt-in history follows the
        ' same rule.
        chkCreateHistory.Checked = vfis.HistoryType IsNot Nothing
        cboHistoryResults.SelectedItem = vfis.HistoryType
        txtHistoryRegardingSyntax.Text = If(vfis.RegardingSyntax, "")
        chkCreateHistoryOptin.Checked = vfis.HistoryTypeOptin IsNot Nothing
        cboHistoryResultsOptin.SelectedItem = vfis.HistoryTypeOptin
        chkDisplayLookup.Checked = vfis.DisplayLookup

        cboRMFormFields.DisplayMember = "DisplayName"
        cboRMFormFields.Items.Clear()
        ' Only check box fields and fields with dropdown items can decide the record manager,
        ' since both have a known set of values.
        cboRMFormFields.Items.AddRange(currentForm.FieldDetailsAndSchemas.Where(Function(f) f.FieldType = TypeOfField.Checkbox OrElse f.DropdownItems <> String.Empty).ToArray())
        Dim rm = vfis.RecordManagerSettings
        chkRecordManager.Checked = rm IsNot Nothing
        ' The button Tags carry the value-to-user pairs and the turns. They are cleared so that a
        ' previous form's values do not reach this one.
        btnRMValues.Tag = Nothing : btnRMTurns.Tag = Nothing
        ' The user importing is the default choice, kept for that type and whenever no settings
        ' are saved.
        rbRMCurrentUser.Checked = True
        If rm IsNot Nothing Then
            Select Case rm.Type
                Case RecordManagerEnum.SpecificUser
                    rbRMSpecificUser.Checked = True
                    For Each u As Act.Framework.Users.User In cboRMUsers.Items
                        ' The saved manager is matched by the text of the user's ID. When there is
                        ' no match, the previous selection stays.
                        If u.ID.ToString = rm.SpecificManagerID Then cboRMUsers.SelectedItem = u
                    Next
                Case RecordManagerEnum.FieldValueBased
                    rbRMFieldBased.Checked = True
                    For Each f As FieldDetailsAndSchema In cboRMFormFields.Items
                        If f.RealName = rm.ReferenceField Then cboRMFormFields.SelectedItem = f
                    Next
                    ' The pairs are kept on the button until OK, or until btnRMValues_Click
                    ' replaces them.
                    btnRMValues.Tag = rm.ValueUserPairs
                Case RecordManagerEnum.TurnBased
                    rbRMTurnBased.Checked = True
                    btnRMTurns.Tag = rm.Turns
                Case RecordManagerEnum.ParentRecord
                    rbRMParentRecMgr.Checked = True
            End Select
        End If

        ' Only the first activity template is used; no scheme or an empty one means no activity.
        Dim at = If(ats Is Nothing OrElse ats.ActivityTemplates Is Nothing OrElse ats.ActivityTemplates.Count = 0, Nothing, ats.ActivityTemplates(0))
        chkCreateActivity.Checked = at IsNot Nothing
        ' With no template, the type with ID 1 and the priority with ID 0 are chosen, if the
        ' framework has them.
        cboActivityType.SelectedItem = cboActivityType.Items.Cast(Of Act.Framework.Activities.ActivityType)().FirstOrDefault(Function(t) t.ActivityTypeId = If(at?.ActivityTypeID, 1))
        cboActivityPriority.SelectedItem = cboActivityPriority.Items.Cast(Of Act.Framework.Activities.ActivityPriority)().FirstOrDefault(Function(p) p.Id = If(at?.PriorityID, 0))
        txtActivityRegarding.Text = If(at?.Regarding, "")
        updActivityDaysAfterImport.Value = If(at?.DaysAfter, 0)
        ' Without a template, the time defaults to 09:00. A stored minute is rounded down to its
        ' 5-minute step: 37 shows as "35".
        cboActivityHour.SelectedIndex = If(at Is Nothing, 9, at.Time.Hour)
        cboActivityMinutes.SelectedIndex = If(at Is Nothing, 0, at.Time.Minute \ 5)
        chkTimeless.Checked = If(at?.isTimeless, False)
        ' Without a template the duration is 30; a longer stored duration is capped at 1440.
        updDuration.Value = Math.Min(updDuration.Maximum, If(at?.Duration, 30))
        ' The stored lead time is looked up in LeadMinutes. No template gives 5, which is index 2
        ' ("5 minutes"), and an unlisted value such as 20 gives -1, which becomes index 0 ("No
        ' alarm").
        cboLeadTimes.SelectedIndex = Math.Max(0, Array.IndexOf(LeadMinutes, If(at?.LeadMinutes, 5)))
        rbActivityRecordManager.Checked = True
        ' An empty scheduled-for ID, or the empty Guid as text, means the activity is for the
        ' record manager. Only another ID selects a specific user, matched by the text of the
        ' user's ID.
        If at IsNot Nothing AndAlso at.SchedForID <> String.Empty AndAlso at.SchedForID <> Guid.Empty.ToString Then
            rbActivitySpecificUser.Checked = True
            For Each u As Act.Framework.Users.User In cboActivityScheduledFor.Items
                If u.ID.ToString = at.SchedForID Then cboActivityScheduledFor.SelectedItem = u
            Next
        End If
        ' Runs last, so that the enabled states match everything just loaded.
        EnableControls()
    End Sub

    Private Sub EnableControls()
        ' The combos form a chain. The second is usable only when the first names a field, and the
        ' third only when the second is usable and names one. For example, a blank first combo
        ' disables both others, whatever they show.
        cboDup2.Enabled = cboDup1.SelectedIndex > 0
        cboDup3.Enabled = cboDup2.Enabled AndAlso cboDup2.SelectedIndex > 0
        For Each c As Control In {rbExistingGroup, rbNewGroup}
            c.Enabled = chkAddToGroup.Checked
        Next
        ' The group list and the name syntax are each usable only under their own option while
        ' adding to a group is on.
        cboGroups.Enabled = chkAddToGroup.Checked AndAlso rbExistingGroup.Checked
        txtNewGroupSyntax.Enabled = chkAddToGroup.Checked AndAlso rbNewGroup.Checked
        cboHistoryResults.Enabled = chkCreateHistory.Checked
        txtHistoryRegardingSyntax.Enabled = chkCreateHistory.Checked
        cboHistoryResultsOptin.Enabled = chkCreateHistoryOptin.Checked
        ' Disabling the panel disables every control on it, whatever the lines below set.
        gbRecordManager.Enabled = chkRecordManager.Checked
        cboRMUsers.Enabled = rbRMSpecificUser.Checked
        cboRMFormFields.Enabled = rbRMFieldBased.Checked
        ' The values button needs a chosen field, because the values window is built for that
        ' field.
        btnRMValues.Enabled = rbRMFieldBased.Checked AndAlso cboRMFormFields.SelectedItem IsNot Nothing
        btnRMTurns.Enabled = rbRMTurnBased.Checked
        gbActivity.Enabled = chkCreateActivity.Checked
        ' A timeless activity has no time of day, so the hour and minute are locked.
        cboActivityHour.Enabled = Not chkTimeless.Checked
        cboActivityMinutes.Enabled = Not chkTimeless.Checked
        cboActivityScheduledFor.Enabled = rbActivitySpecificUser.Checked
    End Sub

    Private Sub Controls_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles cboDup1.SelectedIndexChanged, cboDup2.SelectedIndexChanged, cboDup3.SelectedIndexChanged, chkAddToGroup.CheckedChanged, rbExistingGroup.CheckedChanged, rbNewGroup.CheckedChanged,
        chkCreateHistory.CheckedChanged, chkCreateHistoryOptin.CheckedChanged, chkRecordManager.CheckedChanged, rbRMSpecificUser.CheckedChanged, rbRMFieldBased.CheckedChanged, rbRMTurnBased.CheckedChanged, cboRMFormFields.SelectedIndexChanged,
        chkCreateActivity.CheckedChanged, chkTimeless.CheckedChanged, rbActivitySpecificUser.CheckedChanged
        ' Every choice that another control depends on is routed here, so the enabled states are
        ' recomputed after each change.
        EnableControls()
    End Sub

    Private Sub btnRMValues_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRMValues.Click
        ' The values window gets the chosen field and the current pairs. Only OK replaces the
        ' pairs on the button.
        Dim f As New frmRMAssignmentThroughValues(CType(cboRMFormFields.SelectedItem, FieldDetailsAndSchema), CType(btnRMValues.Tag, List(Of ParameterNameValuePair)))
        If f.ShowDialog() = DialogResult.OK Then btnRMValues.Tag = f.ReturnedPairs
    End Sub

    Private Sub btnRMTurns_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRMTurns.Click
        ' Turns are edited the same way: the window gets the current turns, and OK replaces them
        ' on the button.
        Dim f As New frmRMTurns(CType(btnRMTurns.Tag, Turns))
        If f.ShowDialog() = DialogResult.OK Then btnRMTurns.Tag = f.ReturnedTurns
    End Sub

    ''' <summary>Saves the form's import settings and its activity on the server.</summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' With no form loaded there is nothing to save, so the window just closes as cancelled.
        If currentForm Is Nothing Then
            DialogResult = DialogResult.Cancel
            Exit Sub
        End If
        ' Both group checks only apply while adding to a group is on. They leave the window open
        ' so the choice can be made.
        If chkAddToGroup.Checked AndAlso rbExistingGroup.Checked AndAlso cboGroups.SelectedItem Is Nothing Then
            MessageBox.Show("You need to select the group!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If chkAddToGroup.Checked AndAlso rbNewGroup.Checked AndAlso txtNewGroupSyntax.Text.Trim = String.Empty Then
            MessageBox.Show("You need to enter the name of the new group!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim d = fis.Data
        ' Only enabled combos with a field are joined, so the chain in EnableControls decides what
        ' is saved. For example, "E-mail", blank, "City" saves just "E-mail", since the third
        ' combo is disabled.
        d.DuplicateCheckFields = String.Join(",", {cboDup1, cboDup2, cboDup3}.Where(Function(c) c.Enabled AndAlso c.SelectedIndex > 0).Select(Function(c) CStr(c.SelectedItem)))
        d.DuplicateManagementAction = If(rbAlwaysIgnore.Checked, DuplicateManagementAction.AlwaysIgnore, If(rbUpdateOnlyIfOneMatch.Checked, DuplicateManagementAction.UpdateIfOneMatch, DuplicateManagementAction.AlwaysPrompt))
        d.CreateNewGroup = chkAddToGroup.Checked AndAlso rbNewGroup.Checked
        ' The name syntax is saved even when an existing group is chosen or grouping is off.
        d.GroupNameSyntax = txtNewGroupSyntax.Text
        ' The existing group's ID is saved only for that option; otherwise it is an empty string.
        d.GroupID = If(chkAddToGroup.Checked AndAlso rbExistingGroup.Checked, CType(cboGroups.SelectedItem, Act.Framework.Groups.Group).ID.ToString, "")
        ' A history type ID is saved only when its box is on and a type is selected, so a checked
        ' box with no type saves no history.
        d.HistoryID = If(chkCreateHistory.Checked AndAlso cboHistoryResults.SelectedItem IsNot Nothing, CType(cboHistoryResults.SelectedItem, Act.Framework.Histories.HistoryType).HistoryTypeId.ToString, "")
        d.RegardingSyntax = txtHistoryRegardingSyntax.Text
        d.HistoryOptinID = If(chkCreateHistoryOptin.Checked AndAlso cboHistoryResultsOptin.SelectedItem IsNot Nothing, CType(cboHistoryResultsOptin.SelectedItem, Act.Framework.Histories.HistoryType).HistoryTypeId.ToString, "")
        d.DisplayLookup = chkDisplayLookup.Checked
        If chkRecordManager.Checked Then
            ' The existing settings object is reused when there is one.
            Dim rm = If(d.RecordManagerSettings, New RecordManagerSettings())
            ' The options are tested in order, and the user importing is the fallback.
            rm.Type = If(rbRMSpecificUser.Checked, RecordManagerEnum.SpecificUser, If(rbRMFieldBased.Checked, RecordManagerEnum.FieldValueBased, If(rbRMTurnBased.Checked, RecordManagerEnum.TurnBased, If(rbRMParentRecMgr.Checked, RecordManagerEnum.ParentRecord, RecordManagerEnum.CurrentUser))))
            rm.SpecificManagerID = If(rbRMSpecificUser.Checked AndAlso cboRMUsers.SelectedItem IsNot Nothing, CType(cboRMUsers.SelectedItem, Act.Framework.Users.User).ID.ToString, "")
            rm.ReferenceField = If(rbRMFieldBased.Checked AndAlso cboRMFormFields.SelectedItem IsNot Nothing, CType(cboRMFormFields.SelectedItem, FieldDetailsAndSchema).RealName, "")
            ' The pairs and turns from the button Tags are saved whichever type is chosen,
            ' including Nothing when they were never set.
            rm.ValueUserPairs = CType(btnRMValues.Tag, List(Of ParameterNameValuePair))
            rm.Turns = CType(btnRMTurns.Tag, Turns)
            d.RecordManagerSettings = rm
        Else
            ' Turning record managers off removes their settings altogether.
            d.RecordManagerSettings = Nothing
        End If
        If ats Is Nothing Then ats = New ActivityTemplateScheme()
        ' The template list is always replaced, so turning the activity off saves an empty list
        ' and removes the activity.
        ats.ActivityTemplates = New List(Of ActivityTemplate)
        If chkCreateActivity.Checked Then
            Dim at As New ActivityTemplate()
            ' When the framework lists are empty and nothing is selected, the type and the
            ' priority are saved as 0.
            at.ActivityTypeID = If(CType(cboActivityType.SelectedItem, Act.Framework.Activities.ActivityType)?.ActivityTypeId, 0)
            at.PriorityID = If(CType(cboActivityPriority.SelectedItem, Act.Framework.Activities.ActivityPriority)?.Id, 0)
            at.Regarding = txtActivityRegarding.Text
            at.DaysAfter = CInt(updActivityDaysAfterImport.Value)
            ' Only the hour and minute matter, and they are what LoadSettings reads back. An
            ' unselected combo counts as index 0.
            at.Time = New Date(2000, 1, 1, Math.Max(0, cboActivityHour.SelectedIndex), Math.Max(0, cboActivityMinutes.SelectedIndex) * 5, 0)
            at.isTimeless = chkTimeless.Checked
            at.Duration = CInt(updDuration.Value)
            ' The selected alarm text is turned back into minutes through LeadMinutes.
            at.LeadMinutes = LeadMinutes(Math.Max(0, cboLeadTimes.SelectedIndex))
            ' Without a specific user, the empty Guid as text is saved. LoadSettings reads it as
            ' the record manager.
            at.SchedForID = If(rbActivitySpecificUser.Checked AndAlso cboActivityScheduledFor.SelectedItem IsNot Nothing, CType(cboActivityScheduledFor.SelectedItem, Act.Framework.Users.User).ID.ToString, Guid.Empty.ToString)
            at.ActivitySeriesID = ""
            ats.ActivityTemplates.Add(at)
        End If
        Dim saved As Boolean
        Try
            ' AndAlso sends the activity scheme only if the import settings were saved. A False
            ' reply or an exception leaves saved False, which shows the message.
            saved = Plugin.ServiceClient.SetImportSettings(fis) AndAlso Plugin.ServiceClient.SetActivityTemplateScheme(currentForm.ID, Plugin.CustomerUser.APIKey, ats)
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex)
        End Try
        If Not saved Then
            MessageBox.Show("An error occurred: unable to save the import settings on the Automatic Web Forms server!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' The non-administrator choice is stored locally only after both saves succeeded; the
        ' window then closes.
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.DISABLE_ADMINBLOCK_IMPORTSETTINGS, chkNonAdmin.Checked, ApplicationSettings.Location.UserSettings)
        DialogResult = DialogResult.OK
    End Sub
End Class
