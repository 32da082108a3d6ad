' Lets the user pick a MailChimp mailing list and an optional group, fetches that list's
' subscriber emails and field map on a background worker, and then replaces the Act current
' contact list with contacts built from the result. Picking a list stores it in curList and fills
' the group combo; OK starts the worker with the chosen group; DoWork fills lstContacts and loads
' the field map; RunWorkerCompleted, back on the UI thread, reads both fields. With "in" checked
' it shows the matched contacts, and with "not in" checked it shows contacts whose email is none
' of the fetched ones, each combined with the current list as chosen in frmSelectLookup.
Imports Act.Framework.Contacts
Imports Fenmelix.MailChimpConnect
Imports Act.Framework.Lookups
Imports Act.Framework
Imports ComponentModel = System.ComponentModel


Public Class frmLookupContacts


    ''' <summary>
    ''' The list selected in cboMailingLists, replaced on every selection change and read later by
    ''' both the worker and the completion handler.
    ''' </summary>
    Private curList As MailingList
    ''' <summary>
    ''' Email strings returned by the worker; only the "not in" branch uses them, building one
    ''' criterion per address.
    ''' </summary>
    Private lstContacts As List(Of String)

    ''' <summary>
    ''' The global cross-thread check is turned off here; the worker thread itself reads and
    ''' writes no controls.
    ''' </summary>
    Private Sub frmCreateLookup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' do NOT check for thread violations
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        ' Items are added as objects, so DisplayMember makes the combo show and sort by their Name
        ' property.
        cboMailingLists.Items.AddRange(lstMailingLists.ToArray)
        cboMailingLists.DisplayMember = "Name"
        cboMailingLists.Sorted = True

        ' With exactly one list it is selected automatically, which raises SelectedIndexChanged
        ' and fills the group combo.
        If cboMailingLists.Items.Count = 1 Then
            cboMailingLists.SelectedIndex = 0
        End If

        ' OK stays disabled until a list is selected, so curList is set before the worker can
        ' start.
        btnOK.Enabled = cboMailingLists.SelectedIndex > -1

    End Sub

    Private Sub cboMailingLists_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMailingLists.SelectedIndexChanged

        cboMailingGroups.Items.Clear()
        btnOK.Enabled = cboMailingLists.SelectedIndex > -1

        If cboMailingLists.SelectedItem IsNot Nothing Then

            Dim objM As MailingGroup

            ' add the "default" group
            cboMailingGroups.Items.Add("")

            ' SelectedItem is an Object; it is converted to MailingList implicitly here.
            curList = cboMailingLists.SelectedItem
            For Each objM In curList.Groups
                cboMailingGroups.Items.Add(objM)
            Next

            ' The group combo sorts by displayed text, so the blank default entry sorts ahead of
            ' any named group.
            cboMailingGroups.Sorted = True
            cboMailingGroups.DisplayMember = "Name"

        End If

        btnOK.Enabled = cboMailingLists.SelectedIndex > -1

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' The worker is stored in the split button's Tag so that its click handler can cancel it
        ' without naming the worker.
        ToolStripSplitButton1.Tag = BackgroundWorker1
        ' A second click while a fetch runs is ignored rather than starting another run.
        If BackgroundWorker1.IsBusy Then Exit Sub
        BackgroundWorker1.WorkerSupportsCancellation = True
        ' The argument is a MailingGroup, the blank default string, or Nothing when no group was
        ' picked; DoWork tells them apart by type.
        BackgroundWorker1.RunWorkerAsync(cboMailingGroups.SelectedItem)
        Me.Cursor = Cursors.WaitCursor
        ToolStripStatusLabel1.Text = "Communicating with MailChimp Server. Please wait..."
        ToolStripSplitButton1.Visible = True


    End Sub

    Private Sub ToolStripSplitButton1_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripSplitButton1.ButtonClick

        ' The form closes before cancellation is requested; CancelAsync only sets
        ' CancellationPending and does not stop the calls already running.
        If MessageBox.Show("Are you sure you want to close this window?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Me.Close()
            If Not sender.tag Is Nothing Then
                CType(sender.tag, ComponentModel.BackgroundWorker).CancelAsync()
            End If
        End If

    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        If TypeOf e.Argument Is MailingGroup Then
            ' Runs on the worker thread and touches no controls, only curList, lstContacts and the
            ' field map.
            lstContacts = curList.GetGroupEmails(e.Argument)
        Else
            ' no group selected, get all emails from this list
            lstContacts = curList.GetEmails
        End If

        ' load maps
        LoadFieldMap(curList)

        ' Cancellation is checked only after all server calls finish, so a cancelled run still
        ' completes its fetch; the completion handler then discards the result.
        e.Cancel = BackgroundWorker1.CancellationPending

    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        ToolStripStatusLabel1.Text = ""
        ToolStripSplitButton1.Visible = False
        Me.Cursor = Cursors.Default

        ' A cancelled run or a failed fetch ends here, before curList's field map or contact lists
        ' are used.
        If e.Cancelled Then Exit Sub
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If curList.FieldMap Is Nothing OrElse curList.FieldMap.Count = 0 Then
            MessageBox.Show("Before you can lookup contacts, you need to at least map the MailChimp Email field to a field of your ACT! database under Options>Field Maps.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else

            Dim list1 As ContactList

            ' The group is read again from the combo rather than from the worker's argument; the
            ' blank entry or no selection means the whole list.
            If cboMailingGroups.SelectedIndex = -1 OrElse Not TypeOf cboMailingGroups.SelectedItem Is MailingGroup Then

                list1 = curList.GetContactList

                If list1 Is Nothing OrElse list1.Count = 0 Then
                    MessageBox.Show("This list does not contain any subscribers!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

            Else

                list1 = curList.GetContactList(cboMailingGroups.SelectedItem)

                If list1 Is Nothing OrElse list1.Count = 0 Then
                    MessageBox.Show("This group does not contain any subscribers!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

            End If

            ' The key of the email field is looked up by list ID; any exception from the
            ' descriptor lookup is swallowed so that the check below reports it as a message.
            Dim strEmailKey As String = DBSpecificDataFile.GetKeyValue(curList.ID, "EMAIL")
            Dim cfD As ContactFieldDescriptor = Nothing

            Try
                cfD = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(strEmailKey)
            Catch ex As Exception
                ' do nothing
            End Try

            If cfD Is Nothing Then
                MessageBox.Show("Unable to retrieve the ACT! Email field. Check your field mapping for this list.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The criteria column is only used to build the "not in" lookup criteria.
            Dim column As Act.Framework.Lookups.CriteriaColumn = ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(cfD)

            If rbLookupIn.Checked Then

                Dim frmSelectLookup1 As New frmSelectLookup

                If frmSelectLookup1.ShowDialog = Windows.Forms.DialogResult.OK Then

                    Dim currentLists As ContactList = Nothing

                    Select Case frmSelectLookup1.ReturnedLookup

                        Case frmSelectLookup.LookupType.Current

                            currentLists = list1

                        Case frmSelectLookup.LookupType.Intersection

                            Dim list2 As ContactList = ACTAPPL.ApplicationState.CurrentContactList

                            ' Iterating the smaller list keeps the Contains calls low: with 10
                            ' lookup contacts and 1000 current ones, only 10 membership checks
                            ' run.
                            Dim smallest, largest As ContactList
                            If list1.Count < list2.Count Then
                                smallest = list1
                                largest = list2
                            Else
                                smallest = list2
                                largest = list1
                            End If

                            ' Now get all contacts in the current list and the lookup list.
                            Dim contactIDs As New List(Of Guid)

                            For Each contact As Act.Framework.Contacts.Contact In smallest
                                If largest.Contains(contact) Then
                                    contactIDs.Add(contact.ID)
                                End If
                            Next

                            ' The result keeps the sort order of the current contact list.
                            currentLists = ACTAPPL.ActFramework.Contacts.GetContactsByID(ACTAPPL.ApplicationState.CurrentContactList.SortCriteria, contactIDs.ToArray)

                        Case frmSelectLookup.LookupType.Exclusion

                            Dim list2 As ContactList = ACTAPPL.ApplicationState.CurrentContactList

                            ' Get everything from the lookup lookup list that is not in the current list.
                            Dim contactIDs As New List(Of Guid)

                            ' Current-list IDs come first, then lookup contacts not already in it,
                            ' so no ID repeats: current {A,B} and lookup {B,C} give {A,B,C}.
                            contactIDs.AddRange(list2.Keys)

                            For Each contact As Act.Framework.Contacts.Contact In list1
                                If Not list2.Contains(contact) Then
                                    contactIDs.Add(contact.ID)
                                End If
                            Next

                            currentLists = ACTAPPL.ActFramework.Contacts.GetContactsByID(ACTAPPL.ApplicationState.CurrentContactList.SortCriteria, contactIDs.ToArray)

                    End Select

                    If ThisAddon.ApplicationSettings.GetSetting(AppSettings.DISPLAY_IN_LIST) Then
                        ACTAPPL.UIContactManager.ShowListView()
                    Else
                        ACTAPPL.UIContactManager.ShowDetailView()
                    End If

                    ' The chosen view is shown before the new list and its contact source become
                    ' current, and Refresh then redraws the application.
                    Dim cl As IContactSource = ACTAPPL.ActFramework.Lookups.LookupContacts(currentLists)

                    ACTAPPL.ApplicationState.SetCurrentContactList(currentLists, cl)

                    ACTAPPL.Refresh()

                End If

            ElseIf rbLookupNotIn.Checked Then

                Dim contacts As ContactLookup = Nothing

                ' One criterion per fetched email; the array is sized to match lstContacts
                ' exactly.
                Dim lsCriteria(lstContacts.Count - 1) As Criteria

                Dim frmSelectLookup1 As New frmSelectLookup

                Dim currentLists As ContactList = Nothing

                If frmSelectLookup1.ShowDialog = Windows.Forms.DialogResult.OK Then

                    ' Every criterion but the last is joined with And, and the last ends the chain
                    ' with End: three emails give And, And, End, matching contacts whose email is
                    ' none of the three.
                    For i As Integer = 0 To lstContacts.Count - 2
                        lsCriteria(i) = New Criteria(LogicalOperator.And, 0, 0, column, OperatorEnum.IsNot, lstContacts(i))
                    Next

                    lsCriteria(lstContacts.Count - 1) = New Criteria(LogicalOperator.End, 0, 0, column, OperatorEnum.IsNot, lstContacts(lstContacts.Count - 1))

                    contacts = ACTAPPL.ActFramework.Lookups.LookupContactsReplace(lsCriteria, True, True)
                    Dim newList As ContactList = contacts.GetContacts(ACTAPPL.ApplicationState.CurrentContactList.SortCriteria)

                    Select Case frmSelectLookup1.ReturnedLookup

                        Case frmSelectLookup.LookupType.Current

                            currentLists = newList

                        Case frmSelectLookup.LookupType.Intersection

                            ' Get all contacts that match both the current list and the lookup list.
                            Dim contactIDs As New List(Of Guid), intersectionIDs As New List(Of Guid)
                            ' Membership is checked with List.Contains over the current list's
                            ' IDs, a linear scan for each contact in newList.
                            contactIDs.AddRange(ACTAPPL.ApplicationState.CurrentContactList.Keys)

                            For Each contact As Act.Framework.Contacts.Contact In newList
                                If contactIDs.Contains(contact.ID) Then
                                    intersectionIDs.Add(contact.ID)
                                End If
                            Next

                            ' Unlike the "in" branch, no sort criteria are passed for the combined
                            ' list here.
                            currentLists = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, intersectionIDs.ToArray)

                        Case frmSelectLookup.LookupType.Exclusion

                            ' Get all contacts that match either the current list or the lookup list.
                            Dim contactIDs As New List(Of Guid)
                            ' The two ID sets are concatenated without a membership check, so a
                            ' contact in both lists appears twice in the array passed to
                            ' GetContactsByID.
                            contactIDs.AddRange(ACTAPPL.ApplicationState.CurrentContactList.Keys)
                            contactIDs.AddRange(newList.Keys)
                            currentLists = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, contactIDs.ToArray)

                    End Select

                    If ThisAddon.ApplicationSettings.GetSetting(AppSettings.DISPLAY_IN_LIST) Then
                        ACTAPPL.UIContactManager.ShowListView()
                    Else
                        ACTAPPL.UIContactManager.ShowDetailView()
                    End If

                    Dim cl As IContactSource = ACTAPPL.ActFramework.Lookups.LookupContacts(currentLists)

                    ACTAPPL.ApplicationState.SetCurrentContactList(currentLists, cl)

                    ACTAPPL.Refresh()

                End If

            End If

            ' Reached once the field map and email field checks pass, even if frmSelectLookup was
            ' dismissed; setting DialogResult closes the form when it was opened with ShowDialog.
            dialogresult = windows.forms.dialogresult.OK

        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes the dialog only; a running worker is not cancelled here.
        dialogresult = windows.forms.dialogresult.Cancel
    End Sub
End Class
