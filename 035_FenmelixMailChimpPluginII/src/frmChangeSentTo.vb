' A dialog that changes which recipients a MailChimp campaign targets: all list members, a
' MailChimp group, an existing static or saved segment, or a new static segment built from the
' current Act! lookup or an Act! group. The three choices that already exist on the server are
' applied directly from the OK handler. The lookup and group choices run in two BackgroundWorkers.
' The first counts the contacts with an email that are missing from the list, and the second
' subscribes them, creates a segment with a timestamped name, fills it and assigns it to the
' campaign. The fields toBeAddedList, forcedEvaluation, newSegment and segmentAssigned carry state
' between the button handlers, the workers and their completion handlers.
Imports Fenmelix.MailChimpConnectII
Imports Fenmelix.ACTExpo
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Windows = System.Windows

Public Class frmChangeSentTo


    ''' <summary>
    ''' The list, campaign and campaign status come from the constructor, and the loaders and the OK
    ''' handler read them.
    ''' </summary>
    Private currentList As MailingList
    Private currentCampaign As MailingCampaign
    Private currentStatus As CampaignStatus
    ''' <summary>
    ''' The fields below hold the item picked in each combo box and are kept in step by the
    ''' SelectedIndexChanged handlers.
    ''' </summary>
    Private currentActGroup As Group
    Private currentMailingGroup As MailingGroup
    Private currentStaticSegment As MailingStaticSegment
    Private currentSavedSegment As MailingSavedSegment

    ''' <summary>
    ''' Holds the contacts with a non-empty email that are not yet members of currentList. Nothing
    ''' means no evaluation is cached, so OK must evaluate first. A cached list lets OK go straight
    ''' to the export.
    ''' </summary>
    Private toBeAddedList As List(Of Contact)
    ''' <summary>
    ''' Set by the export worker and read by its completion handler. Nothing there means the segment
    ''' could not be created.
    ''' </summary>
    Private newSegment As MailingStaticSegment
    ''' <summary>
    ''' True only when every contact was added to the new segment and the campaign accepted it as
    ''' its target.
    ''' </summary>
    Private segmentAssigned As Boolean

    ''' <summary>
    ''' Shown with Toggle(True) before a worker starts and hidden with Toggle(False) when it
    ''' completes.
    ''' </summary>
    Private statusForm As FormWithStatusStrip = New FormWithStatusStrip(Me)
    ''' <summary>
    ''' True when the evaluation was started by OK rather than by the Impact button. The completion
    ''' handler then asks for confirmation and continues into the export instead of only reporting a
    ''' count.
    ''' </summary>
    Private forcedEvaluation As Boolean

    Public Sub New(ByVal list As MailingList, ByVal campaign As MailingCampaign, ByVal status As CampaignStatus)
        InitializeComponent()
        currentList = list
        currentCampaign = campaign
        currentStatus = status
    End Sub

