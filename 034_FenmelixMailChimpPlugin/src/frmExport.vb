' Lets the user send ACT! contacts to a chosen MailChimp list and optional group. Picking a list
' fills the group combo and sets curList, and picking a group sets curGroup. OK either runs
' BackgroundWorker1 (the current contact, or the current lookup when no group is picked) or hands
' the export to frmPBExport. DoWork checks that a field tagged EMAIL is mapped, sends the
' contacts, and leaves its outcome in bDone, the counters and ErrorFieldMap. RunWorkerCompleted
' then reads those shared fields on the UI thread to report the result and decide whether the form
' closes.
Imports Fenmelix.MailChimpConnect
Imports Act.Shared.Collections
Imports System.ComponentModel
Imports act.framework

Public Class frmExport

    ''' <summary>
    ''' Set only when a list is selected; Nothing until then, which btnOK_Click checks before doing
    ''' anything.
    ''' </summary>
    Dim curList As MailingList
    ''' <summary>
    ''' Nothing when the blank group entry is chosen or no group was ever picked.
    ''' </summary>
    Dim curGroup As MailingGroup
    ''' <summary>
    ''' Result of the last add call; RunWorkerCompleted uses it to pick success or error messages
    ''' and to close the form with OK.
    ''' </summary>
    Dim bDone As Boolean
    ''' <summary>
    ''' AddCount, UpdateCount and RejectedCount are passed to AddMailingContacts and read afterwards
    ''' to build the summary message.
    ''' </summary>
    Dim AddCount As Integer
    Dim UpdateCount As Integer
    Dim RejectedCount As Integer
    ''' <summary>
    ''' Built only in lookup mode; RunWorkerCompleted compares its size with the lookup to count
    ''' contacts that have no e-mail.
    ''' </summary>
    Dim lstMailingContacts As List(Of MailingContact)
    ''' <summary>
    ''' True when DoWork has already shown the field-map message, so the completion handler skips
    ''' all reporting.
    ''' </summary>
    Dim ErrorFieldMap As Boolean

    Private Sub frmExport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DoWork reads radio buttons and the checkbox and shows message boxes from the worker
        ' thread; this stops WinForms raising cross-thread exceptions for that.
        CheckForIllegalCrossThreadCalls = False
        If lstMailingLists IsNot Nothing Then
            cboMailingLists.Items.AddRange(lstMailingLists.ToArray)
            cboMailingLists.DisplayMember = "Name"
            ' Setting SelectedIndex raises SelectedIndexChanged, so a lone list also fills the
            ' groups and sets curList.
            If cboMailingLists.Items.Count = 1 Then
                cboMailingLists.SelectedIndex = 0
            End If
        End If
        btnOK.Enabled = cboMailingLists.SelectedIndex > -1
    End Sub

    Private Sub cboMailingLists_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMailingLists.SelectedIndexChanged
        cboMailingGroups.Items.Clear()
        btnOK.Enabled = cboMailingLists.SelectedIndex > -1
        If cboMailingLists.SelectedItem IsNot Nothing Then
            ' Blank entry meaning "no group"; it is a String, so the group handler's TypeOf test
            ' clears curGroup when it is chosen.
            cboMailingGroups.Items.Add("")
            curList = CType(cboMailingLists.SelectedItem, MailingList)
            For Each Group As MailingGroup In curList.Groups
                cboMailingGroups.Items.Add(Group)
            Next
            cboMailingGroups.Sorted = True
            cboMailingGroups.DisplayMember = "Name"
        End If
        btnOK.Enabled = cboMailingLists.SelectedIndex > -1
    End Sub

    Private Sub cboMailingGroups_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMailingGroups.SelectedIndexChanged
        If TypeOf (cboMailingGroups.SelectedItem) Is MailingGroup Then
            curGroup = CType(cboMailingGroups.SelectedItem, MailingGroup)
        Else
            curGroup = Nothing
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If curList Is Nothing Then
            MessageBox.Show("You need to select a MailChimp list to export your contacts to!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboMailingLists.Focus()
        ElseIf rbCurrentContact.Checked OrElse (rbCurrentLookup.Checked And (curGroup Is Nothing)) Then
            ' RunWorkerAsync throws InvalidOperationException if the worker is still running, so a
            ' second click is ignored.
            If BackgroundWorker1.IsBusy Then Exit Sub
            ' The Tag marks the split button as tied to a running worker, so its click handler
            ' knows to call CancelAsync.
            ToolStripSplitButton1.Tag = BackgroundWorker1
            BackgroundWorker1.WorkerSupportsCancellation = True
            BackgroundWorker1.RunWorkerAsync()
            ToggleToolStripInfo(True)
        Else
            ' The field map is loaded before the options dialog opens; an OK from that dialog also
            ' closes this form with OK.
            LoadFieldMap(curList)
            Dim OptForm As New frmPBExport(curList, curGroup, chkUpdate.Checked)
            If OptForm.ShowDialog = Windows.Forms.DialogResult.OK Then
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub ToolStripSplitButton1_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSplitButton1.ButtonClick
        If MessageBox.Show("Are you sure you want to close this window?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Me.Close()
            ' CancelAsync only sets the worker's CancellationPending flag; the form is already
            ' closing at this point.
            If Not sender.tag Is Nothing Then BackgroundWorker1.CancelAsync()
        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim bEMAIL As Boolean
        ' Reset each run so a failure from an earlier run does not suppress this run's report.
        ErrorFieldMap = False
        LoadFieldMap(curList)
        ' An absent or empty map gets the same message as a map without EMAIL; Return leaves bDone
        ' as it was.
        If curList.FieldMap Is Nothing OrElse curList.FieldMap.Count = 0 Then
            MessageBox.Show("Before you can export contacts, you need to at least map the MailChimp Email field to a field of your ACT! database under Options>Field Maps.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ErrorFieldMap = True
            Return
        End If
        ' Stops at the first mapped field whose Tag is "EMAIL"; without one bEMAIL stays False.
        For Each Field As MailingField In curList.FieldMap.Keys
            If Field.Tag = "EMAIL" Then
                bEMAIL = True
                Exit For
            End If
        Next
        If Not bEMAIL Then
            MessageBox.Show("Before you can export contacts, you need to at least map the MailChimp Email field to a field of your ACT! database under Options>Field Maps.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ErrorFieldMap = True
        Else
            AddCount = 0 : UpdateCount = 0
            If rbCurrentContact.Checked Then

                Dim mc As New MailingContact(ACTAPPL.ApplicationState.CurrentContact, curList)
                Dim lstG As New List(Of MailingGroup)
                ' curGroup may be Nothing, in which case the list holds one Nothing entry.
                lstG.Add(curGroup)
                bDone = curList.AddMailingContact(mc, lstG, chkUpdate.Checked)

            ElseIf rbCurrentLookup.Checked Then
                lstMailingContacts = New List(Of MailingContact)
                ' Contacts with an empty Email are skipped; for a lookup of 10 with 3 blanks, 7
                ' are sent and 3 are reported later.
                For Each c As Act.Framework.Contacts.Contact In ACTAPPL.ApplicationState.CurrentContactList
                    Dim mc As New MailingContact(c, curList)
                    If mc.Email <> String.Empty Then lstMailingContacts.Add(mc)
                Next

                ' Skipped when no contact has an e-mail, and the completion handler then shows the
                ' "no e-mail addresses" error.
                If lstMailingContacts.Count > 0 Then bDone = curList.AddMailingContacts(lstMailingContacts, chkUpdate.Checked, AddCount, UpdateCount, RejectedCount)

            End If
        End If
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ToolStripStatusLabel1.Text = ""
        ToolStripSplitButton1.Visible = False
        Cursor = Cursors.Default
        ' Nothing to report here because DoWork already showed the field-map error.
        If ErrorFieldMap Then

        Else
            If rbCurrentLookup.Checked AndAlso lstMailingContacts IsNot Nothing Then
                If lstMailingContacts.Count = 0 Then
                    MessageBox.Show("The contacts in this lookup don't have any e-mail addresses!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Leaves early without ToggleToolStripInfo and without setting DialogResult,
                    ' so the form stays open.
                    Exit Sub
                ElseIf lstMailingContacts.Count < ACTAPPL.ApplicationState.CurrentContactList.Count Then
                    Dim i As Integer = ACTAPPL.ApplicationState.CurrentContactList.Count - lstMailingContacts.Count
                    ' IIf adds the plural: i = 1 gives "1 contact found", i = 3 gives "3 contacts
                    ' found".
                    MessageBox.Show(String.Format("{0} contact{1} found without e-mail address!", i, IIf(i > 1, "s", "")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            If rbCurrentContact.Checked Then
                If bDone Then
                    MessageBox.Show("The current contact was imported successfully into MailChimp!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    If MessageBox.Show("Errors occurred while importing into MailChimp! No contact was imported." & vbCrLf & "Do you want to open the log file for more details?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        System.Diagnostics.Process.Start(TraceLog.FileName)
                    End If
                End If

            ElseIf rbCurrentLookup.Checked Then
                If bDone Then
                    If chkUpdate.Checked Then
                        ' {0} is vbCrLf, so each count is on its own line; "s" is added only above
                        ' 1, so 0 reads "0 contact imported".
                        MessageBox.Show(String.Format("The current lookup was imported successfully into MailChimp!{0} {1} contact{2} imported{0} {3} contact{4} updated", vbCrLf, AddCount, IIf(AddCount > 1, "s", ""), UpdateCount, IIf(UpdateCount > 1, "s", "")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show(String.Format("The current lookup was imported successfully into MailChimp!{0} {1} contact{2} imported", vbCrLf, AddCount, IIf(AddCount > 1, "s", "")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                Else
                    If chkUpdate.Checked Then
                        ' {6} is the line break and the odd placeholders take "s were" or " was"
                        ' from the count just before them.
                        If MessageBox.Show(String.Format("Errors occured while importing into MailChimp!{6}{0} contact{1} imported{6}{2} contact{3} updated{6}{4}contact{5} rejected{6}Do you want to open the log file for more details?", AddCount, IIf(AddCount > 1, "s were", " was"), UpdateCount, IIf(UpdateCount > 1, "s were", " was"), RejectedCount, IIf(RejectedCount > 1, "s were", " was"), vbCrLf), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                            ' Any failure to open the log file, for example a missing file, is
                            ' swallowed so the handler still finishes.
                            Try
                                System.Diagnostics.Process.Start(TraceLog.FileName)
                            Catch ex As Exception
                            End Try
                        End If
                    Else
                        If MessageBox.Show(String.Format("Errors occured while importing into MailChimp!{4} {0} contact{1} imported{4} {2} contact{3} rejected{4}Do you want to open the log file for more details?", AddCount, IIf(AddCount > 1, "s were", " was"), RejectedCount, IIf(RejectedCount > 1, "s were", " was"), vbCrLf), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then

                            Try
                                System.Diagnostics.Process.Start(TraceLog.FileName)
                            Catch ex As Exception
                            End Try
                        End If
                    End If

                End If
            End If

            ToggleToolStripInfo(False)
            ' Setting DialogResult on a modal form closes it; on failure the form stays open so
            ' the user can retry.
            If bDone Then Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' True shows the wait cursor, the status text and the cancel split button while the worker
    ''' runs; False undoes all three.
    ''' </summary>
    Sub ToggleToolStripInfo(ByVal Show As Boolean)
        If Show Then
            Cursor = Cursors.WaitCursor
            ToolStripStatusLabel1.Text = "Communicating with MailChimp Server. Please wait..."
            ToolStripSplitButton1.Visible = True
        Else
            ToolStripStatusLabel1.Text = ""
            ToolStripSplitButton1.Visible = False
            Cursor = Cursors.Default
        End If
    End Sub

End Class
