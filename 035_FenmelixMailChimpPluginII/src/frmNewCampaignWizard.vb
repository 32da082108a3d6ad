' Drives a five-step tab wizard that copies an existing MailChimp campaign under a new name and
' then saves, sends or schedules it for a chosen audience. Next and Previous dispatch on
' TabControl1.SelectedTab to PxtoPy methods that validate input and move between P0 and P4, while
' the combo and radio handlers keep the current* fields in step with the selection. Campaign
' loading, impact evaluation and contact export run on BackgroundWorkers whose completion handlers
' carry the flow on in the UI thread. CreateCampaign builds newCampaign once, and every later
' action reuses it. The chosen list, template campaign and audience are written to user settings
' on close and restored the next time the form opens.
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Shared.Collections
Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading
Imports Fenmelix.MailChimpConnectII
Imports Fenmelix.MailChimpConnectII.MailChimp.MailChimpManager
Imports Fenmelix.MailChimpConnectII.Campaigns
Imports Fenmelix.MailChimpConnectII.Lists
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTAppUI
Imports Fenmelix.ACTMonit
Imports Windows = System.Windows

Public Class frmNewCampaignWizard
    ''' <summary>
    ''' Holds the list given to the second constructor; when it is set, the wizard starts at P1 and
    ''' skips both the list choice and the background campaign loading.
    ''' </summary>
    Private _list1 As MailingList
    ''' <summary>
    ''' The list the campaign is built for, set from cboLists or from _list1; every step from P1 on
    ''' dereferences it.
    ''' </summary>
    Private currentList As MailingList
    ''' <summary>
    ''' The template campaign picked in cboCampaigns; CreateCampaign replicates it, and btnNext
    ''' stays enabled only while it is set.
    ''' </summary>
    Private currentCampaign As MailingCampaign = Nothing
    ''' <summary>
    ''' These three fields hold the audience picked in their combos; each stays Nothing until a
    ''' selection is made, which P2toP3 checks before leaving P2.
    ''' </summary>
    Private currentStaticSegment As MailingStaticSegment = Nothing
    Private currentSavedSegment As MailingSavedSegment = Nothing
    Private currentMailingGroup As MailingGroup = Nothing
    ''' <summary>
    ''' Act! group picked in cboActGroups; changing it discards any impact evaluation.
    ''' </summary>
    Private currentActGroup As Group
    ''' <summary>
    ''' Campaigns offered as templates, either given to the constructor or rebuilt by
    ''' bwGetCampaigns_DoWork from the ready or sent campaigns of currentList.
    ''' </summary>
    Private _canBeTemplateCampaigns As List(Of MailingCampaign)
    ''' <summary>
    ''' Toggled on before background work and off again in each worker's completion handler.
    ''' </summary>
    Private statusForm As New FormWithStatusStrip(Me)
    ''' <summary>
    ''' Filled by P3toP4 only when rbSchedule is checked; ScheduleOrSendNewCampaign reads its Value
    ''' when scheduling.
    ''' </summary>
    Private sendDate As Nullable(Of DateTime)
    ''' <summary>
    ''' Written by bwExportContacts_DoWork on the worker thread and read by its completion handler
    ''' to choose between sending and reporting a failure.
    ''' </summary>
    Private segmentAssigned As Boolean
    ''' <summary>
    ''' Public so the caller can read the campaign after the dialog closes; CreateCampaign fills it
    ''' once and leaves it alone afterwards.
    ''' </summary>
    Public newCampaign As MailingCampaign
    Private cost As String
    ''' <summary>
    ''' Nothing means not evaluated; the handlers that change the audience reset it so a new
    ''' evaluation is made.
    ''' </summary>
    Private toBeAddedList As List(Of Contact) 'holds the contacts to be added for the export current lookup or group option
    ''' <summary>
    ''' True when btnGo started the evaluation, so its completion handler goes on to the export;
    ''' False when btnImpact only asked for the count.
    ''' </summary>
    Private forcedEvaluation As Boolean
    ''' <summary>
    ''' The static segment created during the export; Nothing after the export means the segment
    ''' could not be created.
    ''' </summary>
    Private newSegment As MailingStaticSegment = Nothing

    ''' <summary>
    ''' Delays the list-dependent loading to a single Tick after Load.
    ''' </summary>
    Private WithEvents LoadingTimer As System.Windows.Forms.Timer

#Region "Form"


    ''' <summary>
    ''' Stores the selections in user settings however the form closes, so LoadingTimer_Tick,
    ''' LoadCampaignsInCombo and initializeAfterListKnown can restore them next time.
    ''' NEWCAMPAIGN_SENTTO holds a code: 0 all subscribers, 1 mailing group, 2 static segment, 3
    ''' saved segment, 4 current lookup, 5 Act! group.
    ''' </summary>
    Private Sub frmNewCampaignWizard_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'save the selected list if any
        If Not currentList Is Nothing Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEWCAMPAIGN_LISTID, currentList.Id, ApplicationSettings.Location.User)
        End If

        'save the selected campaign if any
        If Not currentCampaign Is Nothing Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEWCAMPAIGN_CAMPAIGNID, currentCampaign.Id, ApplicationSettings.Location.User)
        End If

        'save the to choices if any
        If rbAll.Checked Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEWCAMPAIGN_SENTTO, "0", ApplicationSettings.Location.User)
            ' The all-subscribers and lookup choices carry no id, so any stored id is removed.
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.NEWCAMPAIGN_SENTTOID, ApplicationSettings.Location.User)
        ElseIf rbMailingGroup.Checked Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEWCAMPAIGN_SENTTO, "1", ApplicationSettings.Location.User)
            If Not currentMailingGroup Is Nothing Then
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEWCAMPAIGN_SENTTOID, currentMailingGroup.GroupingID, ApplicationSettings.Location.User)
            End If
        ElseIf rbStaticSegment.Checked Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEWCAMPAIGN_SENTTO, "2", ApplicationSettings.Location.User)
            If Not currentStaticSegment Is Nothing Then
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEWCAMPAIGN_SENTTOID, currentStaticSegment.Id, ApplicationSettings.Location.User)
            End If
        ElseIf rbSavedSegment.Checked Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEWCAMPAIGN_SENTTO, "3", ApplicationSettings.Location.User)
            If Not currentSavedSegment Is Nothing Then
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEWCAMPAIGN_SENTTOID, currentSavedSegment.Id, ApplicationSettings.Location.User)
            End If
        ElseIf rbCurrentLookup.Checked Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEWCAMPAIGN_SENTTO, "4", ApplicationSettings.Location.User)
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.NEWCAMPAIGN_SENTTOID, ApplicationSettings.Location.User)
        ElseIf rbActGroup.Checked Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEWCAMPAIGN_SENTTO, "5", ApplicationSettings.Location.User)
            If Not currentActGroup Is Nothing Then
                ' Act! group ids are Guids stored as text; initializeAfterListKnown parses them
                ' back with New Guid.
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEWCAMPAIGN_SENTTOID, currentActGroup.ID.ToString, ApplicationSettings.Location.User)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaves _list1 and _canBeTemplateCampaigns Nothing, so LoadingTimer_Tick shows P0 and the
    ''' template campaigns are loaded only after a list is chosen.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Used when the list and its template campaigns are already known; LoadingTimer_Tick then
    ''' calls initializeAfterListKnown directly instead of going through P0.
    ''' </summary>
    Public Sub New(list As MailingList, canBeTemplateCampaigns As List(Of MailingCampaign))

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _list1 = list
        _canBeTemplateCampaigns = canBeTemplateCampaigns
        TabControl1.SelectedTab = P1
    End Sub

    ''' <summary>
    ''' Fills the controls that don't depend on a list, then hands the list-dependent loading to
    ''' LoadingTimer so it runs after Load returns; the wait cursor set here is reset at the end of
    ''' LoadingTimer_Tick.
    ''' </summary>
    Private Sub frmNewCampaign_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'This prevents errors about crosthreading when populating the combo lists.
        CheckForIllegalCrossThreadCalls = False

        'populate the time comboboxes
        PopulateTime()

        'populate act groups combo box
        LoadActGroupsInCombo()

        'initialize the lists if needed
        Me.Cursor = Cursors.WaitCursor
        LoadingTimer = New System.Windows.Forms.Timer()
        LoadingTimer.Interval = 500
        ' With an interval of 500 the single Tick comes about half a second later; this is a
        ' Windows Forms timer, so Tick runs on the UI thread.
        LoadingTimer.Enabled = True
        AddHandler LoadingTimer.Tick, AddressOf LoadingTimer_Tick
    End Sub

    Private Sub LoadingTimer_Tick(sender As Object, e As EventArgs)
        ' Disabling the timer first makes the loading run only once.
        CType(sender, System.Windows.Forms.Timer).Enabled = False
        If _list1 Is Nothing Then
            'load the mailing lists to cboLists
            If Not Plugin.mailingListsList Is Nothing Then
                ' When Plugin.mailingListsList is Nothing, cboLists stays empty and P0toP1 reports
                ' that no list is selected.
                cboLists.Items.AddRange(Plugin.mailingListsList.ToArray)
                cboLists.DisplayMember = "Name"
            End If

            TabControl1.SelectedTab = P0
            Me.ActiveControl = cboLists

            'select last list selected
            Dim listId As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.NEWCAMPAIGN_LISTID, ApplicationSettings.Location.User)
            ' Selecting the stored list raises cboLists_SelectedIndexChanged, which sets
            ' currentList; an id that is no longer in the combo leaves nothing selected.
            If Not listId = String.Empty Then
                For Each list As MailingList In cboLists.Items
                    If list.Id = listId Then
                        cboLists.SelectedItem = list
                        Exit For
                    End If
                Next
            End If

            ' With exactly one list, that list is selected even when no stored id matched.
            If cboLists.Items.Count = 1 Then
                cboLists.SelectedIndex = 0
            End If
        Else
            ' The list passed in is used as it is; its template campaigns came with it, so no
            ' background load is needed.
            currentList = _list1
            TabControl1.SelectedTab = P1
            Me.ActiveControl = txtName
            initializeAfterListKnown()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills the list-dependent combos from currentList and restores the stored audience choice. It
    ''' must run only after currentList is set, because the rbAll caption reads currentList.Name. It
    ''' is called from LoadingTimer_Tick or from bwGetCampaigns_RunWorkerCompleted.
    ''' </summary>
    Private Sub initializeAfterListKnown()
        'load the saved campaigns to combo
        LoadCampaignsInCombo()

        'load static segments to combo
        LoadStaticSegmentsInCombo()

        'load the saved segments to combo
        LoadSavedSegmentsInCombo()

        'load the mail groups to combo
        LoadMailingGroupsInCombo()

        rbAll.Text = String.Format("All Subscribers of the '{0}' list.", currentList.Name)

        'restore last selected send to values 
        Dim setting As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.NEWCAMPAIGN_SENTTO, ApplicationSettings.Location.User)
        Dim sentToId As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.NEWCAMPAIGN_SENTTOID, ApplicationSettings.Location.User)
        Const defaultID As String = ""
        ' Restoring a combo selection also raises that combo's SelectedIndexChanged handler, which
        ' sets the matching current* field and checks the radio button again. A code that matches
        ' no Case leaves the radio buttons as they are.
        Select Case setting
            Case "0"
                rbAll.Checked = True
            Case "1"
                rbMailingGroup.Checked = True
                If Not sentToId = defaultID Then
                    For Each group As MailingGroup In cboMailingGroups.Items
                        If group.GroupingID = sentToId Then
                            cboMailingGroups.SelectedItem = group
                            Exit For
                        End If
                    Next
                Else
                    ' With no stored id nothing is preselected, so P2toP3 will ask for a group.
                    cboMailingGroups.SelectedIndex = -1
                End If
            Case "2"
                rbStaticSegment.Checked = True
                If Not sentToId = defaultID Then
                    For Each segment As MailingStaticSegment In cboStaticSegments.Items
                        If segment.Id = sentToId Then
                            cboStaticSegments.SelectedItem = segment
                            Exit For
                        End If
                    Next
                Else
                    cboStaticSegments.SelectedIndex = -1
                End If
            Case "3"
                rbSavedSegment.Checked = True
                If sentToId <> defaultID Then
                    For Each segment As MailingSavedSegment In cboSavedSegments.Items
                        If segment.Id = sentToId Then
                            cboSavedSegments.SelectedItem = segment
                            Exit For
                        End If
                    Next
                Else
                    cboSavedSegments.SelectedIndex = -1
                End If
            Case "4"
                rbCurrentLookup.Checked = True
            Case "5"
                rbActGroup.Checked = True
                If Not sentToId = defaultID Then
                    Dim grps As GroupList = Nothing
                    Try
                        ' Stored text that isn't a valid Guid makes New Guid throw; the exception
                        ' is swallowed, so grps stays Nothing and the combo is left unchanged.
                        grps = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, {New Guid(sentToId)})
                    Catch ex As Exception

                    End Try
                    ' The group is selected only when exactly one group matches the id.
                    If Not grps Is Nothing AndAlso grps.Count = 1 Then
                        cboActGroups.SelectedItem = grps(0)
                    End If
                Else
                    cboActGroups.SelectedIndex = -1
                End If
        End Select
        ' SetDate, called during Load, assigns DateTimePicker1.Value, which can raise
        ' DateTimePicker1_ValueChanged and check rbSchedule; checking rbSave here makes Save the
        ' starting action.
        rbSave.Checked = True
    End Sub

