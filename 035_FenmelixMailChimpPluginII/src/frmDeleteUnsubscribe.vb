' Runs a dialog that unsubscribes or deletes e-mail addresses from a chosen MailChimp mailing
' list, taking either the current ACT contact's address or every address in the current lookup.
' The constructor fixes the operation; Load starts a one-shot timer that fills the list combo and
' reselects the list saved when the dialog last closed. OK validates the choice and starts a
' background worker, whose DoWork gathers any lookup addresses and sends one batch request. The
' completion handler reports and logs the result. The emailList, currentList and result fields
' carry state between OK, DoWork and the completion handler.
Option Explicit On
Option Strict On
Imports Fenmelix.MailChimpConnectII
Imports Fenmelix.MailChimpConnectII.Lists
Imports Act.Framework.Contacts

Public Class frmDeleteUnsubscribe

    Public Enum OperationEnum
        Unsubscribe
        Delete
    End Enum
    Private WithEvents LoadingTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Nothing until the user picks a list in the combo; OK refuses to run while it is Nothing, and
    ''' FormClosing saves its Id.
    ''' </summary>
    Dim currentList As MailingList = Nothing
    ''' <summary>
    ''' Filled by OK for a single contact or by DoWork for a lookup. When it is still Nothing,
    ''' DoWork knows it must gather addresses itself.
    ''' </summary>
    Dim emailList As List(Of String)
    Private _operation As OperationEnum
    Dim statusForm As FormWithStatusStrip = New FormWithStatusStrip(Me)
    ''' <summary>
    ''' Written by DoWork and read by the completion handler after the worker finishes.
    ''' </summary>
    Dim result As BatchUnsubscribeResult

    Public Sub New(operation As OperationEnum)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _operation = operation
    End Sub

    ''' <summary>
    ''' Stores the list Id in the database settings so the timer tick can reselect the same list the
    ''' next time the dialog opens.
    ''' </summary>
    Private Sub frmUnsubscribeMembers_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not currentList Is Nothing Then
            'save the list we last worked on
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.UNSUBSCRIBE_LISTID, currentList.Id, Fenmelix.ACTExpo.ApplicationSettings.Location.Database)
        End If
    End Sub
    Private Sub frmUnsubscribeMembers_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        statusForm.Toggle(True)

        ' Because the combo is filled on a timer tick, Load returns and the form is shown before
        ' the combo is filled. The tick handler disables the timer, so it fires only once.
        LoadingTimer = New Timer
        LoadingTimer.Interval = 500
        LoadingTimer.Enabled = True

        ' Shows the enum name, "Unsubscribe" or "Delete"; the window title changes only for
        ' Delete.
        GroupBox1.Text = _operation.ToString

        If _operation = OperationEnum.Delete Then
            Me.Text = "Delete Subscribers"
        End If
        AddHandler LoadingTimer.Tick, AddressOf LoadingTimer_Tick
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
        ' Ignores further OK clicks while a request is still running.
        If Me.BackgroundWorker1.IsBusy Then Exit Sub
        If currentList Is Nothing Then
            MessageBox.Show("You need to select a list first!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboMailingLists.Focus()
            Exit Sub
        End If
        ' EmailField is what reads an address from a contact, so neither branch can work without
        ' it.
        If currentList.EmailField Is Nothing Then
            MessageBox.Show("Unable to retrieve the ACT! Email field. Check your field mapping for this list under Options>Field Mapping.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If rbCurrentContact.Checked = True Then
            'Unsubscribe or Delete the record in the current contact.
            Dim email As String = Nothing
            ' Any exception while reading the field leaves email as Nothing. VB compares Nothing
            ' as equal to String.Empty, so the check below catches both cases.
            Try
                email = CStr(currentList.EmailField.GetValue(ACTAPPL.ApplicationState.CurrentContact))
            Catch ex As Exception
            End Try
            If email = String.Empty Then
                MessageBox.Show(String.Format("The current contact cannot be {0}d because s/he does not have an e-mail address!", _operation.ToString.ToLower), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Button2 (No) is the default, so pressing Enter cancels.
            If MessageBox.Show(String.Format("Are you sure you want to {0} '{1}' from the '{2}' list?", _
                                             _operation.ToString.ToLower, _
                                             email, _
                                             currentList.Name), _
                               ThisAddon.Name, _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Error, _
                               MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

            ' Filling emailList here makes DoWork skip gathering addresses from the lookup.
            emailList = New List(Of String)
            emailList.Add(email)
            statusForm.Toggle(True)

        ElseIf rbCurrentLookup.Checked = True Then
            'Unsubscribe or Delete all contacts in the current lookup
            If MessageBox.Show(String.Format("Are you sure you want to {0} these {1} contacts from the '{2}' list?", _
                                             _operation.ToString.ToLower, _
                                             ACTAPPL.ApplicationState.CurrentContactList.Count, _
                                             currentList.Name), _
                               ThisAddon.Name, _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Error, _
                               MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
        End If

        ' In the lookup branch emailList is normally still Nothing at this point, so DoWork builds
        ' it. The count in the prompt above includes contacts that have no address.
        Me.BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub LoadingTimer_Tick(sender As System.Object, e As System.EventArgs)
        'Initialize Mailing lists combobox.
        CType(sender, Timer).Enabled = False
        ' With no lists loaded the combo stays empty, so OK keeps reporting that a list must be
        ' selected.
        If mailingListsList Is Nothing Then
            statusForm.Toggle(False)
            Exit Sub
        End If
        cboMailingLists.Items.AddRange(mailingListsList.ToArray)
        cboMailingLists.DisplayMember = "Name"

        'Set the last list they worked on last time 
        Dim currentListId As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.UNSUBSCRIBE_LISTID, Fenmelix.ACTExpo.ApplicationSettings.Location.Database)
        ' Lists are matched by Id; if the saved list is gone, nothing is selected.
        If currentListId <> String.Empty Then
            For Each mListItem As MailingList In cboMailingLists.Items
                If mListItem.Id = currentListId Then
                    cboMailingLists.SelectedItem = mListItem
                    Exit For
                End If
            Next
        End If
        statusForm.Toggle(False)
    End Sub

    Private Sub cboMailingLists_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboMailingLists.SelectedIndexChanged
        currentList = CType(cboMailingLists.SelectedItem, MailingList)
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. Contacts whose field value is Nothing are skipped.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        'If not coming from the current contact, populate the list of emailAddresses from the current lookup
        If emailList Is Nothing AndAlso rbCurrentLookup.Checked = True Then
            'get the email addresses from the current lookup
            If emailList Is Nothing Then
                emailList = New List(Of String)
            End If
            For Each thisContact As Contact In ACTAPPL.ApplicationState.CurrentContactList
                Dim thisEmail As String = CType(currentList.EmailField.GetValue(thisContact), String)
                If Not thisEmail Is Nothing Then
                    emailList.Add(thisEmail)
                End If
            Next
        End If


        ' With no addresses, no request is sent and result stays Nothing; the completion handler
        ' then shows the "no e-mail address" message.
        If Not emailList Is Nothing AndAlso emailList.Count > 0 Then
            If _operation = OperationEnum.Unsubscribe Then
                'send the batch unsubscribe request
                result = currentList.UnsubscribeEmails(emailList)
            Else
                result = currentList.DeleteEmails(emailList)
            End If
        End If

    End Sub

    ''' <summary>
    ''' e.Error is set when DoWork threw, for example when the MailChimp call failed.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        statusForm.Toggle(False)

        If Not e.Error Is Nothing Then
            Try
                ' Logging failures are swallowed so they cannot hide the failure message shown
                ' next.
                TraceLog.Write(String.Format("Unable to {0} from {1}: {2}", _operation.ToString.ToLower, currentList.Name, e.Error.ToString))
            Catch ex As Exception

            End Try
            DisplayFailureMessageOpenLog(String.Format("The {0} operation failed!", _operation.ToString.ToLower))
            ' The dialog stays open; the next OK reads its addresses again.
            emailList = Nothing
            Exit Sub
        End If

        If Not result Is Nothing Then
            'successfully ran job through Mailchimp.

            If result.ErrorCount = 0 Then
                ' The "d" suffix turns the operation name into "unsubscribed" or "deleted". For
                ' example, SuccessCount 3 gives "3 subscribers were successfully deleted.", and 1
                ' gives "1 subscriber was ...".
                MessageBox.Show(String.Format("{0} subscriber{1} successfully {2}d.", result.SuccessCount, IIf(result.SuccessCount > 1, "s were", " was"), _operation.ToString.ToLower), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                If Not result.Errors Is Nothing Then
                    'There were some errors in the batch.
                    For Each listerror As ListError In result.Errors
                        ' The friendly text looked up by error code is preferred. If that lookup
                        ' throws or returns an empty string, the server's own ErrorMessage is
                        ' logged instead.
                        Dim msg As String = Nothing
                        Try
                            msg = Fenmelix.MailChimpConnectII.Errors.ErrorCodes.GetFriendlyMessage(listerror.ErrorCode)
                        Catch ex As Exception

                        End Try
                        If msg <> String.Empty Then
                            Try
                                TraceLog.Write(String.Format("Unable to {0} {1} from {2}: {3}", _operation.ToString.ToLower, listerror.Email.Email, currentList.Name, msg))
                            Catch ex As Exception

                            End Try
                        Else
                            Try
                                TraceLog.Write(String.Format("Unable to {0} {1} from {2}: {3}", _operation.ToString.ToLower, listerror.Email.Email, currentList.Name, listerror.ErrorMessage))
                            Catch ex As Exception

                            End Try
                        End If
                    Next
                End If

                If result.SuccessCount > 0 Then
                    Dim msg As String = Nothing
                    Try
                        ' For example, 2 successes and 1 error on Unsubscribe give "2 subscribers
                        ' were unsubscribed successfully. 1 subscriber could not be unsubscribed."
                        msg = String.Format("{0} subscriber{1} {2}d successfully. {3} subscriber{4} could not be {2}d.", result.SuccessCount, IIf(result.SuccessCount > 1, "s were", " was"), _operation.ToString.ToLower, result.ErrorCount, IIf(result.ErrorCount > 1, "s", ""))
                    Catch ex As Exception

                    End Try
                    DisplayFailureMessageOpenLog(msg)
                Else
                    ' Every address in the batch failed.
                    Dim msg As String = String.Format("The {0} operation failed!", _operation.ToString.ToLower)
                    DisplayFailureMessageOpenLog(msg)
                End If

            End If
        Else
            'There were no valid e-mail addresses in the list

            If emailList Is Nothing OrElse emailList.Count = 0 Then
                ' A single-contact run always sends one address, so this message can only follow
                ' an empty lookup. A Nothing result with addresses present falls to the failure
                ' message below.
                MessageBox.Show("None of the contacts in the current lookup had an e-mail address!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(String.Format("The {0} operation failed!", _operation.ToString.ToLower), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

        ' Unless the request threw, the dialog closes with OK once the messages have been shown.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
