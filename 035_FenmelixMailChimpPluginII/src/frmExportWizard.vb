' Exports Act! contacts to a MailChimp list: the current contact, the current lookup, or a chosen
' Act! group, optionally also into one mailing group and one static segment. Load restores the
' user's last choices from per-user settings, Next and Previous step through the tabs P1 to P4
' with validation, and FormClosing writes the choices back. The export button checks the group and
' segment selections, then the bgEvaluateImpact worker counts contacts not yet subscribed. Its
' completion asks the user to confirm and calls LaunchExport, which exports a single contact
' directly or hands 100-contact batches to frmPBExport before CompleteExport reports the counts.
Imports Fenmelix.ACTExpo
Imports Fenmelix.MailChimpConnectII
Imports Windows = System.Windows

Public Class frmExportWizard

#Region "Private Variables"
    Private currentList As MailingList
    Private currentGroup As MailingGroup
    Private currentActGroup As Act.Framework.Groups.Group
    Private currentMailingContact As MailingContact = Nothing
    Private currentSegment As MailingStaticSegment
    ''' <summary>
    ''' True only while Load assigns the saved list, so cboMailingLists_SelectedIndexChanged knows
    ''' it may preselect the saved group and segment; a user's own list change leaves both combos
    ''' unselected.
    ''' </summary>
    Private loading As Boolean
    ''' <summary>
    ''' Shown while the subscriber check and the export run; hidden before any message box and again
    ''' at the end of CompleteExport.
    ''' </summary>
    Private statusForm As New FormWithStatusStrip(Me)
    ''' <summary>
    ''' Result of the last export. CompleteExport reads it to choose between the success and failure
    ''' messages and to decide whether to set DialogResult to OK.
    ''' </summary>
    Private bDone As Boolean
    ''' <summary>
    ''' These counts come from frmPBExport after a batch export; only addCount and updateCount are
    ''' reset to zero at the start of LaunchExport.
    ''' </summary>
    Private addCount As Integer
    Private updateCount As Integer
    Private rejectedCount As Integer
    ''' <summary>
    ''' Set by P1toP2 when the selected list's field map fails validation; CompleteExport returns
    ''' before showing any message while it is True.
    ''' </summary>
    Private ErrorFieldMap As Boolean
    Private contactList As Act.Framework.Contacts.ContactList = Nothing
    ''' <summary>
    ''' Each inner list holds at most 100 contacts and is one batch for frmPBExport; LaunchExport
    ''' clears and rebuilds it on every run.
    ''' </summary>
    Private exportBatchLists As New List(Of List(Of MailingContact))
    ''' <summary>
    ''' Flat list of the same MailingContact objects placed in the batches, holding only contacts
    ''' with a non-empty email; CompleteExport compares its count with contactList to report
    ''' contacts without email.
    ''' </summary>
    Private mailingContactList As New List(Of MailingContact)
    ''' <summary>
    ''' Written by EvaluateImpact on the worker thread and read in
    ''' bgEvaluateImpact_RunWorkerCompleted; Nothing there means the subscriber lookup failed.
    ''' </summary>
    Private toBeAddedList As List(Of Act.Framework.Contacts.Contact)
