' Imports chosen mailing-list subscribers into the contact database on a BackgroundWorker, then
' optionally adds the new and pre-existing contacts to a group, updates the existing contacts from
' list data, flags unsubscribed and cleaned contacts, and reports the totals. Load starts a
' one-shot timer, the timer's tick starts the worker, and DoWork fills the counter fields.
' ProgressChanged drives the bar and label, and RunWorkerCompleted reads the counters and shows
' the summary boxes. The counters are written only by the worker and read only after it finishes.
' The cancel button's caption decides whether a click cancels the work or closes the form.
Imports Fenmelix.MailChimpConnectII
Imports Act.Framework
Imports Act.Framework.MutableEntities
Imports Act.Framework.Contacts
Imports Act.Shared.Collections

Imports Fenmelix.ACTExpo
Imports Windows = System.Windows

Public Class frmImportSubscribersPB


    Private _emailsToBeAddedToAct As List(Of String)
    Private _currentList As MailingList
    Private _targetGroup As Act.Framework.Groups.Group
    Private _existingContactList As ContactList
    Private _addExistingContacts As Boolean
    Private _updateExistingContacts As Boolean

    ''' <summary>
    ''' Written on the worker thread and read only in RunWorkerCompleted, which runs after DoWork
    ''' has returned.
    ''' </summary>
    Private successfulImportCount As Integer
    Private updatedContactCount As Integer
    ''' <summary>
    ''' -1 means "not computed": the field was not mapped or there was no group. The summary then
    ''' leaves that line out, while 0 prints a "No contact" line.
    ''' </summary>
    Private updatedUnsubscribedCount As Integer = -1
    Private updatedCleanedCount As Integer = -1
    Private addedToGroupCount As Integer = -1

    ''' <summary>
    ''' Created at the start of DoWork and passed to the ACTContacts calls. It is Nothing if DoWork
    ''' fails before that point, which is why the error branch checks it.
    ''' </summary>
    Private errorList As List(Of String)

    ''' <summary>
    ''' Only stores the arguments. No work starts until the form loads.
    ''' </summary>
    Public Sub New(ByVal list As MailingList, ByVal emailsToBeAddedToAct As List(Of String), ByVal group As Act.Framework.Groups.Group, ByVal existingContactList As ContactList, ByVal addExistingContacts As Boolean, ByVal updateExistingContacts As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _currentList = list
        _emailsToBeAddedToAct = emailsToBeAddedToAct
        _targetGroup = group
        _existingContactList = existingContactList
        _addExistingContacts = addExistingContacts
        _updateExistingContacts = updateExistingContacts


    End Sub

    Private WithEvents LoadingTimer As Windows.Forms.Timer
    ''' <summary>
    ''' The worker is started from a 500 ms timer rather than directly here, so the work begins only
    ''' after Load has returned.
    ''' </summary>
    Private Sub frmAddContactsToAct_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadingTimer = New Windows.Forms.Timer
        LoadingTimer.Interval = 500
        LoadingTimer.Enabled = True
        AddHandler LoadingTimer.Tick, AddressOf LoadingTimer_Tick
    End Sub

    Private Sub LoadingTimer_Tick(sender As Object, e As EventArgs)
        ' Disabling the timer makes the tick fire once. A second RunWorkerAsync on a busy worker
        ' would throw InvalidOperationException.
        DirectCast(sender, Windows.Forms.Timer).Enabled = False
        Me.Cursor = Cursors.WaitCursor
        ' Both flags must be set before running. Otherwise CancelAsync and ReportProgress throw
        ' InvalidOperationException.
        BackgroundWorker1.WorkerSupportsCancellation = True
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Runs the phases in a fixed order: import, group the new contacts, group the existing ones,
    ''' update the existing ones, flag, then measure group growth. A cancellation exits early and
    ''' skips every later phase, but RunWorkerCompleted still runs with the partial counts.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, _
                                       ByVal e As System.ComponentModel.DoWorkEventArgs) _
                                       Handles BackgroundWorker1.DoWork
        Dim i As Integer

        Dim addedContactIDs As New List(Of Guid)

        successfulImportCount = 0

        Dim targetGroupInitialCount As Integer
        If _targetGroup IsNot Nothing Then
            ' Baseline for the net growth computed at the end. For example, 40 members before and
            ' 52 after gives addedToGroupCount = 12.
            targetGroupInitialCount = _targetGroup.GetStaticContacts(Nothing).Count
        End If

        errorList = New List(Of String)
        If _emailsToBeAddedToAct.Count > 0 Then

            For i = 0 To (_emailsToBeAddedToAct.Count - 1)
                ' An address that is not on the list is logged and skipped, but it still advances
                ' the progress percentage.
                Dim lMailingContact As MailingContact = _currentList.GetMailingContact(_emailsToBeAddedToAct(i))
                If lMailingContact IsNot Nothing Then
                    Dim lActContact As Contact = Nothing
                    Try
                        ' An exception here is only logged and leaves lActContact as Nothing, so
                        ' the contact is not counted and the loop continues.
                        lActContact = ACTContacts.AddContact(lMailingContact, _currentList, errorList)
                    Catch ex As Exception
                        TraceLog.Write(String.Format("Unable to add contact: {0}", ex.Message))
                    End Try

                    If lActContact IsNot Nothing Then
                        addedContactIDs.Add(lActContact.ID)
                        successfulImportCount += 1
                    End If

                Else
                    TraceLog.Write(String.Format("Unable to retrieve contact {0} from MailChimp Servers", _emailsToBeAddedToAct(i)))
                End If

                ' For example, after the 3rd of 8 addresses: CInt(100 * 3 / 8) = CInt(37.5) = 38.
                BackgroundWorker1.ReportProgress(CInt(100 * (i + 1) / _emailsToBeAddedToAct.Count), String.Format("{0} contacts imported out of {1}.", successfulImportCount, _emailsToBeAddedToAct.Count))

                ' Checked after each contact, so the current one always completes. Exiting here
                ' also skips grouping the contacts already imported.
                If BackgroundWorker1.CancellationPending = True Then
                    Exit Sub
                End If
            Next

            If addedContactIDs.Count > 0 Then
                ' Reloads all imported contacts by ID into one ContactList, so the group is
                ' appended and updated once.
                Dim addedContacts As ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, addedContactIDs.ToArray)
                If _targetGroup IsNot Nothing Then
                    _targetGroup.AppendStaticContacts(addedContacts)
                    _targetGroup.Update()

                    ' Only when the group's State equals 3 are the contacts also passed to
                    ' GroupManager.AddContactsToGroup. A failure there is logged, not raised.
                    If _targetGroup.State = 3 Then
                        Dim errorMsg As String = Nothing
                        If Not GroupManager.AddContactsToGroup(_targetGroup, addedContacts, errorMsg) Then
                            TraceLog.Write(String.Format("Looks like we were not able to add contacts to the '{0}' group: {1}", _targetGroup.Name, errorMsg))
                        End If
                    End If

                End If
            End If

        End If


        ' Uses _targetGroup and _existingContactList without a null check, so both must be
        ' supplied when this flag is set. Otherwise the exception ends the worker and completion
        ' takes the error branch.
        If _addExistingContacts Then

            _targetGroup.AppendStaticContacts(_existingContactList)
            _targetGroup.Update()

            If _targetGroup.State = 3 Then
                Dim errorMsg As String = Nothing
                If Not GroupManager.AddContactsToGroup(_targetGroup, _existingContactList, errorMsg) Then
                    TraceLog.Write(String.Format("Looks like we were not able to add contacts to the '{0}' group: {1}", _targetGroup.Name, errorMsg))
                End If
            End If

        End If

        If _updateExistingContacts Then
            For i = 0 To (_existingContactList.Count - 1)
                Dim modifiedContact As Boolean
                ' modifiedContact is read after the call and counted only when True.
                ACTContacts.UpdateContact(_existingContactList(i), _currentList, modifiedContact, errorList)
                If modifiedContact Then
                    updatedContactCount += 1
                End If
                ' Progress restarts from 0 for this phase, and the label shows how many contacts
                ' have been checked rather than changed.
                BackgroundWorker1.ReportProgress(CInt(100 * (i + 1) / _existingContactList.Count), String.Format("Contact updates: {0} contacts checked out of {1}.", i + 1, _existingContactList.Count))

                If BackgroundWorker1.CancellationPending = True Then
                    Exit Sub
                End If
            Next

        End If


        Dim unsubscribedActIDs As New List(Of Guid)

        Dim cleanedActIDs As New List(Of Guid)
        ' Flagging runs only for a mapped field. Otherwise the count stays -1.
        If _currentList.FieldMap.UnsubscribedField IsNot Nothing Then
            unsubscribedActIDs = _currentList.FlagUnsubscribedActContacts(Nothing)
            updatedUnsubscribedCount = unsubscribedActIDs.Count
        End If

        If _currentList.FieldMap.CleanedField IsNot Nothing Then
            cleanedActIDs = _currentList.FlagCleanedActContacts(Nothing)
            updatedCleanedCount = cleanedActIDs.Count
        End If

        If _targetGroup IsNot Nothing Then
            ' Measured after every phase, so it includes both new and existing contacts that
            ' joined the group.
            addedToGroupCount = _targetGroup.GetStaticContacts(Nothing).Count - targetGroupInitialCount
        End If

    End Sub

    ''' <summary>
    ''' Raised on the thread that started the worker, so controls can be set here. Only a String
    ''' user state changes the label.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        If TypeOf e.UserState Is String Then
            lbProgress.Text = DirectCast(e.UserState, String)
        End If
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, _
     ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
     Handles BackgroundWorker1.RunWorkerCompleted

        ' e.Error is set when DoWork threw. The counters are then partial, so the summaries are
        ' skipped. A cancelled run does not set e.Error and goes on to the normal summary.
        If e.Error IsNot Nothing Then
            TraceLog.Write(String.Format("The import stopped on an error: {0}", e.Error.Message))
            If errorList IsNot Nothing Then
                For Each errorMessage As String In errorList
                    TraceLog.Write(errorMessage)
                Next
            End If
            MessageBox.Show("The import stopped on an error. Please check the log file for more details (under the Options menu).", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            btnCancel.Text = "Close"
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'If nothing was imported and nothing was added to a group, we stop there
        If (successfulImportCount = 0) AndAlso ((Not _addExistingContacts) OrElse (_existingContactList Is Nothing) OrElse (_existingContactList.Count = 0)) Then

            If successfulImportCount = 0 Then
                MessageBox.Show("No contact was added to the database. Please check the log file for more details (under the Options menu).", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Else

            Dim msgNewContacts As String = Nothing

            If successfulImportCount > 1 Then
                msgNewContacts = String.Format("{0} contacts were added to the database.{1}", successfulImportCount, vbNewLine)
            ElseIf successfulImportCount = 1 Then
                msgNewContacts = String.Format("1 contact was added to the database.{0}", vbNewLine)
            Else
                msgNewContacts = String.Format("No contact was added to the database.{0}", vbNewLine)
            End If

            ' -1 means there was no target group, so no group line is added.
            If addedToGroupCount > -1 Then

                If addedToGroupCount > 1 Then
                    msgNewContacts &= String.Format("{0} contacts were added to the '{1}' group.{2}", addedToGroupCount, _targetGroup.Name, vbNewLine)
                ElseIf addedToGroupCount = 1 Then
                    msgNewContacts &= String.Format("1 contact was added to the '{0}' group.{1}", _targetGroup.Name, vbNewLine)
                Else
                    msgNewContacts &= String.Format("No contact was added to the '{0}' group.{1}", _targetGroup.Name, vbNewLine)
                End If

            End If

            MessageBox.Show(msgNewContacts, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        ' This second box is shown on every non-error completion, whichever branch ran above.
        Dim msgPerso As String = Nothing
        If updatedContactCount > 1 Then
            msgPerso = String.Format("{0} contacts were updated (excluding unsubscribed and cleaned).{1}", updatedContactCount, vbNewLine)
        ElseIf updatedContactCount = 1 Then
            msgPerso = String.Format("1 contact was updated(mapped fields besides unsubscribed and cleaned).{0}", vbNewLine)
        Else
            msgPerso = String.Format("No contact needed to be updated (mapped fields besides unsubscribed and cleaned).{0}", vbNewLine)
        End If

        ' A count of -1 (field not mapped) falls through every branch and adds nothing.
        If updatedUnsubscribedCount > 1 Then
            msgPerso &= String.Format("{0} contacts were set as unsubscribed.{1}", updatedUnsubscribedCount, vbNewLine)
        ElseIf updatedUnsubscribedCount = 1 Then
            msgPerso &= String.Format("1 contact was set as unsubscribed.{0}", vbNewLine)
        ElseIf updatedUnsubscribedCount = 0 Then
            msgPerso &= String.Format("No contact was set as unsubscribed.{0}", vbNewLine)
        End If

        If updatedCleanedCount > 1 Then
            msgPerso &= String.Format("{0} contacts were set as cleaned.{1}", updatedCleanedCount, vbNewLine)
        ElseIf updatedCleanedCount = 1 Then
            msgPerso &= String.Format("1 contact was set as cleaned.{0}", vbNewLine)
        ElseIf updatedCleanedCount = 0 Then
            msgPerso &= String.Format("No contact was set as cleaned.{0}", vbNewLine)
        End If
        MessageBox.Show(msgPerso, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' errorList cannot be Nothing here, because an exception in DoWork would have taken the
        ' error branch above.
        If errorList.Count > 0 Then
            For Each errorMessage As String In errorList
                TraceLog.Write(errorMessage)
            Next
            MessageBox.Show("The import generated errors that have been logged.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Try
                ' Opens the log with its associated program. Any failure to launch it is ignored.
                Process.Start(TraceLog.FileName)
            Catch ex As Exception

            End Try

        End If

        btnCancel.Text = "Close"
        Me.Cursor = Cursors.Default

        ' For a form shown with ShowDialog, setting DialogResult closes it.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Cursor = Cursors.Default
        ' The caption works as the state flag: "Cancel" requests cancellation and "Close" ends the
        ' dialog. CancelAsync only sets CancellationPending, which DoWork notices after its
        ' current contact.
        If btnCancel.Text = "Cancel" Then
            BackgroundWorker1.CancelAsync()

        ElseIf btnCancel.Text = "Close" Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