#Region "Form Handlers"

    ''' <summary>
    ''' Fills the combo boxes, then selects the campaign's current target by matching Id, or
    ''' GroupingID for groups. Setting SelectedItem raises the combo handlers, which check the
    ''' matching radio button. When the campaign has no segment or group, focus goes to the "all
    ''' members" option.
    ''' </summary>
    Private Sub frmSelectSegment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Load the segments
        LoadStaticSegmentsInCombo()
        LoadSavedSegmentsInCombo()
        LoadActGroupsInCombo()
        LoadMailingGroupsInCombo()

        ' Select the current segment
        If currentStatus.SendSettings.StaticSegment IsNot Nothing Then
            For Each segment As MailingStaticSegment In cboStaticSegments.Items
                If segment.Id = currentStatus.SendSettings.StaticSegment.Id Then
                    cboStaticSegments.SelectedItem = segment
                    Exit For
                End If
            Next
        ElseIf currentStatus.SendSettings.SavedSegment IsNot Nothing Then
            For Each segment As MailingSavedSegment In cboSavedSegments.Items
                If segment.Id = currentStatus.SendSettings.SavedSegment.Id Then
                    cboSavedSegments.SelectedItem = segment
                    Exit For
                End If
            Next
        ElseIf currentStatus.SendSettings.MailingGroup IsNot Nothing Then
            For Each m_group As MailingGroup In cboMailingGroups.Items
                If m_group.GroupingID = currentStatus.SendSettings.MailingGroup.GroupingID Then
                    cboMailingGroups.SelectedItem = m_group
                    Exit For
                End If
            Next
        Else
            Me.ActiveControl = rbAll
        End If
    End Sub

    Private Sub cboActGroups_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboActGroups.SelectedIndexChanged
        ' A different group means a different contact source, so the cached evaluation is dropped.
        currentActGroup = cboActGroups.SelectedItem
        toBeAddedList = Nothing
        If cboActGroups.SelectedItem IsNot Nothing Then
            rbActGroup.Checked = True
        End If
    End Sub

    Private Sub rbCurrentLookup_CheckedChanged(sender As Object, e As EventArgs) Handles rbCurrentLookup.CheckedChanged
        toBeAddedList = Nothing
        ' Impact evaluation only makes sense for the two Act!-based sources, so the button follows
        ' those two radio buttons.
        btnImpact.Enabled = rbCurrentLookup.Checked = True OrElse rbActGroup.Checked = True
    End Sub

    Private Sub rbActGroup_CheckedChanged(sender As Object, e As EventArgs) Handles rbActGroup.CheckedChanged
        btnImpact.Enabled = rbCurrentLookup.Checked = True OrElse rbActGroup.Checked = True
    End Sub

    Private Sub cboSegments_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStaticSegments.SelectedIndexChanged
        ' Picking a segment also selects its radio button, so the combo choice and the option stay
        ' consistent.
        If cboStaticSegments.SelectedItem IsNot Nothing Then rbStaticSegment.Checked = True
        currentStaticSegment = cboStaticSegments.SelectedItem
    End Sub

    Private Sub cboSavedSegments_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSavedSegments.SelectedIndexChanged
        If cboSavedSegments.SelectedItem IsNot Nothing Then rbSavedSegment.Checked = True
        currentSavedSegment = cboSavedSegments.SelectedItem
    End Sub

    Private Sub cboMailingGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMailingGroups.SelectedIndexChanged
        currentMailingGroup = cboMailingGroups.SelectedItem
        If cboMailingGroups.SelectedItem IsNot Nothing Then rbMailingGroup.Checked = True
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A BackgroundWorker cannot be started again while it runs, so clicks during a running
        ' evaluation or export are ignored.
        If bwEvaluateImpact.IsBusy OrElse bwExportContacts.IsBusy Then Return

        ' Check if all data is entered
        If rbStaticSegment.Checked = True AndAlso currentStaticSegment Is Nothing Then
            MessageBox.Show("You need to select a segment!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Me.cboStaticSegments.Focus()
            Return
        ElseIf rbSavedSegment.Checked = True AndAlso currentSavedSegment Is Nothing Then
            MessageBox.Show("You need to select a segment!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Me.cboSavedSegments.Focus()
            Return
        ElseIf rbActGroup.Checked Then
            If currentActGroup Is Nothing Then
                MessageBox.Show("You need to select an Act! group!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Me.cboActGroups.Focus()
                Return
            End If
            ' An empty group would produce an empty segment, so it is rejected before any work
            ' starts.
            If currentActGroup.GetContacts(Nothing).Count = 0 Then
                MessageBox.Show("The selected group is empty! Please select another option.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                cboActGroups.Focus()
                Return
            End If
        End If
        If rbMailingGroup.Checked = True AndAlso currentMailingGroup Is Nothing Then
            MessageBox.Show("You need to select a MailChimp group!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Me.cboMailingGroups.Focus()
            Return
        End If

        ' Assign the list or segment to the campaign
        If rbAll.Checked Then
            ' We don't need to do anything
            ' if the campaign is set to
            ' all the members of the list
            If currentStatus.SendSettings.IsAllMembers Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Return
            End If

            ' Remove the segment assignment
            ' and return the OK result
            If currentCampaign.RemoveSegmentAssignment Then
                MessageBox.Show("The target of the campaign has been modified successfully.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Dim msg As String = String.Format("Unable to remove the segment currently assigned to the '{0}' campaign.", currentCampaign.Name)
                LogAndDisplayError(currentCampaign.LastExceptions, msg)
            End If
        ElseIf rbMailingGroup.Checked = True Then
            If currentCampaign.AssignToGroup(currentMailingGroup) Then
                MessageBox.Show("The target of the campaign has been modified successfully.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Dim msg As String = String.Format("Unable to assign the '{1}' mailchimp group to the '{0}' campaign.", currentCampaign.Name, currentMailingGroup.Name)
                LogAndDisplayError(currentCampaign.LastExceptions, msg)
            End If
        ElseIf rbStaticSegment.Checked = True Then
            If currentCampaign.AssignToSegment(currentStaticSegment) Then
                MessageBox.Show("The target of the campaign has been modified successfully.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Dim msg As String = String.Format("Unable to assign the '{1}' static segment to the '{0}' campaign.", currentCampaign.Name, currentStaticSegment.Name)
                LogAndDisplayError(currentCampaign.LastExceptions, msg)
            End If
        ElseIf rbSavedSegment.Checked = True Then
            If currentCampaign.AssignToSegment(currentSavedSegment) Then
                MessageBox.Show("The target of the campaign has been modified successfully.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DialogResult = Windows.Forms.DialogResult.OK

            Else
                Dim msg As String = String.Format("Unable to assign the '{1}' saved segment to the '{0}' campaign.", currentCampaign.Name, _
                                                  currentSavedSegment.Name)
                LogAndDisplayError(currentCampaign.LastExceptions, msg)
            End If
        ElseIf rbCurrentLookup.Checked OrElse rbActGroup.Checked Then
            ' Without a cached evaluation, the worker evaluates with forcedEvaluation set, and its
            ' completion handler asks for confirmation and starts the export. A list cached by the
            ' Impact button skips straight to the export.
            statusForm.Toggle(True)
            If toBeAddedList Is Nothing Then
                forcedEvaluation = True
                bwEvaluateImpact.RunWorkerAsync()
            Else
                bwExportContacts.RunWorkerAsync()

            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

#End Region

#Region "Combos Loading"

    Private Sub LoadStaticSegmentsInCombo()
        ' Clears the combo first so repeated calls do not duplicate entries. When there is no list
        ' or no segments, the combo is left empty.
        cboStaticSegments.Items.Clear()
        If currentList IsNot Nothing AndAlso currentList.StaticSegments(False) IsNot Nothing AndAlso currentList.StaticSegments(False).Count > 0 Then
            cboStaticSegments.Items.AddRange(currentList.StaticSegments(False).ToArray)
            cboStaticSegments.DisplayMember = "Name"
        End If
    End Sub

    Private Sub LoadSavedSegmentsInCombo()
        cboSavedSegments.Items.Clear()
        If currentList IsNot Nothing AndAlso currentList.SavedSegments(False) IsNot Nothing AndAlso currentList.SavedSegments(False).Count > 0 Then
            cboSavedSegments.Items.AddRange(currentList.SavedSegments(False).ToArray)
            cboSavedSegments.DisplayMember = "Name"
        End If
    End Sub

    Private Sub LoadMailingGroupsInCombo()
        cboMailingGroups.Items.Clear()
        If currentList IsNot Nothing AndAlso currentList.Groups IsNot Nothing AndAlso currentList.Groups.Count > 0 Then
            cboMailingGroups.Items.AddRange(currentList.Groups.ToArray)
            cboMailingGroups.DisplayMember = "Name"
        End If
    End Sub

    Private Sub LoadActGroupsInCombo()
        Dim dataList As GroupList

        cboActGroups.Items.Clear()
        ' The Act! groups are bound through DataSource, so the Items.Clear above does not supply
        ' them.
        dataList = ACTFunctions.GetGroupsSortedByName(Nothing)
        cboActGroups.DataSource = dataList
        cboActGroups.DisplayMember = "Name"

        ' Binding selects the first group by default. Resetting the index leaves no group chosen
        ' until the user picks one.
        cboActGroups.SelectedIndex = -1

    End Sub

#End Region

    Private Sub btnImpact_Click(sender As Object, e As EventArgs) Handles btnImpact.Click
        If bwEvaluateImpact.IsBusy OrElse bwExportContacts.IsBusy Then Return
        ' The same group checks as the OK handler, repeated here so an evaluation never starts on
        ' a missing or empty group.
        If rbActGroup.Checked Then
            If currentActGroup Is Nothing Then
                MessageBox.Show("Please select a group!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                cboActGroups.Focus()
                Return
            End If
            If currentActGroup.GetContacts(Nothing).Count = 0 Then
                MessageBox.Show("This group is empty!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Return
            End If
        End If
        statusForm.Toggle(True)
        ' A plain evaluation only reports the count. Its cached result lets a later OK export
        ' without evaluating again.
        forcedEvaluation = False
        bwEvaluateImpact.RunWorkerAsync()
    End Sub

    Private Sub bwEvaluateImpact_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bwEvaluateImpact.DoWork
        EvaluateImpact()
    End Sub

    Private Sub bwEvaluateImpact_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwEvaluateImpact.RunWorkerCompleted

        statusForm.Toggle(False)

        ' After an error the partial list is discarded so the next OK evaluates again.
        If e.Error IsNot Nothing Then
            toBeAddedList = Nothing
            MessageBox.Show("Unable to evaluate the impact: " & e.Error.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return
        End If

        If Not forcedEvaluation Then
            If toBeAddedList.Count = 0 Then
                ' IIf picks "group" or "lookup" in the message from the radio button that is
                ' checked.
                MessageBox.Show(String.Format("All the contacts of the current {1} are already in your '{0}' list.", currentList.Name, IIf(rbActGroup.Checked, "group", "lookup")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            ' The plural suffix follows the count: 1 gives "subscriber", 3 gives "subscribers".
            MessageBox.Show(String.Format("Exporting the current lookup to MailChimp will add {0} subscriber{1} to your MailChimp subscription.", toBeAddedList.Count, IIf(toBeAddedList.Count > 1, "s", "")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' When OK started the evaluation, the user confirms adding new subscribers, with No as
            ' the default button. Answering No drops the cached list. With nothing to add, the
            ' export still runs so the segment is created and assigned.
            If toBeAddedList.Count > 0 Then
                If MessageBox.Show(String.Format("Exporting the current lookup to MailChimp will add {0} subscriber{1} to your list. Do you want to continue?", toBeAddedList.Count, IIf(toBeAddedList.Count > 1, "s", "")), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    ' The completion handler hid the status strip at its start, so it is shown
                    ' again for the export.
                    statusForm.Toggle(True)
                    bwExportContacts.RunWorkerAsync()
                Else
                    toBeAddedList = Nothing

                End If
            Else
                bwExportContacts.RunWorkerAsync()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It takes the lookup or the group's contacts and keeps only those
    ''' that are not already in the list's contacts. Of these it keeps only contacts whose value in
    ''' the list's email field is neither Nothing nor an empty string. The result replaces
    ''' toBeAddedList.
    ''' </summary>
    Private Sub EvaluateImpact()
        ' Get the contact list

        Dim listToBeExported As ContactList = Nothing
        If rbCurrentLookup.Checked Then
            listToBeExported = ACTAPPL.ApplicationState.CurrentContactList
        ElseIf rbActGroup.Checked Then
            listToBeExported = currentActGroup.GetContacts(Nothing)
        End If
        toBeAddedList = New List(Of Contact)
        Dim existingContacts As ContactList = currentList.GetContactList()
        For Each c As Contact In listToBeExported
            If Not existingContacts.Contains(c) Then
                If currentList.EmailField.GetValue(c) IsNot Nothing AndAlso currentList.EmailField.GetValue(c).ToString <> String.Empty Then
                    toBeAddedList.Add(c)
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' First subscribes the evaluated new contacts to the list. Then it creates a static segment
    ''' named after the campaign, the time and the source, adds every contact of the source that has
    ''' an email, and assigns the segment to the campaign. It leaves its outcome in newSegment and
    ''' segmentAssigned for the completion handler.
    ''' </summary>
    Private Sub bwExportContacts_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bwExportContacts.DoWork

        ' Add all contacts
        Dim newSegmentName As String
        Dim nowFormatted As String
        ' Reset each run so a result from an earlier export is not reported again.
        segmentAssigned = False

        If toBeAddedList.Count > 0 Then
            Dim toBeAddedMCList As New List(Of MailingContact)
            For Each c As Contact In toBeAddedList
                ' MailingContact reads the email from the Act! contact for this list. Contacts
                ' whose email comes out empty are not sent.
                Dim mc As New MailingContact(c, currentList)
                If mc.Email <> String.Empty Then
                    toBeAddedMCList.Add(mc)
                End If
            Next
            Dim result As Lists.BatchSubscribeResult = currentList.AddMailingContacts(toBeAddedMCList, False)
        End If

        ' Add the new segment

        newSegmentName = currentCampaign.Name
        nowFormatted = Format(Now, MailChimp.MailChimpManager.DATE_FORMAT)
        If rbActGroup.Checked Then
            ' For example, a campaign "News" exported from group "VIP" gives "News @<time> (VIP)",
            ' with the time written in the manager's DATE_FORMAT.
            newSegmentName = String.Format("{0} @{1} ({2})", currentCampaign.Name, nowFormatted, currentActGroup.Name)
        ElseIf rbCurrentLookup.Checked Then
            newSegmentName = String.Format("{0} @{1} (Lookup)", currentCampaign.Name, nowFormatted)
        End If

        ' Names longer than 100 characters are cut to their first 100 characters, so a long
        ' campaign name can lose the time or source suffix.
        If newSegmentName.Length > 100 Then newSegmentName = newSegmentName.Substring(0, 100)
        newSegment = currentList.AddStaticSegment(newSegmentName)
        If newSegment IsNot Nothing Then

            ' Add all members of the group
            Dim toBeAddedMCList As New List(Of MailingContact)
            ' This local hides the toBeAddedList field. The segment receives every contact of the
            ' source with an email, not only the ones just subscribed.
            Dim toBeAddedList As ContactList = Nothing
            If rbCurrentLookup.Checked Then
                ' The segment is filled from the application's current contact list, the same
                ' source the evaluation used.
                toBeAddedList = ACTAPPL.ApplicationState.CurrentContactList
            ElseIf rbActGroup.Checked Then
                toBeAddedList = currentActGroup.GetContacts(Nothing)
            End If


            If toBeAddedList IsNot Nothing Then
                For Each c As Contact In toBeAddedList
                    Dim mc As New MailingContact(c, currentList)
                    If mc.Email <> String.Empty Then
                        toBeAddedMCList.Add(mc)
                    End If
                Next
                Dim result As Lists.StaticSegmentMembersAddResult
                result = newSegment.AddMailingContacts(toBeAddedMCList)
                ' The segment is assigned only when every contact was added. After any partial
                ' failure, segmentAssigned stays False and the completion handler reports it.
                If result.successCount = toBeAddedMCList.Count Then
                    newSegment.RefreshMemberCount()
                    ' Assign the segment to the campaign
                    segmentAssigned = currentCampaign.AssignToSegment(newSegment)
                End If
            End If

        End If
    End Sub

    Private Sub bwExportContacts_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwExportContacts.RunWorkerCompleted
        ' A successful export is reported and closes the dialog with OK.
        statusForm.Toggle(False)
        ' A worker exception leaves the dialog open and shows only the message.
        If e.Error IsNot Nothing Then
            MessageBox.Show("Unable to export the contacts: " & e.Error.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return
        End If
        ' When segment creation failed, the list's recorded errors are shown and the dialog stays
        ' open.
        If newSegment Is Nothing Then
            Dim msg As String = "Unable to create the segment for the current lookup!"
            LogAndDisplayError(currentList.LastExceptions, msg)
        ElseIf Not segmentAssigned Then
            Dim msg As String = String.Format("Unable to assign the '{0}' segment to the '{1}' campaign.", newSegment.Name, currentCampaign.Name)
            LogAndDisplayError(currentCampaign.LastExceptions, msg)
            ' The segment exists but is not the campaign's target, so the dialog closes with
            ' Cancel after the error is shown.
            DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            MessageBox.Show("The target of the campaign has been modified successfully.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub


End Class