#End Region

#Region "cbos"

    ''' <summary>
    ''' Does nothing while _canBeTemplateCampaigns is Nothing. Otherwise it refills cboCampaigns,
    ''' then preselects the stored campaign id or the only entry. Any selection raises
    ''' cboCampaigns_SelectedIndexChanged, which sets currentCampaign and enables btnNext.
    ''' </summary>
    Private Sub LoadCampaignsInCombo()
        If Not _canBeTemplateCampaigns Is Nothing Then
            ' Clearing first stops entries from accumulating when the user returns to P0 and goes
            ' through P0toP1 again.
            cboCampaigns.Items.Clear()
            For Each campaign As MailingCampaign In _canBeTemplateCampaigns
                cboCampaigns.Items.Add(campaign)
            Next
            cboCampaigns.DisplayMember = "Name"
            Dim setting As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.NEWCAMPAIGN_CAMPAIGNID, ApplicationSettings.Location.User)
            If Not setting = String.Empty Then
                For Each campaign As MailingCampaign In cboCampaigns.Items
                    If campaign.Id = setting Then
                        cboCampaigns.SelectedItem = campaign
                        Exit For
                    End If
                Next
            End If
            If cboCampaigns.Items.Count = 1 Then
                cboCampaigns.SelectedIndex = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' The static segment, saved segment and mailing group loaders share one pattern: clear the
    ''' combo, then add items only when currentList has a non-empty collection. A list without any
    ''' leaves its combo empty, and P2toP3 then refuses that audience option.
    ''' </summary>
    Private Sub LoadStaticSegmentsInCombo()
        cboStaticSegments.Items.Clear()
        If Not currentList Is Nothing AndAlso Not currentList.StaticSegments Is Nothing AndAlso currentList.StaticSegments.Count > 0 Then
            cboStaticSegments.Items.AddRange(currentList.StaticSegments.ToArray)
            cboStaticSegments.DisplayMember = "Name"
        End If
    End Sub
    Private Sub LoadSavedSegmentsInCombo()
        cboSavedSegments.Items.Clear()
        If Not currentList Is Nothing AndAlso Not currentList.SavedSegments Is Nothing AndAlso currentList.SavedSegments.Count > 0 Then
            cboSavedSegments.Items.AddRange(currentList.SavedSegments.ToArray)
            cboSavedSegments.DisplayMember = "Name"
        End If
    End Sub

    Private Sub LoadMailingGroupsInCombo()
        cboMailingGroups.Items.Clear()
        If Not currentList Is Nothing AndAlso Not currentList.Groups Is Nothing AndAlso currentList.Groups.Count > 0 Then
            cboMailingGroups.Items.AddRange(currentList.Groups.ToArray)
            cboMailingGroups.DisplayMember = "Name"
        End If
    End Sub

    Private Sub LoadActGroupsInCombo()
        cboActGroups.Items.Clear()
        ' The combo is bound through DataSource rather than Items; setting SelectedIndex to -1
        ' leaves no group chosen, so currentActGroup stays Nothing until a selection is made.
        Dim actGroups As GroupList = ACTFunctions.GetGroupsSortedByName(Nothing)
        cboActGroups.DataSource = actGroups
        cboActGroups.DisplayMember = "Name"
        cboActGroups.SelectedIndex = -1
    End Sub

