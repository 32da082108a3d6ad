Imports Act.Framework
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.GroupManager
Imports Fenmelix.MailChimpConnectII
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Shared.Collections
Imports Act.UI
Imports Fenmelix.ActMonitoring
Imports Act.Framework.Contacts.ExtendedProperties
Imports Windows = System.Windows

''' <summary>
''' A four-page wizard. P1 picks the list, P2 the subscribers (all, one group, a static segment or a
''' saved segment), P3 the Act! group for new contacts, and P4 what happens to contacts already in
''' Act!. Import does the matching in BackgroundWorker1 and hands the rest to
''' frmImportSubscribersPB.
''' </summary>
Public Class frmImportSubscriberWizard

    Private currentList As MailingList
    ''' <summary>
    ''' Filled by DoWork with the addresses of the chosen source.
    ''' </summary>
    Private emailsInMailChimp As List(Of String)

    ' for group systems
    Private gpList As GroupList

    ' to better handle our combo box change management
    Private loading As Boolean = True
    ''' <summary>
    ''' These are set by the combo handlers and are Nothing while their combo has no selection.
    ''' </summary>
    Private currentStaticSegment As MailingStaticSegment
    Private currentSavedSegment As MailingSavedSegment
    Private currentMailingGroup As MailingGroup

    ' to hold information about the next step window
    Private frmNextStep As frmImportSubscribersPB = Nothing

    ''' <summary>
    ''' The radio codes written here ("0" all, "1" group, "2" static segment, "3" saved segment)
    ''' must match the strings tested in cboMailingLists_SelectedIndexChanged. The id of the chosen
    ''' option is stored and the other ids are deleted, so a stale id is not restored later.
    ''' </summary>
    Private Sub frmImportContacts_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' --------------------------------------------------------
        ' we save the regsitry information
        ' --------------------------------------------------------

        ' we save the list id
        If currentList IsNot Nothing Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTCONTACTS_LISTID, currentList.Id, ApplicationSettings.Location.Registry)
        End If

        ' We save the choice made in the Wizard regarding the groups
        If rbAll.Checked Then
            ' we need to save a 0 in the registry
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTCONTACTS_IMPORTRADIO, "0", ApplicationSettings.Location.Registry)
            ' existing Group ID is deleted if any
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWIMPORTCONTACTS_GROUPINGID, ApplicationSettings.Location.Registry)
            ' Existing Segment Id is also deleted if any
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWIMPORTCONTACTS_STATICSEGMENTID, ApplicationSettings.Location.Registry)

        ElseIf rbMailingGroup.Checked = True Then
            ' we need to save a 1 in the registry
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTCONTACTS_IMPORTRADIO, "1", ApplicationSettings.Location.Registry)
            ' Existing Segment Id is deleted if any
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWIMPORTCONTACTS_STATICSEGMENTID, ApplicationSettings.Location.Registry)
            ' Existing Saved Segment Id is also deleted if any
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWIMPORTCONTACTS_SAVEDSEGMENTID, ApplicationSettings.Location.Registry)
            ' we have a new choice
            If currentMailingGroup IsNot Nothing Then
                ' The group is remembered by GroupingID, the same property matched when it is
                ' restored.
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTCONTACTS_GROUPINGID, currentMailingGroup.GroupingID, ApplicationSettings.Location.Registry)
            End If

        ElseIf rbStaticSegment.Checked = True Then
            ' we need to save a 2 in the registry
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTCONTACTS_IMPORTRADIO, "2", ApplicationSettings.Location.Registry)
            ' existing Group ID is deleted if any
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWIMPORTCONTACTS_GROUPINGID, ApplicationSettings.Location.Registry)
            ' Existing Saved Segment Id is also deleted if any
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWIMPORTCONTACTS_SAVEDSEGMENTID, ApplicationSettings.Location.Registry)
            ' we save the ID of this static segment
            If currentStaticSegment IsNot Nothing Then
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTCONTACTS_STATICSEGMENTID, currentStaticSegment.Id, ApplicationSettings.Location.Registry)
            End If

        ElseIf rbSavedSegment.Checked = True Then
            ' we need to save a 3 in the registry
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTCONTACTS_IMPORTRADIO, "3", ApplicationSettings.Location.Registry)
            ' existing Group ID is deleted if any
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWIMPORTCONTACTS_GROUPINGID, ApplicationSettings.Location.Registry)
            ' Existing Static Segment Id is also deleted if any
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWIMPORTCONTACTS_STATICSEGMENTID, ApplicationSettings.Location.Registry)
            ' we save the ID of this saved segment
            If currentSavedSegment IsNot Nothing Then
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTCONTACTS_SAVEDSEGMENTID, currentSavedSegment.Id, ApplicationSettings.Location.Registry)
            End If

        End If

        ' radio setting for new groups
        If rbNewGroup.Checked Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTCONTACTS_NEWCONTACTRADIO, "0", ApplicationSettings.Location.Registry)
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWIMPORTCONTACTS_GROUPID, ApplicationSettings.Location.Registry)
        Else
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTCONTACTS_NEWCONTACTRADIO, "1", ApplicationSettings.Location.Registry)
            If cboGroups.SelectedItem IsNot Nothing Then
                ' The Act! group is stored as its ID in text form. Load compares it with
                ' g.ID.ToString, so both sides must keep the same format.
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTCONTACTS_GROUPID, CType(cboGroups.SelectedItem, Group).ID.ToString, ApplicationSettings.Location.Registry)
            End If
        End If

        'other usual measures
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTCONTACTS_UPDATE, chkUpdateExistingContacts.Checked, ApplicationSettings.Location.Registry)
        ' Both flags are read back with CBool in Load.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTCONTACTS_ADD, chkAddExisting.Checked, ApplicationSettings.Location.Registry)

    End Sub

    Private Sub frmUpdateLists_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This lets DoWork, which runs on the worker thread, read controls without the
        ' cross-thread check throwing. What it shows or changes goes to the UI thread by Invoke.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        gpList = ACTFunctions.GetGroupsSortedByName(Nothing)

        '-----------------------------------------------
        ' displayin configuring the combo box
        '-----------------------------------------------
        If Plugin.mailingListsList IsNot Nothing Then
            ' Items are added directly rather than through DataSource, so that Sorted can be set
            ' on this combo.
            cboMailingLists.Items.AddRange(Plugin.mailingListsList.ToArray())
            cboMailingLists.DisplayMember = "Name"
            cboMailingLists.Sorted = True
            ' we try to read from the registry the last chosen list
            Dim lastList As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWIMPORTCONTACTS_LISTID, ApplicationSettings.Location.Registry)
            If lastList <> String.Empty Then
                ' we look if there is a list whose id id ths one and we try to select it
                For Each l As MailingList In cboMailingLists.Items
                    If l.Id = lastList Then
                        ' loading is raised around the selection so that the SelectedIndexChanged
                        ' handler it fires restores the remembered page 2 option. It is then
                        ' lowered so later list changes do not restore anything.
                        loading = True
                        cboMailingLists.SelectedItem = l
                        loading = False
                        Exit For
                    End If
                Next
            End If

            ' configuring the Group combo box
            If gpList IsNot Nothing Then
                ' cboGroups is data-bound, and setting Sorted on a data-bound ComboBox throws. Its
                ' order is therefore the one GetGroupsSortedByName returns.
                cboGroups.DataSource = gpList
                cboGroups.DisplayMember = "Name"
            End If

            ' we read the last chosen group if any
            Dim lastGroup As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWIMPORTCONTACTS_GROUPID, ApplicationSettings.Location.Registry)
            If lastGroup <> String.Empty Then
                ' we look if there is a group whose id id ths one and we try to select it
                For Each g As Group In cboGroups.Items
                    If g.ID.ToString = lastGroup Then
                        cboGroups.SelectedItem = g
                        rbExistingGroup.Checked = True
                        Exit For
                    End If
                Next
            End If

            ' we read from the registry the last choice made using option "check for existing ACT! contacts"
            chkAddExisting.Checked = CBool(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWIMPORTCONTACTS_ADD, ApplicationSettings.Location.Registry))

            ' we read from the registry the last choice made using option "update existing contacts"
            chkUpdateExistingContacts.Checked = CBool(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWIMPORTCONTACTS_UPDATE, ApplicationSettings.Location.Registry))

        End If

        ' loading ends with Load, whether or not a remembered list was found
        loading = False

    End Sub

    Private Sub cboMailingLists_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMailingLists.SelectedIndexChanged

        ' if there was a different choice before, we reset everything
        cboMailingGroups.Items.Clear()

        If cboMailingLists.SelectedItem IsNot Nothing Then
            currentList = CType(cboMailingLists.SelectedItem, MailingList)

            ' we store the groups into the Groups combo box
            For Each g As MailingGroup In currentList.Groups
                cboMailingGroups.Items.Add(g)
            Next
            cboMailingGroups.Sorted = True
            cboMailingGroups.DisplayMember = "Name"

            ' we store the Static Segements into their combo box
            cboStaticSegments.Items.Clear()
            For Each s As MailingStaticSegment In currentList.StaticSegments(False)
                cboStaticSegments.Items.Add(s)
            Next
            cboStaticSegments.Sorted = True
            cboStaticSegments.DisplayMember = "Name"

            ' we store the Saved Segments into their combo box
            cboSavedSegments.Items.Clear()
            For Each s As MailingSavedSegment In currentList.SavedSegments(False)
                cboSavedSegments.Items.Add(s)
            Next
            cboSavedSegments.Sorted = True
            cboSavedSegments.DisplayMember = "Name"

            ' Remembered options are restored only while loading is True, so a list the user picks
            ' later keeps the current page 2 choice instead of the registry one.
            If loading Then
                ' during loading (and only during loading) we are going to see if the registry has a record of the last selection made
                ' using this wizard
                Dim importRadio = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWIMPORTCONTACTS_IMPORTRADIO, ApplicationSettings.Location.Registry)

                If importRadio = "1" Then

                    ' List of groups
                    ' we first need to check the radio button corresponding
                    rbMailingGroup.Checked = True

                    ' we read the id of the last group used
                    Dim GroupingId = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWIMPORTCONTACTS_GROUPINGID, ApplicationSettings.Location.Registry)
                    If GroupingId <> String.Empty Then
                        ' we look if there is a group whose id id ths one and we try to select it
                        For Each grp As MailingGroup In cboMailingGroups.Items
                            If grp.GroupingID = GroupingId Then
                                cboMailingGroups.SelectedItem = grp
                                Exit For
                            End If
                        Next
                    End If

                ElseIf importRadio = "2" Then
                    ' List of group
                    ' we first need to check the radio button corresponding

                    rbStaticSegment.Checked = True

                    Dim StaticSegmentId = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWIMPORTCONTACTS_STATICSEGMENTID, ApplicationSettings.Location.Registry)
                    If StaticSegmentId <> String.Empty Then
                        ' we look if there is a group whose id id ths one and we try to select it
                        For Each staticSegment As MailingStaticSegment In cboStaticSegments.Items
                            If staticSegment.Id = StaticSegmentId Then
                                cboStaticSegments.SelectedItem = staticSegment
                                Exit For
                            End If
                        Next
                    End If

                ElseIf importRadio = "3" Then
                    ' List of group
                    ' we first need to check the radio button corresponding

                    rbSavedSegment.Checked = True

                    Dim SavedSegmentId = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWIMPORTCONTACTS_SAVEDSEGMENTID, ApplicationSettings.Location.Registry)
                    If SavedSegmentId <> String.Empty Then
                        ' we look if there is a group whose id id ths one and we try to select it
                        For Each savedSegment As MailingSavedSegment In cboSavedSegments.Items
                            If savedSegment.Id = SavedSegmentId Then
                                cboSavedSegments.SelectedItem = savedSegment
                                Exit For
                            End If
                        Next
                    End If

                End If

            End If

        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        ' P4 has no branch because Next is disabled there and the import starts from btnImport.
        If TabControl1.SelectedTab Is P1 Then
            P1toP2()
        ElseIf TabControl1.SelectedTab Is P2 Then
            P2toP3()
        ElseIf TabControl1.SelectedTab Is P3 Then
            P3toP4()
        End If


    End Sub

    Private Sub ToolStripSplitButton1_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripSplitButton1.ButtonClick

        ' The button is made visible before the worker is stored in its Tag, so Tag may still be
        ' Nothing here. sender is late-bound.
        If sender.tag IsNot Nothing Then
            CType(sender.tag, System.ComponentModel.BackgroundWorker).CancelAsync()
        End If

    End Sub

    ''' <summary>
    ''' This runs on the worker thread. Every early exit leaves frmNextStep Nothing, which
    ''' RunWorkerCompleted reads as nothing more to show.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' this is where we will get our long running process started for retrieving the subscribers in MailChimp
        ' it is expected that several contacts will exist, so this is done in the background to allow the window to become responsive
        ' while this action occurs

        frmNextStep = Nothing

        If rbAll.Checked Then
            ' no need for restriction
            emailsInMailChimp = currentList.GetEmails()
        ElseIf rbMailingGroup.Checked Then
            ' specific group
            emailsInMailChimp = currentList.GetGroupEmails(currentMailingGroup)
        ElseIf rbStaticSegment.Checked Then
            ' specific Static Segment
            emailsInMailChimp = currentStaticSegment.GetEmails()
        ElseIf rbSavedSegment.Checked Then
            ' specific Saved Segment
            emailsInMailChimp = currentSavedSegment.GetEmails()
        End If

        If emailsInMailChimp.Count = 0 Then
            ' no record in the list
            ToggleToolStripInfo(False)
            If rbAll.Checked Then
                Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("This MailChimp list does not contain any subscriber.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)))
            ElseIf rbMailingGroup.Checked Then
                Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("This MailChimp group does not contain any subscriber.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)))
            Else
                Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("This MailChimp segment does not contain any subscriber.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)))
            End If
            Exit Sub
        End If

        If currentList.EmailField Is Nothing Then

            ToggleToolStripInfo(False)
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("Unable to retrieve the ACT! Email field. Check your field mapping for this list under Options>Field Mapping.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)))
            ' this ends the whole process
            Me.Invoke(New MethodInvoker(Sub() DialogResult = DialogResult.Cancel))
            ' Unlike the other early exits, a missing email field also sets DialogResult to
            ' Cancel, which closes the wizard when it is shown with ShowDialog.
            Exit Sub

        End If

        Dim ActC As ContactList = Nothing
        ' Lists of up to 5000 addresses go through a single GetContactList call. Only larger ones
        ' are split into batches of 5000, because of the query-length limit stated below.
        If emailsInMailChimp.Count > 5000 Then
            ' looks like emailsInMailChimp contains more than 5000 items.
            ' we need to retrieve them in parts, otherwise our SQL query will be too long for us.
            Dim contactLists As List(Of Act.Framework.Contacts.ContactList) = New List(Of Act.Framework.Contacts.ContactList)
            ' we are going to introduce a new routine retrieving a little quicker going slightly less on each record
            ' but this new method require a list of email adressing within a datalist, so ordered by id.
            ' To get that right, we are retrieving the contacts by group of 5000 first, and then we will order them.
            Dim rounds As Integer = CInt(emailsInMailChimp.Count / 5000) + 1
            ' With 12,000 addresses, 12000 / 5000 = 2.4, CInt gives 2 and rounds is 3, so i runs
            ' from 0 to 3. The batches cover indexes 0–4999, 5000–9999 and 10000–11999. For i = 3
            ' the range starts at 15000, past the end, so that batch is empty. CInt rounds halves
            ' to even, so 12,500 / 5000 = 2.5 gives 2.
            For i = 0 To rounds
                ' we limit the array items to those between 5000 * i and 5000 * (i+1) included
                Dim emailsToBeRetrieved As List(Of String) = New List(Of String)
                emailsToBeRetrieved.Clear()
                ' Math.Min caps the last batch at the final index, so a partial batch never reads
                ' past the end of emailsInMailChimp.
                For j As Integer = i * 5000 To Math.Min((i + 1) * 5000 - 1, emailsInMailChimp.Count - 1)
                    emailsToBeRetrieved.Add(emailsInMailChimp.Item(j))
                Next
                ' real party starts here
                ' we execute the call to MailChimp and the retrieval of the corresponding contacts

                ' now let's get the acts!
                Dim partialList As ContactList = currentList.GetContactList(emailsToBeRetrieved)
                ' A batch that returns Nothing or no contacts is dropped rather than treated as an
                ' error.
                If partialList IsNot Nothing AndAlso partialList.Count > 0 Then
                    contactLists.Add(partialList)
                End If
            Next
            ' we have our contactlists list
            ' we first need to merge them
            If contactLists.Count > 0 Then
                Dim guids As List(Of Guid) = New List(Of Guid)
                For Each li As ContactList In contactLists
                    guids.AddRange(li.Keys)
                Next
                Dim crits(0) As SortCriteria
                crits(0) = New SortCriteria(currentList.EmailField, System.ComponentModel.ListSortDirection.Ascending)
                ' The batches are merged by contact ID and read again in one GetContactsByID call,
                ' so ActC holds the union of all batch results.
                ActC = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, guids.ToArray())
            End If
        Else
            ' now let's get the acts!
            ActC = currentList.GetContactList(emailsInMailChimp)
        End If


        If ActC Is Nothing Then

            ToggleToolStripInfo(False)

            Dim errorString As String = String.Format("Unable to retrieve the contacts from the '{0}' list already in your database!", currentList.Name)
            Me.Invoke(New MethodInvoker(Sub() Plugin.LogAndDisplayError(currentList.LastExceptions, errorString)))

            Exit Sub

        End If

        ' Trace writes are wrapped so that a logging failure cannot stop the import.
        Try
            Plugin.TraceLog.Write(String.Format("List Email Field: {0}", currentList.EmailField.Name))
            Plugin.TraceLog.Write(String.Format("Emails found in MailChimp: {0}", emailsInMailChimp.Count))
            Plugin.TraceLog.Write(String.Format("Corresponding contacts found in Act!: {0}", ActC.Count))
        Catch ex As Exception

        End Try

        ' emailsInActList contains the email list existing in our DB
        Dim emailsInActList As New List(Of String)
        For Each c As Contact In ActC
            ' Act! values are lower-cased before the membership test below, while the MailChimp
            ' addresses are compared as returned.
            emailsInActList.Add(currentList.EmailField.GetValue(c).ToString.ToLower)
        Next

        Try
            Plugin.TraceLog.Write(String.Format("Emails Already in Act!: {0}", emailsInActList.Count))
        Catch ex As Exception

        End Try

        ' emailsNotInAct is the list of emails in MailChimp that do not exist in Act!
        Dim emailsNotInAct As List(Of String) = New List(Of String)
        For Each email As String In emailsInMailChimp
            ' List.Contains compares strings exactly and scans the whole list, so this loop makes
            ' one comparison per pair of MailChimp address and Act! value.
            If Not emailsInActList.Contains(email) Then
                emailsNotInAct.Add(email)
            End If
        Next

        Try
            Plugin.TraceLog.Write(String.Format("Emails to be added to Act!: {0}", emailsNotInAct.Count))
        Catch ex As Exception

        End Try

        ' We are now going to display a different message depending also on the other publish options chosen earlier.
        ' a new feature allows to record contacts having the same e-mail (there was a restriction earlier, and the field was specified as unique)
        ' future update will handle that, but a majority of MailChimp contact are expected to have unique contacts today in ACT! So this restriction is set for now
        ' we are also warning if the emailInMailChimp.Count <> emailsInActList.Count as there may be difference if 2 contacts share the same email address
        Dim checkForExistingString As String
        If chkAddExisting.Checked = True Then
            checkForExistingString = String.Format("Of the contacts already in ACT!, {0} will be added to the group.{1}", emailsInActList.Count, IIf(emailsInMailChimp.Count <> emailsInActList.Count + emailsNotInAct.Count, vbCrLf & vbCrLf & "Numbers do not match because ACT! allows contact to share the same e-mail address whereas MailChimp does not allow it.", ""))
        End If

        ' If at least a record from MailChimp does not exist in Act!, we will be creating one. This has to be asked of the user expressively in order to avoid
        ' unwanted record  to be created without user consent
        If emailsNotInAct.Count > 0 Then
            ToggleToolStripInfo(False)
            ' In the message, {0} is the line break and {1} the MailChimp count. {2} adds "s" when
            ' that count is above 1, {3} is the number of new addresses and {4} the "will be
            ' imported" text. Inside this branch emailsNotInAct.Count is above 0, so {4} is always filled.
            ' For 3 addresses, 2 of them new, the text reads "There are 3 contacts ... Of these, 2
            ' are not in ACT! and will be imported."
            If CType(Me.Invoke(New Func(Of DialogResult)(Function() MessageBox.Show(String.Format("There are {1} contact{2} in this MailChimp list.{0}{0}Of these, {3} are not in ACT! {4}.{0}{0}Do you want to continue?", vbCrLf, emailsInMailChimp.Count, IIf(emailsInMailChimp.Count > 1, "s", ""), emailsNotInAct.Count, IIf(emailsNotInAct.Count > 0, "and will be imported", "")), Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1))), DialogResult) = Windows.Forms.DialogResult.No Then
                Try
                    Plugin.TraceLog.Write(String.Format("Here is the list of the {0} not found in Act! while importing {1}", emailsNotInAct.Count, currentList.Name))
                Catch ex As Exception

                End Try
                For Each email As String In emailsNotInAct
                    Try
                        Plugin.TraceLog.Write(email)
                    Catch ex As Exception

                    End Try
                Next
                ' Answering No writes the new addresses to the trace log and stops. frmNextStep
                ' stays Nothing, so nothing opens when the worker completes.
                Exit Sub
            Else
                ' OK we will continue.
                ' there may be an oportunity here to create a new record in ACT!.
                ' We will see in that later in the next window
            End If
        Else
            ' no need to let the user know there is no new record in ACT! (at least yet)
        End If

        ' --------------------------------------------------------------------
        ' we have to have a group to add the contact to in whatever case
        ' -------------------------------------------------------------------
        Dim actGroup As Group
        ' The group is created or picked before either branch below, so a new group named on page
        ' 3 is saved to the database on both paths.
        If rbNewGroup.Checked Then
            ' we create a New Group
            actGroup = Me.CreateGroup(txtNewGroup.Text)
        Else
            ' we will use an existing group
            actGroup = CType(cboGroups.SelectedItem, Group)
        End If


        ' The run is finished here only when there are no new addresses and no update was asked
        ' for. Every other combination goes on to frmImportSubscribersPB.
        If emailsNotInAct.Count = 0 AndAlso Not chkUpdateExistingContacts.Checked Then

            ' we will add the contact to the selected group if the option is selected in the wizard

            ' case we click "mark as unsubscribed all contacts not found in MailChimp list
            ' we are making this call even though ACT! user is not able to make necessary
            ' FieldMaps are verified anyway thanks to the PSD call in connect
            If currentList.FieldMap.UnsubscribedField IsNot Nothing Then
                currentList.FlagUnsubscribedActContacts(Nothing)
            End If

            ' case we click "mark as cleaned all contacts not found in MailChimp list
            ' we are making this call even though ACT! user is not able to make necessary
            ' FieldMaps are verified anyway thanks to the PSD call in connect
            If currentList.FieldMap.CleanedField IsNot Nothing Then
                currentList.FlagCleanedActContacts(Nothing)
            End If

            ' case we want to add those contacts already in ACT! to the (usually new) selected group
            If chkAddExisting.Checked AndAlso ActC.Count > 0 Then

                actGroup.AppendStaticContacts(ActC)

                actGroup.Update()

                ' When the group's State is 3 after Update, the contacts are also added through
                ' GroupManager.AddContactsToGroup. A failure there is only traced and does not
                ' change the message shown below.
                If actGroup.State = 3 Then
                    Dim errorMessage As String = Nothing
                    If Not ACTExpo.GroupManager.AddContactsToGroup(actGroup, ActC, errorMessage) Then
                        Plugin.TraceLog.Write(String.Format("Looks like we were not able to add contacts to the '{0}' group.", actGroup.Name))
                    End If
                End If

                ' and we inform the user of the choice made
                ToggleToolStripInfo(False)
                Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("We could not find any subscriber in the MailChimp list who was not already in the database. The subscribers already in the database have been added to the group.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)))


            Else
                ' we dont display there message because there is nothing to import
                ToggleToolStripInfo(False)
                Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("We could not find any subscriber in the MailChimp list who was not already in the database.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)))

            End If

        Else
            ' there are contacts to import or update
            If emailsNotInAct.Count = 0 Then
                ToggleToolStripInfo(False)
            End If
            frmNextStep = New frmImportSubscribersPB(currentList, emailsNotInAct, actGroup, ActC, chkAddExisting.Checked, chkUpdateExistingContacts.Checked)

        End If

    End Sub


    ''' <summary>
    ''' There is no duplicate-name check here, since P3toP4 does it. Update saves the group before
    ''' it is returned.
    ''' </summary>
    Public Function CreateGroup(ByVal groupName As String) As Group

        Dim g As Group = Nothing

        ' we create a new group of subscribers in ACT! according to what is feasible
        g = Plugin.ACTAPPL.ActFramework.Groups.CreateGroup
        g.Name = groupName
        ' we save that group in the DB
        g.Update()
        Return g

    End Function

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted


        btnImport.Enabled = True

        If frmNextStep IsNot Nothing Then
            ' The next step is shown here on the UI thread after the worker finishes. The wizard
            ' reports OK only if that dialog does.
            If frmNextStep.ShowDialog() = DialogResult.OK Then
                DialogResult = DialogResult.OK
            End If
            frmNextStep.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Calls must alternate. True adds 24 pixels to the height and False removes 24, so an
    ''' unmatched False shrinks the form. False also re-enables both navigation buttons, whatever
    ''' page is shown.
    ''' </summary>
    Public Sub ToggleToolStripInfo(ByVal Show As Boolean)
        ' we hide/toggle the ToolStrip info at the bottom of the window
        ' Called from the worker, it runs on the window's thread.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(Sub() ToggleToolStripInfo(Show)))
            Return
        End If

        If Show Then
            ' we show the runtime info
            Me.Height += 24
            StatusStrip1.Visible = True
            Me.Cursor = Cursors.WaitCursor
            ToolStripStatusLabel1.Text = "Communicating with MailChimp Servers. Please wait..."
            ToolStripSplitButton1.Visible = True
            btnNext.Enabled = False
            btnPrevious.Enabled = False

        Else
            Me.Height -= 24
            StatusStrip1.Visible = False
            ToolStripStatusLabel1.Text = ""
            ToolStripSplitButton1.Visible = False
            Me.Cursor = Cursors.Default
            btnNext.Enabled = True
            btnPrevious.Enabled = True
        End If

    End Sub


    Private Sub cboGroups_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroups.SelectedIndexChanged

        ' loading is True from construction until Load finishes. Only when it is
        ' False does picking a group (not the clearing by a typed new-group name) switch to the
        ' existing-group option and clear the new-group name.
        If Not loading AndAlso cboGroups.SelectedIndex <> -1 Then
            ' we check the appropriate radio button
            rbExistingGroup.Checked = True
            ' and clean the newgroup textbox
            txtNewGroup.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' The comparison ignores case through ToLower, and only groups with an empty ParentID count.
    ''' It covers only the groups loaded into cboGroups when the form opened.
    ''' </summary>
    Private Function GroupNameAlreadyExists(ByVal name As String) As Boolean

        Dim bFound As Boolean
        For Each g As Act.Framework.Groups.Group In cboGroups.Items
            ' we first verify that we are dealing with a group indeed, and not a contact
            If g.ParentID = Guid.Empty Then
                If g.Name.ToLower = name.ToLower Then
                    bFound = True
                End If
            End If
        Next

        Return bFound

    End Function

    Private Sub cboStaticSegments_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStaticSegments.SelectedIndexChanged
        ' we change the value of a variable to get the choice
        ' we set the proper radio button
        currentStaticSegment = CType(cboStaticSegments.SelectedItem, MailingStaticSegment)
        If currentStaticSegment IsNot Nothing Then
            rbStaticSegment.Checked = True
        End If
    End Sub

    Private Sub cboMailingGroups_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMailingGroups.SelectedIndexChanged
        ' we change the value of a variable to get the choice
        ' we set the proper radio button
        currentMailingGroup = CType(cboMailingGroups.SelectedItem, MailingGroup)
        If currentMailingGroup IsNot Nothing Then
            rbMailingGroup.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Clearing the two combos makes their handlers set currentMailingGroup and
    ''' currentStaticSegment to Nothing. cboSavedSegments is left as it is.
    ''' </summary>
    Private Sub rbAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAll.CheckedChanged
        If rbAll.Checked Then
            cboMailingGroups.SelectedIndex = -1
            cboStaticSegments.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' The combo is cleared before rbNewGroup is checked, so the new-group option is the one left
    ''' checked.
    ''' </summary>
    Private Sub txtNewGroup_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewGroup.TextChanged

        If txtNewGroup.Text <> "" Then
            cboGroups.SelectedIndex = -1
            rbNewGroup.Checked = True
        End If
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click

        If TabControl1.SelectedTab Is P2 Then
            P2toP1()
        ElseIf TabControl1.SelectedTab Is P3 Then
            P3toP2()
        ElseIf TabControl1.SelectedTab Is P4 Then
            P4toP3()
        End If

    End Sub

    Private Sub P2toP1()

        TabControl1.SelectedTab = P1
        ' Previous stays disabled on the first page until P1toP2 enables it again.
        btnPrevious.Enabled = False

    End Sub

    Private Sub P3toP2()

        TabControl1.SelectedTab = P2

    End Sub

    Private Sub P4toP3()

        TabControl1.SelectedTab = P3
        ' Next was disabled on P4 by P3toP4.
        btnNext.Enabled = True

    End Sub

    ''' <summary>
    ''' A list must be chosen and its field map must be valid before page 2. A field map of Nothing
    ''' gets its own message, because at least the email field has to be mapped.
    ''' </summary>
    Private Sub P1toP2()
        ' we need to ask the user to first select a list in the combo box
        If currentList Is Nothing Then
            MessageBox.Show("Please select a MailChimp list!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboMailingLists.Focus()
            Exit Sub
        End If

        ' the validation of the field map is being done at this stage
        Dim ErrorMessageOutput As String = Nothing
        If Not currentList.ValidateFieldMap(ErrorMessageOutput) Then
            If currentList.FieldMap Is Nothing Then
                MessageBox.Show("Before you can import contacts, you need to at least map the MailChimp Email field to a field of your ACT! database under Options>Field Maps.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(String.Format("Please check your field map under Options>Field Maps. It is not valid.{0}{1}", vbCrLf, ErrorMessageOutput), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Exit Sub
        End If

        ' displaying the next tab
        TabControl1.SelectedTab = P2
        ' We give the focus to the first item of the new tab to ease keyboard navigation later

        If rbMailingGroup.Checked Then
            cboMailingGroups.Focus()
        ElseIf rbSavedSegment.Checked Then
            cboSavedSegments.Focus()
        ElseIf rbStaticSegment.Checked Then
            cboStaticSegments.Focus()
        Else
            rbAll.Focus()
        End If

        ' now we can enable the btnPrevious
        btnPrevious.Enabled = True

    End Sub

    ''' <summary>
    ''' Page 2 can only be left when the checked option has an item selected. That is what lets
    ''' DoWork use currentMailingGroup or a segment without testing it for Nothing.
    ''' </summary>
    Private Sub P2toP3()

        ' with options having a third level, we need to validate that one of the radio button is checked
        ' or, when the radio button has just been checked or as the checked radio button changes, that the
        ' list window has a selection effectively made
        If rbMailingGroup.Checked AndAlso currentMailingGroup Is Nothing Then
            MessageBox.Show("Please select a MailChimp group!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboMailingGroups.Focus()
        ElseIf rbStaticSegment.Checked AndAlso currentStaticSegment Is Nothing Then
            MessageBox.Show("Please select a MailChimp segment!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboStaticSegments.Focus()
        ElseIf rbSavedSegment.Checked AndAlso currentSavedSegment Is Nothing Then
            MessageBox.Show("Please select a MailChimp segment!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboSavedSegments.Focus()
        Else
            TabControl1.SelectedTab = P3
        End If

    End Sub

    Private Sub P3toP4()

        ' we need to check that a radio button is selected, 
        txtNewGroup.Text = txtNewGroup.Text.Trim
        ' The name is trimmed and written back first, so the uniqueness check and CreateGroup both
        ' use the trimmed text.
        If rbExistingGroup.Checked AndAlso cboGroups.SelectedItem Is Nothing Then
            MessageBox.Show("Please select an Act! group!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboGroups.Focus()
            Exit Sub
        End If

        If rbNewGroup.Checked Then
            ' we have an entry here
            If txtNewGroup.Text.Trim = String.Empty Then
                MessageBox.Show("You need to enter a name for the new group!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtNewGroup.Focus()
                Exit Sub
            Else
                ' it is still possible that the name entered is already taken. If it is the case, we want to inform the user that he needs to enter
                ' a different name and not overwrite any existing group
                If GroupNameAlreadyExists(txtNewGroup.Text) Then
                    MessageBox.Show("This name is already taken. Please enter another name.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' The whole name is selected so the user can type over it.
                    txtNewGroup.SelectionStart = 0
                    txtNewGroup.SelectionLength = txtNewGroup.Text.Length
                    txtNewGroup.Focus()
                    Exit Sub
                End If
            End If
        End If

        ' if everything is fine we know send the user to the next screen
        TabControl1.SelectedTab = P4

        ' the Next button is disabled on the last screen, the import is started with the Import button
        btnNext.Enabled = False


    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedTab Is P3 Then
            ' depending of the selection made, we give the focus to the best window
            If rbNewGroup.Checked Then
                ' The caret goes to the end of any name already typed.
                txtNewGroup.SelectionStart = txtNewGroup.Text.Length
                txtNewGroup.Focus()
            Else
                cboGroups.Focus()
            End If
        End If
    End Sub


    Private Sub cboSavedSegments_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSavedSegments.SelectedIndexChanged
        ' we change the value of a variable to get the choice
        ' we set the proper radio button
        currentSavedSegment = CType(cboSavedSegments.SelectedItem, MailingSavedSegment)
        If currentSavedSegment IsNot Nothing Then
            rbSavedSegment.Checked = True
        End If
    End Sub


    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        btnImport.Enabled = False

        ToggleToolStripInfo(True)

        ' The Cancel button reaches the worker through its Tag.
        BackgroundWorker1.WorkerSupportsCancellation = True
        ToolStripSplitButton1.Tag = BackgroundWorker1

        ' RunWorkerAsync throws InvalidOperationException while the worker is busy. btnImport is
        ' disabled here and re-enabled only in RunWorkerCompleted.
        BackgroundWorker1.RunWorkerAsync()

    End Sub

End Class