#End Region

    ''' <summary>
    ''' Persists the wizard's choices for the current user so frmExport_Load can restore them; the
    ''' keys and values written here are exactly the ones Load reads back.
    ''' </summary>
    Private Sub frmExport_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If currentList IsNot Nothing Then
            ' Load reads this same key to reselect the list; nothing is written when no list was
            ' chosen, so the previous value stays.
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTCONTACTS_LISTID, currentList.Id, ApplicationSettings.Location.CurrentUser)
        End If
        If rbCurrentContact.Checked Then
            ' The codes "0", "1" and "2" match the Select Case at the end of frmExport_Load; the
            ' Act! group id is deleted in the two non-group modes.
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWEXPORTCONTACTS_CONTACTS, "0", ApplicationSettings.Location.CurrentUser)
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWEXPORTCONTACTS_GROUPID, ApplicationSettings.Location.CurrentUser)
        ElseIf rbCurrentLookup.Checked Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWEXPORTCONTACTS_CONTACTS, "1", ApplicationSettings.Location.CurrentUser)
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWEXPORTCONTACTS_GROUPID, ApplicationSettings.Location.CurrentUser)
        ElseIf rbGroup.Checked Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWEXPORTCONTACTS_CONTACTS, "2", ApplicationSettings.Location.CurrentUser)
            If currentActGroup IsNot Nothing Then
                ' Stored as the Guid's string so Load can rebuild it with New Guid and look the
                ' group up again by ID.
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWEXPORTCONTACTS_GROUPID, currentActGroup.ID.ToString(), ApplicationSettings.Location.CurrentUser)
            End If
        End If
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWEXPORTCONTACTS_UPDATE, rbUpdate.Checked, ApplicationSettings.Location.CurrentUser)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWEXPORTCONTACTS_ADDGROUP, chkMailingGroup.Checked, ApplicationSettings.Location.CurrentUser)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWEXPORTCONTACTS_ADDSEGMENT, chkStaticSegment.Checked, ApplicationSettings.Location.CurrentUser)
        ' The grouping id is kept only when the checkbox is ticked and a group is selected;
        ' otherwise it is deleted, so the next Load leaves the group combo unselected.
        If chkMailingGroup.Checked AndAlso currentGroup IsNot Nothing Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWEXPORTCONTACTS_GROUPINGID, currentGroup.GroupingID, ApplicationSettings.Location.CurrentUser)
        Else
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWEXPORTCONTACTS_GROUPINGID, ApplicationSettings.Location.CurrentUser)
        End If
        ' Same rule for the static segment: saved only when ticked and selected, deleted
        ' otherwise.
        If chkStaticSegment.Checked AndAlso currentSegment IsNot Nothing Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWEXPORTCONTACTS_SEGMENTID, currentSegment.Id, ApplicationSettings.Location.CurrentUser)
        Else
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWEXPORTCONTACTS_SEGMENTID, ApplicationSettings.Location.CurrentUser)
        End If
    End Sub

    Private Sub frmExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Turns off the Windows Forms cross-thread check for every control, which lets
        ' EvaluateImpact read the radio buttons from the worker thread.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        'Init the controls according to the previous use of the addon by the user (except for the static segment selection, done later at the group selection)
        If Plugin.mailingListsList IsNot Nothing Then
            ' Items are the MailingList objects themselves, so SelectedItem can be cast straight
            ' back to MailingList.
            cboMailingLists.Items.AddRange(Plugin.mailingListsList.ToArray)
            cboMailingLists.DisplayMember = "Name"

            'Try to set the previously select MailingList (store in the registry)
            Dim sListToSelect As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWIMPORTCONTACTS_LISTID, ApplicationSettings.Location.CurrentUser)
            ' An empty setting means no list was saved, and the combo is left without a selection.
            If sListToSelect <> String.Empty Then
                For Each oListItem As MailingList In cboMailingLists.Items
                    If oListItem.Id = sListToSelect Then
                        ' Assigning SelectedItem raises cboMailingLists_SelectedIndexChanged at
                        ' once, so the flag must be set around this line for that handler to
                        ' preset the group and segment from the settings.
                        loading = True
                        cboMailingLists.SelectedItem = oListItem
                        loading = False
                        Exit For
                    End If
                Next
            End If
        End If

        ' These run after the list selection above on purpose: the list handler and the group and
        ' segment handlers change both checkboxes, and the saved states then override them.
        chkMailingGroup.Checked = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWEXPORTCONTACTS_ADDGROUP, ApplicationSettings.Location.CurrentUser)
        chkStaticSegment.Checked = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWEXPORTCONTACTS_ADDSEGMENT, ApplicationSettings.Location.CurrentUser)

        If Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWEXPORTCONTACTS_UPDATE, ApplicationSettings.Location.CurrentUser) Then
            rbUpdate.Checked = True
        Else
            rbDoNotUpdate.Checked = True
        End If

        ' Read before the group combo is filled because the saved Act! group is only restored when
        ' the saved mode is "2".
        Dim sGroup As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWEXPORTCONTACTS_CONTACTS, ApplicationSettings.Location.CurrentUser)
        'init the act groups combo
        Dim lstGroups As Act.Framework.Groups.GroupList = ACTFunctions.GetGroupsSortedByName(Nothing)
        If lstGroups IsNot Nothing Then
            ' Binding a data source normally selects the first group, which runs
            ' cboActGroups_SelectedIndexChanged and may tick rbGroup. The -1 below clears that
            ' selection, and the Select Case further down then sets the saved mode.
            cboActGroups.DataSource = lstGroups
            cboActGroups.DisplayMember = "Name"
            cboActGroups.SelectedIndex = -1
            If sGroup = "2" Then
                'Try to select the last act group (selected at the last launch of the export window) from the combobox
                Dim sGroupID As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWEXPORTCONTACTS_GROUPID, ApplicationSettings.Location.CurrentUser)
                If sGroupID <> String.Empty Then
                    ' The group is fetched again by its ID. When no group matches, the combo stays
                    ' at -1 and P2toP3 will require a group before moving on.
                    Dim lstGroup As Act.Framework.Groups.GroupList = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, New Guid(sGroupID))
                    If lstGroup IsNot Nothing AndAlso lstGroup.Count > 0 Then
                        cboActGroups.SelectedItem = lstGroup(0)
                    End If
                End If
            End If
        End If

        ' Runs last so the saved mode wins over any radio button ticked by the group combo
        ' handler. An empty or unknown value leaves the radios as the designer set them.
        Select Case sGroup
            Case "0"  'rbCurrentContact
                rbCurrentContact.Checked = True
            Case "1"  'rbCurrentLookup
                rbCurrentLookup.Checked = True
            Case "2"  'rbGroup
                rbGroup.Checked = True
        End Select
    End Sub ' frmExport_Load

    'Selecting Mailing List one : get the groups/static segments and select the proper items in the combos
    Private Sub cboMailingLists_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMailingLists.SelectedIndexChanged
        ' Repopulates the group and segment combos for the newly chosen list and unticks both
        ' checkboxes. A user's list change therefore never keeps a group or segment from a
        ' different list.
        cboMailingGroups.Items.Clear()
        If cboMailingLists.SelectedItem IsNot Nothing Then
            currentList = CType(cboMailingLists.SelectedItem, MailingList)
            cboMailingGroups.Items.Clear()
            chkMailingGroup.Checked = False
            ' Groups are added as MailingGroup objects; Sorted with DisplayMember "Name" orders
            ' them by their displayed name.
            For Each oGroupItem As MailingGroup In currentList.Groups
                cboMailingGroups.Items.Add(oGroupItem)
            Next
            cboMailingGroups.Sorted = True
            cboMailingGroups.DisplayMember = "Name"

            cboStaticSegments.Items.Clear()
            chkStaticSegment.Checked = False
            For Each oSegmentItem As MailingStaticSegment In currentList.StaticSegments(False) 'If this is not a new list, can't add to a deleted static segment
                cboStaticSegments.Items.Add(oSegmentItem)
            Next
            cboStaticSegments.Sorted = True
            cboStaticSegments.DisplayMember = "Name"

            ' Only during Load is the saved group and segment restored; selecting an item here
            ' runs that combo's handler, which ticks the matching checkbox.
            If loading Then
                'Try to preset the group ( last selected group from the registry)
                Dim sGroupID As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWEXPORTCONTACTS_GROUPINGID, ApplicationSettings.Location.CurrentUser)
                If sGroupID <> String.Empty Then
                    For Each oGroup As MailingGroup In cboMailingGroups.Items
                        ' Matched by GroupingID, the value FormClosing stores; the first match
                        ' wins and the loop stops.
                        If oGroup.GroupingID = sGroupID Then
                            cboMailingGroups.SelectedItem = oGroup
                            Exit For
                        End If
                    Next
                Else
                    ' No saved grouping means no preselection, which leaves currentGroup Nothing
                    ' through the group handler.
                    cboMailingGroups.SelectedIndex = -1
                End If


                'Try to preset the static segment (last selected group from the registry)
                Dim sSegmentID As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWEXPORTCONTACTS_SEGMENTID, ApplicationSettings.Location.CurrentUser)
                If sSegmentID <> String.Empty Then
                    For Each oSegment As MailingStaticSegment In cboStaticSegments.Items
                        If oSegment.Id = sSegmentID Then
                            cboStaticSegments.SelectedItem = oSegment
                            Exit For
                        End If
                    Next
                Else
                    cboStaticSegments.SelectedIndex = -1
                End If
            End If
        End If
    End Sub ' cboMailingLists_SelectedIndexChanged

    'Selecting a group in the group combo
    Private Sub cboMailingGroups_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMailingGroups.SelectedIndexChanged
        ' SelectedItem is assigned straight to a MailingGroup field. The checkbox tracks the
        ' selection: picking a group ticks it and clearing the selection unticks it.
        currentGroup = cboMailingGroups.SelectedItem
        chkMailingGroup.Checked = (currentGroup IsNot Nothing)
    End Sub

    'Processing the export
    Private Sub LaunchExport()
        ' The button stays disabled for the whole run; on the batch path CompleteExport enables it
        ' again.
        btnExport.Enabled = False
        addCount = 0
        updateCount = 0

        'The list of MailchimpGroup to add the contact to
        Dim lGroupsToAdd As New List(Of MailingGroup)
        'Add the selected group to the list
        If Me.chkMailingGroup.Checked Then
            ' currentGroup is only added when the box is ticked, and btnExport_Click has already
            ' refused to start if the box is ticked with nothing selected.
            lGroupsToAdd.Add(currentGroup)
        End If


        If Me.rbCurrentContact.Checked Then
            'Single contact sync
            '-------------------
            'create a MailingContact from the ACT! contact and add it to the MailChimp list and to any selected segment
            currentMailingContact = New MailingContact(Plugin.ACTAPPL.ApplicationState.CurrentContact, currentList) 'this can end up with email = ""!
            ' The update flag comes from rbUpdate; the Boolean result decides whether the segment
            ' step is attempted at all.
            bDone = currentList.AddMailingContact(currentMailingContact, lGroupsToAdd, rbUpdate.Checked)
            If bDone Then
                'If needs to, add to the selected static segments
                If chkStaticSegment.Checked Then
                    ' A False result counts as failure only when the segment recorded an
                    ' exception. Otherwise bDone stays True and the success message is shown.
                    If Not currentSegment.AddMailingContact(currentMailingContact) Then
                        If currentSegment.LastExceptions.Count > 0 Then
                            bDone = False
                            Plugin.TraceLog.Write(String.Format("Unable to add '{0}' to the '{1}' segment: {2}", currentMailingContact.Email, currentSegment.Name, currentSegment.LastExceptions.Item(0).Message))
                        End If
                    End If
                End If
                If bDone Then
                    MessageBox.Show("The contact was successfully added to the list.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' The DialogResult set in each branch is the form's result for its caller.
                    ' This single-contact path shows its own messages and never goes through
                    ' CompleteExport.
                    Me.DialogResult = DialogResult.OK
                Else
                    MessageBox.Show("The contact was added to the list but not to the segment. An error occurred. Please see the log file.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.DialogResult = DialogResult.Cancel
                End If
            Else
                ' With a recorded exception its first message is logged and the result is Cancel.
                ' Without one the failure is logged with no reason and the result is OK.
                If currentList.LastExceptions.Count > 0 Then
                    Plugin.TraceLog.Write(String.Format("Unable to add '{0}' to the '{1}' list: {2}", currentMailingContact.Email, currentList.Name, currentList.LastExceptions.Item(0).Message))
                    MessageBox.Show("The contact was not added to the list. An error occurred. Please see the log file.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.DialogResult = DialogResult.Cancel
                Else
                    Plugin.TraceLog.Write(String.Format("Unable to add '{0}' to the '{1}' list", currentMailingContact.Email, currentList.Name))
                    MessageBox.Show("The contact was not added to the list. An error occurred. Please see the log file.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.DialogResult = DialogResult.OK
                End If
            End If
        Else 'Groups or Lookup exports
            '----------------------------------
            If rbCurrentLookup.Checked Then
                ' In lookup mode the whole current contact list is taken; in group mode contacts
                ' are gathered from a one-item group list built from currentActGroup.
                contactList = Plugin.ACTAPPL.ApplicationState.CurrentContactList
            ElseIf rbGroup.Checked Then
                'get the contactlist identical to the group
                contactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsFromGroups(Plugin.ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(currentActGroup), Nothing)
            End If
            Plugin.TraceLog.Write(String.Format("Exporting {0} contacts", contactList.Count))

            'exportBatchLists will be the argument of the Parallel.for of frmPBExport, for multithreading export
            'Each List item is a List without more than 100 mailingcontacts. It represents a batch of parallel exporting requests
            'Each time we add code to a MailingCOntact list in the batchlist, we check if it has reach 100 contacts
            'if not, we don't create a new MailinContact list
            exportBatchLists.Clear()
            mailingContactList.Clear()
            ' Starts with one empty batch so exportBatchLists.Item(Count - 1) always exists inside
            ' the loop.
            AddListToExportBatchLists()
            For Each oContact As Act.Framework.Contacts.Contact In contactList
                ' A new batch starts only when the last one holds exactly 100, checked before the
                ' email test. For example, 250 contacts with email give batches of 100, 100 and
                ' 50. If the last batch is full and all remaining contacts lack email, a trailing
                ' empty batch stays.
                If exportBatchLists.Item(exportBatchLists.Count - 1).Count = 100 Then
                    AddListToExportBatchLists()
                End If
                'create a MailingContact from the ACT! Contact - we only do this ONCE to be sure of pointer consistency between the export and static segment add when necessary later on.
                Dim oMailingContact As New MailingContact(oContact, currentList)

                'Fields are compulsory on Mailchimp, but they are not in ACT!
                'so they are done if have empty email
                If oMailingContact.Email <> String.Empty Then
                    ' The same object goes into both lists. Contacts with an empty email are
                    ' skipped entirely, so the gap between the two counts is what CompleteExport
                    ' reports.
                    mailingContactList.Add(oMailingContact)
                    'add it to a MailingContact list stored as an item in exportBatchLists at exportBatchList.Count-1
                    exportBatchLists.Item(exportBatchLists.Count - 1).Add(oMailingContact)
                End If
            Next

            'If one contact at least has a not null email address
            If exportBatchLists.Item(0).Count > 0 Then
                'Open the Dialog box with the PB dialog box called by it, and pass mailingcontactList as argument
                Dim frmPBExportX As New frmPBExport(exportBatchLists, currentList, lGroupsToAdd, rbUpdate.Checked, If(chkStaticSegment.Checked, currentSegment, Nothing))
                ' Batches fill in order, so an empty first batch means no contact had an email;
                ' frmPBExport is then never shown and CompleteExport reports the empty case. The
                ' segment is passed only when its box is ticked, otherwise Nothing.
                If frmPBExportX.ShowDialog() = DialogResult.OK Then
                    ' Results are read back from the dialog's fields after it closes with OK;
                    ' bDone and the counts then drive CompleteExport's messages.
                    bDone = frmPBExportX.done
                    addCount = frmPBExportX.addCount
                    rejectedCount = frmPBExportX.rejectedCount
                    updateCount = frmPBExportX.updateCount
                    'get the resulting mergedErrors object
                    Plugin.logErrors = frmPBExportX.logErrors
                    'set the global currentList for the logging thread
                    Plugin.logCurrentList = currentList
                    'set the global contactList for the logging thread
                    Plugin.logContactList = contactList
                Else
                    ' On any other dialog result the counts are not copied, and the list's
                    ' recorded exceptions, if any, are logged and shown.
                    If currentList.LastExceptions.Count > 0 Then
                        Plugin.LogAndDisplayError(currentList.LastExceptions, "Error exporting contacts")
                    End If
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here after its results have been read.
                frmPBExportX.Dispose()
            End If

            'Finish the operation
            CompleteExport()
        End If
    End Sub

    'Adds a list to the list that will hold all succesive MailingList to send in batch to CRUDBATCHAsync
    Private Sub AddListToExportBatchLists()
        ' Each new inner list becomes the current last batch that LaunchExport appends to.
        Dim lA As New List(Of MailingContact)
        exportBatchLists.Add(lA)
    End Sub

    'Finishing export 
    Private Sub CompleteExport()
        btnExport.Enabled = False
        ' The status form is hidden before any message box, so messages are not shown behind it.
        statusForm.Toggle(False)
        Dim nb As Integer
        ' Returns with no message when the last field map check failed; the button stays disabled
        ' in that case.
        If ErrorFieldMap Then Exit Sub
        If mailingContactList IsNot Nothing Then
            ' No contact had an email. In group mode, an empty group (contactList.Count = 0) is
            ' told apart from a group whose members all lack an email.
            If mailingContactList.Count = 0 Then
                If rbCurrentContact.Checked Then
                    MessageBox.Show("This contact has no e-mail address!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                ElseIf rbCurrentLookup.Checked Then
                    MessageBox.Show("None of the contacts of this lookup have an e-mail address!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                ElseIf rbGroup.Checked Then
                    If contactList.Count = 0 Then
                        MessageBox.Show("This group is empty!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        MessageBox.Show("None of the contacts of this group have an e-mail address!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Exit Sub
                End If
            ElseIf mailingContactList.Count < contactList.Count Then
                'Used for displaying the number of contacts not having fields
                If rbCurrentLookup.Checked Then
                    ' The missing-email count is recomputed from Act! rather than taken from
                    ' contactList. For example, a lookup of 120 contacts with 95 emails gives nb =
                    ' 25 and a message using Plugin.GetPlural(nb) for the suffix.
                    nb = Plugin.ACTAPPL.ApplicationState.CurrentContactList.Count - mailingContactList.Count
                ElseIf rbGroup.Checked Then
                    nb = currentActGroup.GetContacts(Nothing).Count - mailingContactList.Count
                End If
                ' The guard keeps the message from appearing when the recomputed count shows no
                ' gap.
                If nb > 0 Then
                    MessageBox.Show(String.Format("{0} contact{1} found without e-mail address!", nb, Plugin.GetPlural(nb)), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If

        If Me.rbCurrentContact.Checked Then ' single contact export
            If bDone Then
                MessageBox.Show("The current contact was exported successfully to MailChimp!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' With no rejections the reason is the list's first exception, or a generic text
                ' when MailChimp recorded none; with rejections the failure message opens the
                ' error window.
                If rejectedCount = 0 Then
                    If currentList.LastExceptions.Count > 0 Then
                        Dim sMessage As String = "Errors occurred while exporting to MailChimp! The contact was not exported because: " + vbCrLf + currentList.LastExceptions.Item(0).Message
                        MessageBox.Show(sMessage, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        Dim sMessage As String = "Errors occurred while exporting to MailChimp! The contact was not exported. Unfortunately MailChimp did not return any information as to why..."
                        MessageBox.Show(sMessage, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else ' rejected <> 0 : the contact already exists in the list
                    Dim sMsg As String = "Errors occurred while exporting to MailChimp! The contact was not exported."
                    Plugin.DisplayFailureMessageOpenErrorWindow(sMsg)
                End If
            End If
        ElseIf rbCurrentLookup.Checked Then 'Lookup export
            If bDone Then 'Export done without error
                If rbUpdate.Checked Then
                    ' IIf adds "s" only above 1, so addCount = 0 reads "0 contact created" and
                    ' addCount = 2 reads "2 contacts created"; {0} is the line break.
                    MessageBox.Show(String.Format("The current lookup was exported successfully to MailChimp!{0} {1} contact{2} created{0} {3} contact{4} updated.", vbCrLf, addCount, IIf(addCount > 1, "s", ""), updateCount, IIf(updateCount > 1, "s", "")), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show(String.Format("The current lookup was exported successfully to MailChimp!{0} {1} contact{2} created.", vbCrLf, addCount, IIf(addCount > 1, "s", "")), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else 'Export done with error
                If rbUpdate.Checked Then
                    ' Placeholder {6} is vbCrLf and each odd placeholder is "s were" or " was".
                    ' For example, add 3, update 1 and reject 2 give "3 contacts were created", "1
                    ' contact was updated" and "2 contacts were rejected" on separate lines.
                    Dim sMsg As String = String.Format("Errors occured while exporting to MailChimp!{6}{0} contact{1} created{6}{2} contact{3} updated{6}{4} contact{5} rejected.", addCount, IIf(addCount > 1, "s were", " was"), updateCount, IIf(updateCount > 1, "s were", " was"), rejectedCount, IIf(rejectedCount > 1, "s were", " was"), vbCrLf)
                    Plugin.DisplayFailureMessageOpenErrorWindow(sMsg)
                Else
                    Dim sMsg As String = String.Format("Errors occured while exporting to MailChimp!{4} {0} contact{1} created{4} {2} contact{3} rejected.", addCount, IIf(addCount > 1, "s were", " was"), rejectedCount, IIf(rejectedCount > 1, "s were", " was"), vbCrLf)
                    Plugin.DisplayFailureMessageOpenErrorWindow(sMsg)
                End If
            End If
        ElseIf rbGroup.Checked Then 'Act! Group export
            If bDone Then 'Export done without error
                If rbUpdate.Checked Then
                    MessageBox.Show(String.Format("The current group was exported successfully to MailChimp!{0} {1} contact{2} created{0} {3} contact{4} updated.", vbCrLf, addCount, IIf(addCount > 1, "s", ""), updateCount, IIf(updateCount > 1, "s", "")), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show(String.Format("The current group was exported successfully to MailChimp!{0} {1} contact{2} created.", vbCrLf, addCount, IIf(addCount > 1, "s", "")), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else 'Export done with error
                If rbUpdate.Checked Then
                    ' Without rejections and with a list exception, a generic message is shown;
                    ' without either, the counts go into a plain error box instead of the error
                    ' window.
                    If rejectedCount = 0 Then
                        If currentList.LastExceptions.Count > 0 Then
                            Dim sMessage As String = "Errors occurred while exporting to MailChimp! All contacts were not exported."
                            MessageBox.Show(sMessage, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            Dim sMsg As String = String.Format("Errors occured while exporting to MailChimp!{6}{0} contact{1} created{6}{2} contact{3} updated{6} {4} contact{5} rejected.", addCount, IIf(addCount > 1, "s were", " was"), updateCount, IIf(updateCount > 1, "s were", " was"), rejectedCount, IIf(rejectedCount > 1, "s were", " was"), vbCrLf)
                            MessageBox.Show(sMsg, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    Else
                        ' Rejections exist, so the counts are shown through
                        ' DisplayFailureMessageOpenErrorWindow.
                        Dim sMsg As String = String.Format("Errors occured while exporting to MailChimp!{6}{0} contact{1} created{6}{2} contact{3} updated{6} {4} contact{5} rejected.", addCount, IIf(addCount > 1, "s were", " was"), updateCount, IIf(updateCount > 1, "s were", " was"), rejectedCount, IIf(rejectedCount > 1, "s were", " was"), vbCrLf)
                        Plugin.DisplayFailureMessageOpenErrorWindow(sMsg)
                    End If
                Else
                    If rejectedCount = 0 Then
                        If currentList.LastExceptions.Count > 0 Then
                            Dim sMessage As String = "Errors occurred while exporting to MailChimp! All contacts were not exported."
                            MessageBox.Show(sMessage, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            Dim sMsg As String = String.Format("Errors occured while exporting to MailChimp!{4} {0} contact{1} created{4} {2} contact{3} rejected.", addCount, IIf(addCount > 1, "s were", " was"), rejectedCount, IIf(rejectedCount > 1, "s were", " was"), vbCrLf)
                            MessageBox.Show(sMsg, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    Else
                        ' Same rule without the update line: {4} is the line break and only
                        ' created and rejected counts are shown.
                        Dim sMsg As String = String.Format("Errors occured while exporting to MailChimp!{4} {0} contact{1} created{4} {2} contact{3} rejected.", addCount, IIf(addCount > 1, "s were", " was"), rejectedCount, IIf(rejectedCount > 1, "s were", " was"), vbCrLf)
                        Plugin.DisplayFailureMessageOpenErrorWindow(sMsg)
                    End If
                End If
            End If
        End If
        ' Enabled again so the user can retry; DialogResult is set only on full success, so a
        ' failed export keeps the wizard's result unchanged.
        btnExport.Enabled = True
        If bDone Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    'Selecting a segment in the combo
    Private Sub cboSegments_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboStaticSegments.SelectedIndexChanged
        ' Same pattern as the group combo: the segment checkbox follows whether a segment is
        ' selected.
        currentSegment = cboStaticSegments.SelectedItem
        chkStaticSegment.Checked = (currentSegment IsNot Nothing)
    End Sub

#Region "Worker Management"

    'btnPrevious
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        ' Each step moves back one tab, P4 to P3 to P2 to P1; on any other tab the click does
        ' nothing.
        If TabControl1.SelectedTab Is P2 Then
            P2toP1()
        ElseIf TabControl1.SelectedTab Is P3 Then
            P3toP2()
        ElseIf TabControl1.SelectedTab Is P4 Then
            P4toP3()
        End If
    End Sub

    Private Sub P2toP1()
        ' Previous is disabled on P1 because there is no earlier tab; P1toP2 enables it again.
        btnPrevious.Enabled = False
        TabControl1.SelectedTab = P1
    End Sub

    Private Sub P3toP2()
        TabControl1.SelectedTab = P2
    End Sub

    Private Sub P4toP3()
        TabControl1.SelectedTab = P3
        ' Next is enabled again here because P3toP4 disabled it on the last tab.
        btnNext.Enabled = True
    End Sub

    'btnNext
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Each step moves forward one tab, and the P1 and P2 steps validate before moving.
        If TabControl1.SelectedTab Is P1 Then
            P1toP2()
        ElseIf TabControl1.SelectedTab Is P2 Then
            P2toP3()
        ElseIf TabControl1.SelectedTab Is P3 Then
            P3toP4()
        End If
    End Sub

    Private Sub P1toP2()
        'Load selected List and display matching combos settings
        If currentList Is Nothing Then
            ' A list must be chosen before leaving P1, since the later tabs and the export all use
            ' currentList.
            MessageBox.Show("You need to select a MailChimp list!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboMailingLists.Focus()
            Exit Sub
        Else
            Dim sMessage As String = Nothing
            ' ValidateFieldMap fills sMessage with the reason, which is shown only when a field
            ' map exists but is invalid; a missing map gets its own message.
            If Not currentList.ValidateFieldMap(sMessage) Then
                If currentList.FieldMap Is Nothing Then
                    MessageBox.Show("Before you can export contacts, you need to at least map the MailChimp Email field to a field of your ACT! database under Options>Field Maps.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show(String.Format("Please check your field map under Options>Field Maps. It is not valid.{0}{1}", vbCrLf, sMessage), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                ' This flag is cleared when a list passes this check.
                ErrorFieldMap = True
                Exit Sub
            End If
        End If
        ' Reached only by a valid list, which clears any earlier field map failure before moving
        ' to P2.
        ErrorFieldMap = False
        TabControl1.SelectedTab = P2
        btnPrevious.Enabled = True
    End Sub

    Private Sub P2toP3()
        ' Group mode needs a selected Act! group; the other two modes pass straight to P3.
        If rbGroup.Checked AndAlso cboActGroups.SelectedItem Is Nothing Then
            MessageBox.Show("You need to select a group!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboActGroups.Focus()
            Exit Sub
        End If
        TabControl1.SelectedTab = P3
    End Sub

    Private Sub P3toP4()
        TabControl1.SelectedTab = P4
        ' P4 is the last tab, so Next is disabled until P4toP3 moves back.
        btnNext.Enabled = False
    End Sub

    'Selecting an ACT! group
    Private Sub cboActGroups_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboActGroups.SelectedIndexChanged
        ' Picking a group also switches the export mode to group, so selecting from the combo is
        ' enough to choose that mode.
        currentActGroup = cboActGroups.SelectedItem
        If currentActGroup IsNot Nothing Then
            rbGroup.Checked = True
        End If
    End Sub

#End Region


#Region "Export to MailChimp"

    ''' <summary>
    ''' Evaluates in the background how many new subscribers the export will add
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgEvaluateImpact_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgEvaluateImpact.DoWork
        ' Runs on the worker thread. The click disabled the button; RunWorkerCompleted enables it again.
        EvaluateImpact()
    End Sub

    ''' <summary>
    ''' Gets the contacts to export that are not yet subscribed to the list
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EvaluateImpact()
        ' Builds the contact list for the chosen mode, the same way LaunchExport does, so the
        ' confirmation count matches what will be exported.
        Dim cList As Act.Framework.Contacts.ContactList = Nothing
        If Me.rbCurrentContact.Checked Then
            ' The single current contact is wrapped into a one-item contact list, so all three
            ' modes pass the same type to GetContactsNotSubscribed.
            cList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(Plugin.ACTAPPL.ApplicationState.CurrentContact)
        ElseIf Me.rbCurrentLookup.Checked Then
            cList = Plugin.ACTAPPL.ApplicationState.CurrentContactList
        ElseIf Me.rbGroup.Checked Then
            cList = currentActGroup.GetContacts(Nothing)
        End If

        ' The result is left in a field for RunWorkerCompleted, which treats Nothing as a failed
        ' lookup and reports the list's LastExceptions.
        toBeAddedList = currentList.GetContactsNotSubscribed(cList)
    End Sub

    Private Sub bgEvaluateImpact_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgEvaluateImpact.RunWorkerCompleted
        ' The button is enabled first so every early exit below leaves it usable; LaunchExport
        ' disables it again when the export proceeds.
        btnExport.Enabled = True
        ' An exception thrown in DoWork arrives here as e.Error instead of being raised, so it is
        ' logged and shown, and the export is not started.
        If e.Error IsNot Nothing Then
            statusForm.Toggle(False)
            Plugin.TraceLog.Write(String.Format("Unable to get the subscribers emails of the selected list: {0}", e.Error.Message))
            MessageBox.Show("Unable to get the subscribers emails of the selected list.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If toBeAddedList Is Nothing Then
            statusForm.Toggle(False)
            Dim msg As String = "Unable to get the subscribers emails of the selected list."
            Plugin.LogAndDisplayError(Me.currentList.LastExceptions, msg)
            Exit Sub
        End If

        ' The user is asked only when new subscribers would be added; No is the default button,
        ' and declining stops before LaunchExport. With zero new subscribers the export starts
        ' without asking.
        If toBeAddedList.Count > 0 Then
            statusForm.Toggle(False)
            If MessageBox.Show(String.Format("This export will add {0} subscriber{1} to your list. Are you sure you want to continue?", toBeAddedList.Count, Plugin.GetPlural(toBeAddedList.Count)), Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            ' The status form is shown again because LaunchExport runs next on the UI thread and
            ' CompleteExport hides it when done.
            statusForm.Toggle(True)
        End If
        LaunchExport()
    End Sub

    'Launching the BW for exporting
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        ' A ticked group or segment box must have a selection, since LaunchExport adds
        ' currentGroup and currentSegment without checking for Nothing.
        If Me.chkMailingGroup.Checked AndAlso Me.cboMailingGroups.SelectedItem Is Nothing Then
            MessageBox.Show("You need to select a group!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboMailingGroups.Focus()
            Exit Sub
        End If

        If Me.chkStaticSegment.Checked AndAlso cboStaticSegments.SelectedItem Is Nothing Then
            MessageBox.Show("You need to select a segment!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboStaticSegments.Focus()
            Exit Sub
        End If

        ' The button is disabled before the worker starts, so RunWorkerAsync cannot be called
        ' again while the worker is still busy.
        statusForm.Toggle(True)
        btnExport.Enabled = False
        bgEvaluateImpact.RunWorkerAsync()
    End Sub

#End Region

End Class
