' Implements a dialog that changes which audience of a Mailchimp list a campaign is sent to: all
' members, one tag, one saved segment or one interest group. The constructor stores the list,
' campaign and current status, and the Load handler fills three combo boxes from the list and
' preselects the campaign's present target. Each combo's change handler records the chosen item in
' a field and ticks the matching radio button. The OK handler reads those fields and the radio
' buttons, then calls the campaign's matching assign or remove method, closing with OK only when
' that call succeeds.
Imports System.ComponentModel

Imports Fenmelix

Imports Act.Framework.Contacts
Imports Act.Framework.Adam
Imports Act.Framework.Groups
Imports Act.Framework

Imports Fenmelix.MailchimpConnectIII
Imports Fenmelix.MailchimpConnectIII.Mailchimp
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models
Imports Fenmelix.MailchimpConnectIII.UI

Public Class frmChangeSentTo

    Private _currentList As SupraList
    Private _currentCampaign As SupraCampaign
    Private _currentStatus As CampaignStatus

    Private currentActGroup As Act.Framework.Groups.Group
    Private currentInterest As SupraInterest

    Private currentTag As SupraTag
    Private currentSavedSegment As SupraSavedSegment
    Private toBeAddedList As List(Of Act.Framework.Contacts.Contact)

    Private newTag As SupraTag

    Private segmentAssigned As Boolean

    ''' <summary>
    ''' The status must be passed in with its SendSettings already filled, since Load reads them to
    ''' decide which item to preselect.
    ''' </summary>
    Sub New(list As SupraList, campaign As SupraCampaign, status As CampaignStatus)

        ' This call is required by the designer.
        InitializeComponent()

        _currentList = list
        _currentCampaign = campaign
        _currentStatus = status

    End Sub

    ''' <summary>
    ''' Selecting a tag also ticks rbTag, so a combo choice alone decides the send target. Clearing
    ''' the selection stores Nothing but leaves the radio ticked, and btnOK_Click then rejects it.
    ''' </summary>
    Private Sub cboTags_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTags.SelectedIndexChanged
        If Not cboTags.SelectedItem Is Nothing Then
            rbTag.Checked = True
        End If
        currentTag = DirectCast(cboTags.SelectedItem, SupraTag)
    End Sub

    Private Sub cboSavedSegments_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSavedSegments.SelectedIndexChanged
        If Not cboSavedSegments.SelectedItem Is Nothing Then
            rbSavedSegment.Checked = True
        End If
        currentSavedSegment = DirectCast(cboSavedSegments.SelectedItem, SupraSavedSegment)
    End Sub

    ''' <summary>
    ''' Unlike the other two handlers, this one stores the interest before ticking the radio, but
    ''' the resulting state is the same.
    ''' </summary>
    Private Sub cboInterests_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboInterests.SelectedIndexChanged
        currentInterest = DirectCast(cboInterests.SelectedItem, SupraInterest)
        If Not cboInterests.SelectedItem Is Nothing Then
            rbInterest.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes a modal dialog without any campaign call.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Async Sub frmSelectSegment_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Each combo is cleared and refilled on every load. Sorted is set after AddRange, and
        ' setting it to True also sorts the items already added.
        cboTags.Items.Clear()
        cboTags.Items.AddRange((Await _currentList.GetTagsAsync()).ToArray())

        cboTags.Sorted = True
        cboTags.DisplayMember = "Name"

        cboSavedSegments.Items.Clear()
        cboSavedSegments.Items.AddRange((Await _currentList.GetSegmentsAsync()).ToArray())

        cboSavedSegments.Sorted = True
        cboSavedSegments.DisplayMember = "Name"

        cboInterests.Items.Clear()
        cboInterests.Items.AddRange((Await _currentList.GetInterestsAsync()).ToArray())

        cboInterests.Sorted = True
        cboInterests.DisplayMember = "Name"

        ' Only the first non-null target in SendSettings is preselected, checked in the order tag,
        ' segment, interest. Assigning SelectedItem raises the combo's change handler, which sets
        ' the current field and ticks the radio, so OK works straight away if nothing is changed.
        If Not _currentStatus.SendSettings.Tag Is Nothing Then

            For Each tag As SupraTag In cboTags.Items
                ' Tags and interests are matched on Entity.Id rather than by reference, because
                ' the status and the combo hold separately fetched objects. If no item matches,
                ' nothing is selected.
                If tag.Entity.Id = _currentStatus.SendSettings.Tag.Entity.Id Then
                    cboTags.SelectedItem = tag
                    Exit For
                End If
            Next

        ElseIf Not _currentStatus.SendSettings.Segment Is Nothing Then

            ' Saved segments are compared on their own Id, not on an Entity.
            For Each savedSegment As SupraSavedSegment In cboSavedSegments.Items
                If savedSegment.Id = _currentStatus.SendSettings.Segment.Id Then
                    cboSavedSegments.SelectedItem = savedSegment
                    Exit For
                End If
            Next

        ElseIf Not _currentStatus.SendSettings.Interest Is Nothing Then

            For Each interest As SupraInterest In cboInterests.Items
                If interest.Entity.Id = _currentStatus.SendSettings.Interest.Entity.Id Then
                    cboInterests.SelectedItem = interest
                    Exit For
                End If
            Next

        Else
            ' With no current target, focus starts on the "all members" option.
            Me.ActiveControl = rbAll
        End If

    End Sub

    Private Async Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' Validation only blocks a radio whose matching combo has no selection. For example, rbTag
        ' ticked with currentTag still Nothing shows the error and focuses cboTags.
        If rbTag.Checked AndAlso currentTag Is Nothing Then
            MessageBox.Show("You need to select a tag!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboTags.Focus()
            Return
        ElseIf rbSavedSegment.Checked AndAlso currentSavedSegment Is Nothing Then
            MessageBox.Show("You need to select a segment!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboSavedSegments.Focus()
            Return
        ElseIf rbInterest.Checked AndAlso currentInterest Is Nothing Then
            MessageBox.Show("You need to select a Mailchimp group!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboInterests.Focus()
            Return
        End If

        If rbAll.Checked Then

            ' If the campaign already targets all members, nothing needs removing, so the dialog
            ' closes as OK without a server call.
            If _currentStatus.SendSettings.IsAllMembers Then
                Me.DialogResult = DialogResult.OK
            Else
                ' Each campaign call returns False on failure, and its LastExceptions is passed to
                ' DisplayError. The dialog then stays open so the user can retry or cancel.
                If Await _currentCampaign.RemoveAssignmentAsync() Then
                    MessageBox.Show("The target of the campaign has been modified successfully.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.DialogResult = DialogResult.OK
                Else
                    DisplayError(_currentCampaign.LastExceptions, $"Unable to remove the segment currently assigned to the '{_currentCampaign.Name}' campaign.", Me)
                End If
            End If
        ElseIf rbInterest.Checked Then

            If Await _currentCampaign.AssignToInterestAsync(currentInterest) Then
                MessageBox.Show("The target of the campaign has been modified successfully.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DialogResult = DialogResult.OK
            Else
                DisplayError(_currentCampaign.LastExceptions, $"Unable to assign the '{currentInterest.Name}' mailchimp group to the '{_currentCampaign.Name}' campaign.", Me)
            End If

        ElseIf rbTag.Checked Then

            If Await _currentCampaign.AssignToTagAsync(currentTag) Then
                MessageBox.Show("The target of the campaign has been modified successfully.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DialogResult = DialogResult.OK
            Else
                DisplayError(_currentCampaign.LastExceptions, $"Unable to assign the '{currentTag.Name}' tag to the '{_currentCampaign.Name}' campaign.", Me)
            End If

        ElseIf rbSavedSegment.Checked Then

            If Await _currentCampaign.AssignToSegmentAsync(currentSavedSegment) Then
                MessageBox.Show("The target of the campaign has been modified successfully.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DialogResult = DialogResult.OK
            Else
                DisplayError(_currentCampaign.LastExceptions, $"Unable to assign the '{currentSavedSegment.Name}' saved segment to the '{_currentCampaign.Name}' campaign.", Me)
            End If

        End If

    End Sub

End Class