#End Region

#Region "Button Next"

    ''' <summary>
    ''' Each transition method validates its page and selects the next tab itself; P4 has no Next
    ''' step, and its actions are btnGo and btnSendTest.
    ''' </summary>
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        If TabControl1.SelectedTab Is P0 Then
            P0toP1()
        ElseIf TabControl1.SelectedTab Is P1 Then
            P1toP2()
        ElseIf TabControl1.SelectedTab Is P2 Then
            P2toP3()
        ElseIf TabControl1.SelectedTab Is P3 Then
            P3toP4()
        End If
    End Sub

    ''' <summary>
    ''' Checks that a list is chosen and that its field map validates, and only then starts loading
    ''' the template campaigns in the background. bwGetCampaigns_RunWorkerCompleted is what moves to
    ''' P1; this method doesn't change the tab.
    ''' </summary>
    Private Sub P0toP1()
        Dim msg As String = Nothing
        If currentList Is Nothing Then
            MessageBox.Show("You need to select a list!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboLists.Focus()
        Else
            ' ValidateFieldMap returns its reason in msg, which appears in the second error
            ' message when a field map exists but fails validation.
            If currentList.ValidateFieldMap(msg) Then
                ' btnNext stays disabled during loading and is enabled again through
                ' cboCampaigns_SelectedIndexChanged once a template is selected.
                btnNext.Enabled = False
                GetCampaigns()
            Else
                If currentList.FieldMap Is Nothing Then
                    MessageBox.Show("Before you can create campaigns for a list, you need to at least map the MailChimp Email field to a field of your ACT! database under Options>Field Maps.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show(String.Format("Please check your field map under Options>Field Maps. It is not valid.{0}{1}", vbNewLine, msg), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The trimmed name must be non-empty and must not match any existing campaign name of
    ''' currentList, ignoring case. For example, ' Spring Sale ' is trimmed to 'Spring Sale' and
    ''' then rejected if 'spring sale' already exists.
    ''' </summary>
    Private Sub P1toP2()
        'validation
        txtName.Text = txtName.Text.Trim
        If txtName.Text = String.Empty Then
            MessageBox.Show("Please enter a name for the new campaign!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
            Exit Sub
        End If

        For Each campaign As MailingCampaign In currentList.Campaigns
            If campaign.Name.ToLower = txtName.Text.ToLower Then
                MessageBox.Show("This name is already in use!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtName.SelectionStart = 0
                txtName.SelectionLength = txtName.Text.Length
                txtName.Focus()
                Exit Sub
            End If
        Next

        'go!
        btnNext.Focus()
        ' After moving to P2, focus goes to the control of the audience option that is already
        ' checked, whether it was restored or picked earlier.
        TabControl1.SelectedTab = P2
        If rbAll.Checked Then
            rbAll.Focus()
        ElseIf rbMailingGroup.Checked Then
            cboMailingGroups.Focus()
        ElseIf rbStaticSegment.Checked Then
            cboStaticSegments.Focus()
        ElseIf rbCurrentLookup.Checked Then
            rbCurrentLookup.Focus()
        ElseIf rbActGroup.Checked Then
            cboActGroups.Focus()
        End If
        btnPrevious.Enabled = True
    End Sub

    ''' <summary>
    ''' Each audience option that needs a selection is checked; rbAll and rbCurrentLookup pass
    ''' without checks. An Act! group must also have at least one contact, because the export fills
    ''' a segment from those contacts.
    ''' </summary>
    Private Sub P2toP3()
        'validation
        If rbStaticSegment.Checked Then
            If currentStaticSegment Is Nothing Then
                MessageBox.Show("You need to select a segment!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cboStaticSegments.Focus()
                Exit Sub
            End If
        End If
        If rbSavedSegment.Checked Then
            If currentSavedSegment Is Nothing Then
                MessageBox.Show("You need to select a segment!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cboSavedSegments.Focus()
                Exit Sub
            End If
        End If
        If rbActGroup.Checked Then
            If currentActGroup Is Nothing Then
                MessageBox.Show("You need to select an Act! group!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cboActGroups.Focus()
                Exit Sub
            End If
            If currentActGroup.GetContacts(Nothing).Count = 0 Then
                MessageBox.Show("The selected group is empty! Please select another option.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cboActGroups.Focus()
                Exit Sub
            End If
        End If
        If rbMailingGroup.Checked Then
            If currentMailingGroup Is Nothing Then
                MessageBox.Show("You need to select a MailChimp group!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cboMailingGroups.Focus()
                Exit Sub
            End If
        End If
        'go!
        TabControl1.SelectedTab = P3
    End Sub

    ''' <summary>
    ''' Builds sendDate for a scheduled send, refuses times that are not in the future, labels btnGo
    ''' with the chosen action and fills the summary on P4. btnNext is disabled here; P4toP3 enables
    ''' it again, and so does the past-date error.
    ''' </summary>
    Private Sub P3toP4()
        btnNext.Enabled = False
        'set the send date if any
        If rbSchedule.Checked Then
            ' SetDate stores a date at midnight in DateTimePicker1, and the hours and minutes from
            ' the combos are added to that date.
            sendDate = DateTimePicker1.Value
            'add the time elements
            If cboAMPM.Visible Then
                'that means the culture info short time pattern doesn't contain H, ie hours in 12H format with AM/PM
                'hour
                If Not CDbl(cboHours.Text) = 12 Then
                    sendDate = sendDate.Value.AddHours(CDbl(cboHours.Text))
                End If
                If cboAMPM.SelectedIndex = 1 Then 'PM
                    sendDate = sendDate.Value.AddHours(12)
                End If
            Else
                ' 24-hour mode adds the hour as shown, for example 15 for 15:00.
                sendDate = sendDate.Value.AddHours(CDbl(cboHours.Text))
            End If
            'minutes
            sendDate = sendDate.Value.AddMinutes(CInt(cboMinutes.Text))
            ' A time at or before the current time is refused, and the user stays on P3.
            If sendDate <= Now Then
                MessageBox.Show("Can't schedule it in the past!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                btnNext.Enabled = True
                Exit Sub
            End If
            btnGo.Text = "Schedule"
        ElseIf rbSendNow.Checked Then
            btnGo.Text = "Send Now"
        ElseIf rbSave.Checked Then
            btnGo.Text = "Save"
        End If
        'summary
        lbName.Text = txtName.Text
        lbBasedOn.Text = currentCampaign.Name
        If rbAll.Checked Then
            lbSendTo.Text = String.Format("All Subscribers of the '{0}' list.", currentList.Name)
        ElseIf rbStaticSegment.Checked Then
            lbSendTo.Text = String.Format("The '{0}' Segment", currentStaticSegment.Name)
        ElseIf rbSavedSegment.Checked Then
            lbSendTo.Text = String.Format("The '{0}' Segment", currentSavedSegment.Name)
        ElseIf rbMailingGroup.Checked Then
            lbSendTo.Text = String.Format("The '{0}' MC Group", currentMailingGroup.Name)
        ElseIf rbCurrentLookup.Checked Then
            lbSendTo.Text = "The current lookup."
        ElseIf rbActGroup.Checked Then
            lbSendTo.Text = String.Format("The '{0}' Act! Group", currentActGroup.Name)
        End If
        Dim noAddMsg As String = "No subscriber will be added to your list."
        ' Only the lookup and Act! group options can add subscribers. The impact line shows the
        ' evaluated count in red, or 'Not evaluated.' when toBeAddedList is Nothing.
        If rbCurrentLookup.Checked OrElse rbActGroup.Checked Then
            If toBeAddedList Is Nothing Then
                'not evaluated
                lbImpact.Text = "Not evaluated."
                lbImpact.ForeColor = Color.Black
            ElseIf toBeAddedList.Count = 0 Then
                lbImpact.Text = "No subscriber will be added to your list."
                lbImpact.ForeColor = Drawing.Color.Black
            Else
                lbImpact.Text = String.Format("{0} subscriber{1} will be added to your MailChimp list.", toBeAddedList.Count, IIf(toBeAddedList.Count > 1, "s", ""))
                lbImpact.ForeColor = Color.FromArgb(192, 0, 0)
            End If
        Else
            lbImpact.Text = noAddMsg
            lbImpact.ForeColor = Drawing.Color.Black
        End If
        'action
        If rbSave.Checked Then
            lbAction.Text = "Save"
            lbAction.ForeColor = Color.Black
        ElseIf rbSendNow.Checked Then
            lbAction.Text = "Send Now"
            lbAction.ForeColor = Color.FromArgb(192, 0, 0)
        ElseIf rbSchedule.Checked Then
            lbAction.Text = String.Format("{0} {1}", sendDate.Value.ToShortDateString, sendDate.Value.ToShortTimeString)
            ' A scheduled send less than 60 minutes away is shown in red, like Send Now; for
            ' example, a send 45 minutes ahead gives a DateDiff of 45.
            If DateDiff(DateInterval.Minute, Now, sendDate.Value) < 60 Then
                lbAction.ForeColor = Color.FromArgb(192, 0, 0)
            Else
                lbAction.ForeColor = Color.Black
            End If
        End If
        'go!
        TabControl1.SelectedTab = P4
        btnSendTest.Focus()
    End Sub

    ''' <summary>
    ''' Replicates currentCampaign under the name in txtName only while newCampaign is still
    ''' Nothing, so a test send followed by Go reuses the same campaign instead of creating a second
    ''' one. It returns False only when replication failed, after logging and showing
    ''' currentList.LastExceptions.
    ''' </summary>
    Private Function CreateCampaign() As Boolean
        CreateCampaign = True
        If newCampaign Is Nothing Then
            'creates the campaign
            newCampaign = currentList.ReplicateCampaign(currentCampaign, txtName.Text)
            If newCampaign Is Nothing Then
                Dim msg As String = String.Format("Unable to replicate the '{0}' campaign:{1}", currentCampaign.Name, currentList.Name)
                Plugin.LogAndDisplayError(currentList.LastExceptions, msg)
                CreateCampaign = False
            End If
        End If
    End Function

#End Region

#Region "Button Previous"

    ''' <summary>
    ''' Dispatches on the current tab the same way btnNext_Click does; P0 has no previous step.
    ''' </summary>
    Private Sub btnPrevious_Click(sender As Object, e As EventArgs) Handles btnPrevious.Click
        If TabControl1.SelectedTab Is P1 Then
            P1toP0()
        ElseIf TabControl1.SelectedTab Is P2 Then
            P2toP1()
        ElseIf TabControl1.SelectedTab Is P3 Then
            P3toP2()
        ElseIf TabControl1.SelectedTab Is P4 Then
            P4toP3()
        End If
    End Sub

    Private Sub P1toP0()
        TabControl1.SelectedTab = P0
        btnPrevious.Enabled = False
    End Sub

    ''' <summary>
    ''' Previous stays enabled on P1 only when P0 was shown, which is the case when no list was
    ''' passed to the constructor.
    ''' </summary>
    Private Sub P2toP1()
        TabControl1.SelectedTab = P1
        If _list1 IsNot Nothing Then
            btnPrevious.Enabled = False
        End If
        ' The impact evaluation is discarded, so it is made again after the user comes back
        ' through P2.
        toBeAddedList = Nothing
    End Sub

    Private Sub P3toP2()
        TabControl1.SelectedTab = P2
    End Sub

    Private Sub P4toP3()
        TabControl1.SelectedTab = P3
        ' Reverses the disabling of btnNext done by P3toP4.
        btnNext.Enabled = True
    End Sub

#End Region

#Region "cboCampaigns"

    ''' <summary>
    ''' btnNext follows the selection, so P1 can't be left without a template campaign.
    ''' </summary>
    Private Sub cboCampaigns_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCampaigns.SelectedIndexChanged
        currentCampaign = CType(cboCampaigns.SelectedItem, MailingCampaign)
        If currentCampaign Is Nothing Then
            btnNext.Enabled = False
        Else
            btnNext.Enabled = True
        End If
    End Sub

#End Region

#Region "cboSegments and cboSavedSegments"

    ''' <summary>
    ''' A non-empty selection also checks rbStaticSegment, so picking a segment chooses that
    ''' audience; a cleared combo sets currentStaticSegment to Nothing without changing the radio
    ''' buttons.
    ''' </summary>
    Private Sub cboSegments_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboStaticSegments.SelectedIndexChanged
        If Not cboStaticSegments.SelectedItem Is Nothing Then
            rbStaticSegment.Checked = True
        End If
        currentStaticSegment = CType(cboStaticSegments.SelectedItem, MailingStaticSegment)
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the static segment combo, for saved segments.
    ''' </summary>
    Private Sub cboSavedSegments_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSavedSegments.SelectedIndexChanged
        If Not cboSavedSegments.SelectedItem Is Nothing Then
            rbSavedSegment.Checked = True
        End If
        currentSavedSegment = CType(cboSavedSegments.SelectedItem, MailingSavedSegment)
    End Sub

#End Region

#Region "Time picker"

    ''' <summary>
    ''' Picks 24-hour or 12-hour items for the hour combo from the current culture's
    ''' ShortTimePattern. A pattern with 'H', such as 'HH:mm', gives 0 to 23; otherwise, as with
    ''' 'h:mm tt', it gives 1 to 12 and shows cboAMPM. Then it proposes the next full hour as the
    ''' default send time.
    ''' </summary>
    Private Sub PopulateTime()
        'populate the hour combo box
        Dim ampm As Boolean
        If CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern.Contains("H") Then
            For hour As Integer = 0 To 23
                cboHours.Items.Add(hour)
            Next
        Else
            For hour As Integer = 1 To 12
                cboHours.Items.Add(hour)
            Next
            ampm = True
            cboAMPM.Visible = ampm
        End If

        'populate the  minutes 
        'all set in the combo
        cboMinutes.SelectedIndex = 0

        'default date is now hour + 1
        Dim min As Integer = 60 - Now.Minute
        ' min is the number of minutes to the next full hour. At 10:52 it is 8, giving 11:00; at
        ' 10:57 it is only 3, so an extra hour is added and the default becomes 12:00. Seconds
        ' carried over from Now are dropped, because SetDate uses only Date and Hour.
        If min > 5 Then
            SetDate(Now.AddMinutes(min), ampm)
        Else
            SetDate(Now.AddMinutes(min + 60), ampm)
        End If

    End Sub

    ''' <summary>
    ''' Splits d between the date picker and the hour combos and leaves the minutes to cboMinutes.
    ''' In 12-hour mode hour 0 becomes 12 AM, hour 12 becomes 12 PM and hour 15 becomes 3 PM,
    ''' matching how P3toP4 converts them back.
    ''' </summary>
    Private Sub SetDate(d As DateTime, ampm As Boolean)
        DateTimePicker1.Value = d.Date
        If ampm Then
            If d.Hour = 0 Then
                cboHours.Text = 12
                cboAMPM.SelectedIndex = 0
            ElseIf d.Hour < 12 Then
                cboHours.Text = d.Hour
                cboAMPM.SelectedIndex = 0
            ElseIf d.Hour = 12 Then
                cboHours.Text = 12
                cboAMPM.SelectedIndex = 1
            Else
                cboHours.Text = d.Hour - 12
                cboAMPM.SelectedIndex = 1
            End If
        Else
            ' The 24-hour items are Integers, so the boxed d.Hour matches an item by value.
            cboHours.SelectedItem = d.Hour
        End If
    End Sub

#End Region

#Region "Campaign options"

    ''' <summary>
    ''' Only records the list; the list-dependent combos are filled after Next, once the campaigns
    ''' are loaded.
    ''' </summary>
    Private Sub cboLists_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLists.SelectedIndexChanged
        currentList = CType(cboLists.SelectedItem, MailingList)
    End Sub

    ''' <summary>
    ''' The IsBusy check ignores a second Next while loading is in progress; statusForm is toggled
    ''' on here and off in the completion handler.
    ''' </summary>
    Private Sub GetCampaigns()
        If bwGetCampaigns.IsBusy Then Exit Sub
        statusForm.Toggle(True)
        bwGetCampaigns.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. It replaces _canBeTemplateCampaigns with the campaigns of
    ''' currentList that either pass Ready or have the Sent status. readyCampaigns is passed to
    ''' Ready and not read afterwards.
    ''' </summary>
    Private Sub bwGetCampaigns_DoWork(sender As Object, e As DoWorkEventArgs) Handles bwGetCampaigns.DoWork
        _canBeTemplateCampaigns = New List(Of MailingCampaign)
        For Each campaign As MailingCampaign In currentList.Campaigns
            Dim readyCampaigns As List(Of CampaignReadyCheckItem)
            If campaign.Ready(readyCampaigns) OrElse campaign.GetStatus = MailingCampaign.StatusEnum.Sent Then
                'to make a new campaign from a template campaign, the template campaign must be ready 
                'or ended (whithout stats)
                _canBeTemplateCampaigns.Add(campaign)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Back on the UI thread, fills the combos with the chosen list's data and shows P1; Previous
    ''' is enabled because the user came from P0.
    ''' </summary>
    Private Sub bwGetCampaigns_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bwGetCampaigns.RunWorkerCompleted
        statusForm.Toggle(False)
        initializeAfterListKnown()
        TabControl1.SelectedTab = P1
        btnPrevious.Enabled = True
    End Sub

#End Region

#Region "Impact and Export"

    ''' <summary>
    ''' The evaluation runs on a worker thread and leaves its result in toBeAddedList rather than in
    ''' e.Result.
    ''' </summary>
    Private Sub bwEvaluateImpact_DoWork(sender As Object, e As DoWorkEventArgs) Handles bwEvaluateImpact.DoWork
        EvaluateImpact()
    End Sub

    ''' <summary>
    ''' Two paths follow a successful evaluation. From btnImpact, with forcedEvaluation False, the
    ''' count is only reported. From btnGo, with forcedEvaluation True, a non-zero count asks for
    ''' confirmation, defaulting to No, before the export starts, while a zero count starts the
    ''' export at once, since the campaign and its segment are still to be made.
    ''' </summary>
    Private Sub bwEvaluateImpact_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bwEvaluateImpact.RunWorkerCompleted
        statusForm.Toggle(False)
        btnGo.Enabled = True
        If e.Error IsNot Nothing Then
            ' An exception clears the result, so the next Go evaluates again.
            toBeAddedList = Nothing
            MessageBox.Show("Unable to evaluate the impact: " & e.Error.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If
        If toBeAddedList Is Nothing Then
            Dim msg As String = "Unable to get the subscribers emails of the selected list."
            Plugin.LogAndDisplayError(currentList.LastExceptions, msg)
            Exit Sub
        End If
        If Not forcedEvaluation Then
            If toBeAddedList.Count = 0 Then
                MessageBox.Show(String.Format("All the contacts of the current {1} are already in your '{0}' list.", currentList.Name, IIf(rbActGroup.Checked, "group", "lookup")), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            MessageBox.Show(String.Format("Exporting the current lookup to MailChimp will add {0} subscriber{1} to your MailChimp subscription.", toBeAddedList.Count, IIf(toBeAddedList.Count > 1, "s", "")), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            If toBeAddedList.Count > 0 Then
                If MessageBox.Show(String.Format("Exporting the current lookup to MailChimp will add {0} subscriber{1} to your list. Do you want to continue?", toBeAddedList.Count, IIf(toBeAddedList.Count > 1, "s", "")), Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    statusForm.Toggle(True)
                    bwExportContacts.RunWorkerAsync()
                Else
                    ' Declining drops the result, so a later Go starts a new evaluation and asks
                    ' again.
                    toBeAddedList = Nothing
                End If
            Else
                bwExportContacts.RunWorkerAsync()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the contacts of the active lookup or of the chosen Act! group and keeps the ones
    ''' GetContactsNotSubscribed returns for currentList. With neither option checked, lookupToUse
    ''' stays Nothing and is passed on as it is.
    ''' </summary>
    Private Sub EvaluateImpact()
        Dim lookupToUse As ContactList = Nothing
        If rbCurrentLookup.Checked Then
            lookupToUse = Plugin.ACTAPPL.ApplicationState.CurrentContactList
        ElseIf rbActGroup.Checked Then
            lookupToUse = currentActGroup.GetContacts(Nothing)
        End If
        toBeAddedList = currentList.GetContactsNotSubscribed(lookupToUse)
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. It creates or reuses the campaign, subscribes the contacts not yet
    ''' on the list, then creates a static segment, fills it and assigns the campaign to it. The
    ''' completion handler reads newSegment and segmentAssigned to report the outcome, or the
    ''' message in e.Result when not every contact could be subscribed.
    ''' </summary>
    Private Sub bwExportContacts_DoWork(sender As Object, e As DoWorkEventArgs) Handles bwExportContacts.DoWork
        ' Reset first, so a result from an earlier run doesn't reach the completion handler.
        segmentAssigned = False
        If CreateCampaign() Then
            'if the lookup is not empty then add the contacts
            If toBeAddedList.Count > 0 Then
                'add the contacts
                Dim batch As List(Of MailingContact) = New List(Of MailingContact)
                For Each toAddContact As Contact In toBeAddedList
                    Dim m As New MailingContact(toAddContact, currentList)
                    ' Contacts whose mapped email is empty are left out of the batch, so they
                    ' don't count toward the AddCount comparison.
                    If m.Email <> String.Empty Then
                        batch.Add(m)
                    End If
                Next
                Dim result As BatchSubscribeResult = currentList.AddMailingContacts(batch, False)
                ' Any shortfall stops the export before the segment is made; for example, 8 added
                ' out of 10 puts 'Only 8 of the 10 contacts...' in e.Result.
                If Not result.AddCount = batch.Count Then
                    e.Result = String.Format("Only {0} of the {1} contacts could be subscribed to the '{2}' list.", result.AddCount, batch.Count, currentList.Name)
                    Exit Sub
                End If
            End If

            'create  a static segment for that new campaign
            Dim segmentName As String = newCampaign.Name
            Dim impactInfo As String = Format(Now, DATE_FORMAT)
            ' The segment name is the campaign name followed by a timestamp in DATE_FORMAT and
            ' then the group name or 'Lookup'.
            If rbActGroup.Checked Then
                segmentName = String.Format("{0} @{1} ({2})", newCampaign.Name, impactInfo, currentActGroup.Name)
            ElseIf rbCurrentLookup.Checked Then
                segmentName = String.Format("{0} @{1} (Lookup)", newCampaign.Name, impactInfo)
            End If
            'while the max length is 255, mail chimp truncates at 100 and then we get a
            'this compaign ID is not part of this list. 
            If segmentName.Length > 100 Then
                ' A 130-character name keeps its first 100 characters, which can cut off the
                ' timestamp and the suffix.
                segmentName = segmentName.Substring(0, 100)
            End If

            newSegment = currentList.AddStaticSegment(segmentName)
            If newSegment Is Nothing Then
                ' Returning here leaves segmentAssigned False and newSegment Nothing, and the
                ' completion handler reports the missing segment.
                Exit Sub
            End If

            'fill the segment with the contacts of the lookup
            Dim contactLst As New List(Of MailingContact)
            ' The segment receives every lookup or group contact that has an email, not only the
            ' ones just subscribed, so it covers the whole chosen audience.
            Dim lookupToUse As ContactList = Nothing
            If rbCurrentLookup.Checked Then
                lookupToUse = Plugin.ACTAPPL.ApplicationState.CurrentContactList
            ElseIf rbActGroup.Checked Then
                lookupToUse = currentActGroup.GetContacts(Nothing)
            End If
            If Not lookupToUse Is Nothing Then
                For Each c As Contact In lookupToUse
                    Dim m As New MailingContact(c, currentList)
                    If m.Email <> String.Empty Then
                        contactLst.Add(m)
                    End If
                Next
                Dim contactadded As StaticSegmentMembersAddResult = newSegment.AddMailingContacts(contactLst)
                ' The campaign is assigned only when at least one member was added; otherwise
                ' segmentAssigned stays False.
                If contactadded.successCount > 0 Then
                    newSegment.RefreshMemberCount()
                    segmentAssigned = newCampaign.AssignToSegment(newSegment)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks run in this order: a thrown exception, a partial-subscribe message in e.Result, a
    ''' missing segment, then the assignment result. Only a successful assignment goes on to send,
    ''' schedule or save.
    ''' </summary>
    Private Sub bwExportContacts_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bwExportContacts.RunWorkerCompleted
        statusForm.Toggle(False)
        btnGo.Enabled = True
        If e.Error IsNot Nothing Then
            MessageBox.Show("Unable to export the contacts: " & e.Error.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If
        If e.Result IsNot Nothing Then
            Plugin.LogAndDisplayError(currentList.LastExceptions, CStr(e.Result))
            Exit Sub
        End If
        If newSegment Is Nothing Then
            Dim msg As String = "Unable to create the segment for the current lookup!"
            Plugin.LogAndDisplayError(currentList.LastExceptions, msg)
            Exit Sub
        End If
        'before being able to send the campaign, we need to save it
        If segmentAssigned Then
            ScheduleOrSendNewCampaign()
        Else
            Dim msg As String = String.Format("Unable to assign the '{0}' segment to the '{1}' campaign.", newSegment.Name, newCampaign.Name)
            Plugin.LogAndDisplayError(newCampaign.LastExceptions, msg)
            ' Setting DialogResult closes the modal dialog with Cancel.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

#End Region

#Region "schedule"

    ''' <summary>
    ''' Acts on the action chosen on P3. Send Now asks for confirmation, defaulting to No. Schedule
    ''' uses the sendDate computed by P3toP4. Save makes no further call because CreateCampaign has
    ''' already made the campaign, so it only refreshes the list's campaigns and closes with OK.
    ''' </summary>
    Private Sub ScheduleOrSendNewCampaign()
        'schedules or send the campaign
        If rbSendNow.Checked Then
            If MessageBox.Show("Are you sure you want to send this campaign now?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                If newCampaign.Send Then
                    MessageBox.Show("The campaign was successfully queued for sending on MailChimp Servers!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Dim msg As String = "Unable to schedule the campaign!"
                    Plugin.LogAndDisplayError(newCampaign.LastExceptions, msg)
                End If
            End If
        ElseIf rbSchedule.Checked Then
            If newCampaign.Schedule(sendDate.Value) Then
                MessageBox.Show("The new campaign has been scheduled successfully!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                currentList.RefreshCampaigns()
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                Dim msg As String = "Unable to schedule the campaign!"
                Plugin.LogAndDisplayError(newCampaign.LastExceptions, msg)
            End If
        ElseIf rbSave.Checked Then
            MessageBox.Show("The new campaign has been saved successfully!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            currentList.RefreshCampaigns()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

#End Region

#Region "Go button"

    ''' <summary>
    ''' Ignored while either worker is busy. The first four audience options create or reuse the
    ''' campaign, set its audience on the UI thread and continue to ScheduleOrSendNewCampaign; the
    ''' lookup and Act! group options hand off to the workers instead.
    ''' </summary>
    Private Sub btnGo_Click(sender As Object, e As EventArgs) Handles btnGo.Click
        If bwEvaluateImpact.IsBusy OrElse bwExportContacts.IsBusy Then Exit Sub
        If rbAll.Checked Then
            'all contacts 
            If CreateCampaign() Then
                'remove the segment assignment
                If newCampaign.RemoveSegmentAssignment() Then
                    ScheduleOrSendNewCampaign()
                End If
            End If
        ElseIf rbStaticSegment.Checked Then
            'static segment
            If CreateCampaign() Then
                'assign the campaign to the selected static segment
                If newCampaign.AssignToSegment(currentStaticSegment) Then
                    ScheduleOrSendNewCampaign()
                Else
                    Dim msg As String = String.Format("Unable to assign the '{0}' static segment to the '{1}' campaign.", currentStaticSegment.Name, newCampaign.Name)
                    Plugin.LogAndDisplayError(newCampaign.LastExceptions, msg)
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End If
            End If
        ElseIf rbSavedSegment.Checked Then
            If CreateCampaign() Then
                'assign the campaign to the selected saved segment
                If newCampaign.AssignToSegment(currentSavedSegment) Then
                    ScheduleOrSendNewCampaign()
                Else
                    Dim msg As String = String.Format("Unable to assign the '{0}' saved segment to the '{1}' campaign.", currentSavedSegment.Name, newCampaign.Name)
                    Plugin.LogAndDisplayError(newCampaign.LastExceptions, msg)
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End If
            End If
        ElseIf rbMailingGroup.Checked Then
            If CreateCampaign() Then
                'assign the campaign to the selected group
                If newCampaign.AssignToGroup(currentMailingGroup) Then
                    ScheduleOrSendNewCampaign()
                Else
                    ' Only the first exception message goes to the trace log, and the dialog
                    ' points the user to the log instead of showing the message.
                    If newCampaign.LastExceptions.Count > 0 Then
                        Plugin.TraceLog.Write(String.Format("Unable to assign the '{0}' segment to the '{1}' campaign: {2}", currentMailingGroup.Name, newCampaign.Name, newCampaign.LastExceptions(0).Message))
                        MessageBox.Show(String.Format("Unable to assign the '{0}' group to the '{1}' campaign. Please see the log under Options>Open File Log for more details", currentMailingGroup.Name, newCampaign.Name), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        MessageBox.Show(String.Format("Unable to assign the '{0}' group to the '{1}' campaign.", currentMailingGroup.Name, newCampaign.Name), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End If
            End If
        ElseIf rbCurrentLookup.Checked OrElse rbActGroup.Checked Then
            ' statusForm stays on until a worker completion handler turns it off; btnGo stays
            ' disabled until the same handlers enable it again.
            statusForm.Toggle(True)
            btnGo.Enabled = False

            ' Without a prior evaluation, forcedEvaluation makes the evaluation's completion
            ' handler ask for confirmation and carry on with the export; otherwise the count
            ' evaluated earlier is used as it stands.
            If toBeAddedList Is Nothing Then
                'not evaluated
                forcedEvaluation = True
                bwEvaluateImpact.RunWorkerAsync()
            Else
                bwExportContacts.RunWorkerAsync()
            End If

        End If
    End Sub

#End Region

#Region "ck boxes"

    ''' <summary>
    ''' Like the segment combos, a selection here also checks rbMailingGroup.
    ''' </summary>
    Private Sub cboMailingGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMailingGroups.SelectedIndexChanged
        currentMailingGroup = CType(cboMailingGroups.SelectedItem, MailingGroup)
        If Not cboMailingGroups.SelectedItem Is Nothing Then
            rbMailingGroup.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Any date change, including the one SetDate makes during loading, checks rbSchedule.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        rbSchedule.Checked = True
    End Sub

#End Region

#Region "Actions"

    ''' <summary>
    ''' Counts how many contacts would be added without creating anything; forcedEvaluation False
    ''' makes the completion handler only report the count. A missing or empty Act! group is refused
    ''' before the worker starts.
    ''' </summary>
    Private Sub btnImpact_Click(sender As Object, e As EventArgs) Handles btnImpact.Click
        If bwEvaluateImpact.IsBusy OrElse bwExportContacts.IsBusy Then Exit Sub
        If rbActGroup.Checked Then
            If currentActGroup Is Nothing Then
                MessageBox.Show("Please select a group!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cboActGroups.Focus()
                Exit Sub
            End If
            If currentActGroup.GetContacts(Nothing).Count = 0 Then
                MessageBox.Show("This group is empty!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If
        statusForm.Toggle(True)
        forcedEvaluation = False
        bwEvaluateImpact.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' A new group invalidates the previous evaluation, so toBeAddedList is cleared.
    ''' </summary>
    Private Sub cboActGroups_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboActGroups.SelectedIndexChanged
        currentActGroup = CType(cboActGroups.SelectedItem, Group)
        toBeAddedList = Nothing
        If Not cboActGroups.SelectedItem Is Nothing Then
            rbActGroup.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' btnImpact is enabled only for the two options that can add subscribers, and the evaluation
    ''' is discarded whenever the lookup option is checked or unchecked.
    ''' </summary>
    Private Sub rbCurrentLookup_CheckedChanged(sender As Object, e As EventArgs) Handles rbCurrentLookup.CheckedChanged
        toBeAddedList = Nothing
        btnImpact.Enabled = rbCurrentLookup.Checked OrElse rbActGroup.Checked
    End Sub

    Private Sub rbActGroup_CheckedChanged(sender As Object, e As EventArgs) Handles rbActGroup.CheckedChanged
        btnImpact.Enabled = rbCurrentLookup.Checked OrElse rbActGroup.Checked
    End Sub

#End Region

#Region "Send a test"

    ''' <summary>
    ''' Sends the test to the addresses entered in frmSendATest, split into one item at each comma.
    ''' It calls CreateCampaign, so the campaign may be created here and is then reused by btnGo.
    ''' </summary>
    Private Sub btnSendTest_Click(sender As Object, e As EventArgs) Handles btnSendTest.Click
        Dim sendTest As New frmSendATest
        If sendTest.ShowDialog = Windows.Forms.DialogResult.OK Then
            If CreateCampaign() Then
                Dim addresses As List(Of String) = New List(Of String)
                addresses.AddRange(sendTest.emails.Split(","c))
                If newCampaign.SendTest(addresses) Then
                    Plugin.DisplaySuccessMessage("The test has been sent.")
                Else
                    Dim msg As String = "Unable to send the test!"
                    Plugin.LogAndDisplayError(newCampaign.LastExceptions, msg)
                End If
            End If
        End If
    End Sub

#End Region

End Class
