' Replaces or extends the members of one MailChimp static segment with the Act contacts of either
' the current contact or the current lookup, and does the remote work on a BackgroundWorker.
' btnOK_Click picks the contact source and starts the worker. DoWork reads the segment's emails,
' asks the user to confirm, and splits the contacts into those already on the mailing list and
' those not yet on it. It subscribes the second group through AddContactsToList, removes segment
' members missing from the lookup when the action is Replace, and then adds each missing email to
' the segment. RunWorkerCompleted turns the outcome into the form's DialogResult.
Imports System.ComponentModel
Imports Fenmelix.MailChimpConnectII
Imports Act.Shared.Collections
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Acts
Imports Act.Framework.Storages
Public Class frmUpdateSegment
    ''' <summary>
    ''' Replace makes the segment match the lookup by removing members who are not in it. Update
    ''' only adds to the segment and never removes anyone.
    ''' </summary>
    Public Enum ActionEnum
        Replace
        Update
    End Enum
    Private _list As MailingList
    Private _segment As MailingStaticSegment
    ''' <summary>
    ''' Filled by btnOK_Click before the worker starts, and read by ParseContactList on the worker
    ''' thread, so it must be set before RunWorkerAsync.
    ''' </summary>
    Private contactList As ContactList
    ''' <summary>
    ''' Sets the window captions at load and, inside DoWork, decides which confirmation is shown and
    ''' whether segment members are removed.
    ''' </summary>
    Private _action As ActionEnum
    Private statusForm As FormWithStatusStrip
    ''' <summary>
    ''' The status strip wrapper is built before InitializeComponent and is shown and hidden later
    ''' through Toggle.
    ''' </summary>
    Public Sub New(ByVal list As MailingList, ByVal segment As MailingStaticSegment, ByVal action As ActionEnum)
        Me.statusForm = New FormWithStatusStrip(Me)
        InitializeComponent()
        Me._list = list
        Me._segment = segment
        Me._action = action
    End Sub

    Private Sub frmNewSegment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Turns off the cross-thread check so that DoWork, which runs off the UI thread, can read
        ' rbLookup.Checked and show message boxes without an exception.
        CheckForIllegalCrossThreadCalls = False
        Select Case Me._action
            Case ActionEnum.Replace
                Me.Text = "Replace Subscribers"
                Me.GroupBox1.Text = "Replace Subscribers with:"
            Case ActionEnum.Update
                Me.Text = "Update Subscribers"
                Me.GroupBox1.Text = "Update Subscribers with:"
        End Select
        Me.lbName.Text = Me._segment.Name
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' RunWorkerAsync throws if the worker is still running, so a second click during a run is
        ' ignored.
        If Me.BackgroundWorker1.IsBusy Then Exit Sub
        ' Without a mapped email field the run stops here, before the status strip is shown or the
        ' worker is started.
        If Me._list.EmailField Is Nothing Then
            MessageBox.Show("Before you can add Subscribers to segments, you need to create a field map for this list under Options>Field Maps... ", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Check selection
        If Me.rbContact.Checked = True Then
            ' The single current contact is wrapped in a ContactList so that ParseContactList can
            ' iterate both sources the same way.
            contactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(Plugin.ACTAPPL.ApplicationState.CurrentContact)
        Else
            contactList = Plugin.ACTAPPL.ApplicationState.CurrentContactList
        End If

        'Launch process for real
        statusForm.Toggle(True)
        ' RunWorkerCompleted sets DialogResult to OK however DoWork ends, including when a No
        ' answer or a reported error stops it early.
        Me.BackgroundWorker1.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Only the cancel path sets Cancel here. While the worker runs, the result comes from
    ''' RunWorkerCompleted.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim segmentEmails As List(Of String) = Nothing
        Try
            ' A failure leaves segmentEmails as Nothing, which is reported below using the
            ' segment's LastExceptions. An empty segment yields an empty list and processing
            ' continues.
            segmentEmails = Me._segment.GetEmails()
        Catch ex As Exception
            'Doesn't throw an exception if segment is empty...
        End Try
        If segmentEmails Is Nothing Then
            Dim msg As String = String.Format("Unable to get the Subscribers of the '{0}' segment.", Me._segment.Name)
            LogAndDisplayError(Me._segment.LastExceptions, msg)
        Else
            Select Case Me._action
                Case ActionEnum.Replace
                    ' A Replace on an empty segment would remove nothing, so it goes ahead without
                    ' confirmation. An Update always asks.
                    If segmentEmails.Count > 0 Then
                        Dim intResponse As MsgBoxResult = MessageBox.Show(String.Format("Are you sure you want to replace all the Subscribers of the '{0}' segment with the current lookup?{1}[NOTE: They won't be removed from the list]", Me._segment.Name, Chr(13) & Chr(10)), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2)
                        If intResponse = MsgBoxResult.No Then Exit Sub
                    End If
                Case ActionEnum.Update
                    Dim intResponse As MsgBoxResult = MessageBox.Show(String.Format("Are you sure you want to update the '{0}' segment with the current lookup?{1}[NOTE: They won't be removed from the list]", Me._segment.Name, Chr(13) & Chr(10)), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2)
                    If intResponse = MsgBoxResult.No Then
                        Exit Sub
                    End If
            End Select
            Dim emailsAlreadyInList As New List(Of String)
            Dim contactsNotInList As New List(Of Contact)
            ' Contacts with no email are dropped here. Each remaining contact goes into exactly
            ' one of the two lists.
            ParseContactList(emailsAlreadyInList, contactsNotInList)
            Dim emailsAdded As New List(Of String)
            If contactsNotInList.Count > 0 Then
                If Me.rbLookup.Checked = True Then
                    Dim intResponse As MsgBoxResult = MessageBox.Show(String.Format("In the current lookup, {0} contact{1} currently not in the '{2}' list.{4}Do you want to continue and add {3} to the list?", contactsNotInList.Count, IIf(contactsNotInList.Count > 1, "s are", " is"), Me._list.Name, IIf(contactsNotInList.Count > 1, "them", "him/her"), Chr(13) & Chr(10)), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2)
                    If intResponse = MsgBoxResult.No Then
                        Exit Sub
                    End If
                Else
                    Dim intResponse As MsgBoxResult = MessageBox.Show(String.Format("The current contact is not currently in the '{0}' list.{1}Do you want to continue and add him/her to the list?", Me._list.Name, Chr(13) & Chr(10)), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2)
                    If intResponse = MsgBoxResult.No Then
                        Exit Sub
                    End If
                End If
                ' AddContactsToList returns False only when the user answers No after a failed or
                ' partial subscribe. Nothing has been removed from or added to the segment at that
                ' point.
                If Me.AddContactsToList(contactsNotInList, emailsAdded) = False Then
                    Exit Sub
                End If
            End If

            ' Removal happens after new contacts are subscribed but before anything is added to
            ' the segment. A partial or failed removal stops the run, so no additions follow it.
            If Me._action = ActionEnum.Replace Then
                'Remove Subscribers in segment but not in list to be added
                Dim emailsInSegmentNotInLookup As List(Of String) = GetEmailsInSegmentNotInLookup(segmentEmails, emailsAlreadyInList)
                If emailsInSegmentNotInLookup.Count > 0 Then
                    Dim intCount As Integer = 0
                    ' RemoveMailingContacts reports success and returns by reference how many it
                    ' removed. A count lower than requested is treated the same as an outright
                    ' failure.
                    If Me._segment.RemoveMailingContacts(emailsInSegmentNotInLookup, intCount) Then
                        If intCount <> emailsInSegmentNotInLookup.Count Then
                            Me.Invoke(New MethodInvoker(AddressOf ResetCursor))
                            Dim msg As String = String.Format("Unable to remove all the Subscribers from the '{0}' segment. ", Me._segment.Name)
                            LogAndDisplayError(Me._segment.LastExceptions, msg)
                            Exit Sub
                        End If
                    Else
                        Me.Invoke(New MethodInvoker(AddressOf ResetCursor))
                        Dim msg As String = String.Format("Unable to remove all the Subscribers from the '{0}' segment. ", Me._segment.Name)
                        LogAndDisplayError(Me._segment.LastExceptions, msg)
                        Exit Sub
                    End If
                End If
            End If

            ' emailList is the same List object as emailsAlreadyInList, so AddRange also grows
            ' that list. This is harmless only because the removal step above has already used it.
            Dim emailList As List(Of String) = emailsAlreadyInList
            emailList.AddRange(emailsAdded.ToArray)
            ' For example, segment {b} with emailList {b,d} gives {d}. If nothing is left, the
            ' else branch skips the MailChimp call and just reports the refreshed count.
            Dim contactsToAdd As List(Of String) = GetEmailsNotInSegment(segmentEmails, emailList)
            If contactsToAdd.Count > 0 Then
                Me.Invoke(New MethodInvoker(AddressOf ResetCursor))
                ' Cursor and status changes go through Invoke because DoWork runs off the UI
                ' thread.
                Dim result As MailChimpConnectII.Lists.StaticSegmentMembersAddResult = Me._segment.AddMailingContacts(contactsToAdd)
                If result IsNot Nothing Then
                    Me.Invoke(New MethodInvoker(AddressOf HideStatus))
                    ' The count is refreshed first so that the message shows the segment size
                    ' after the change, not the count cached before it.
                    Me._segment.RefreshMemberCount()
                    ' Full success means every requested email was added. Anything less gets the
                    ' "partially" wording and points the user to the log.
                    If result.successCount = contactsToAdd.Count Then
                        MessageBox.Show(String.Format("The segment was successfully {2}. It now contains {0} subscriber{1}.", Me._segment.MemberCount, IIf(Me._segment.MemberCount > 1, "s", ""), IIf(Me._action = ActionEnum.Replace, "replaced", "updated")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        Dim msg As String = String.Format("The segment was partially {2}. It now contains {0} subscriber{1}.", Me._segment.MemberCount, GetPlural(Me._segment.MemberCount), IIf(Me._action = ActionEnum.Replace, "replaced", "updated"))
                        DisplayFailureMessageOpenLog(msg)
                    End If
                Else
                    Me.Invoke(New MethodInvoker(AddressOf HideStatus))
                    Dim msg As String = String.Format("Unable to add the Subscribers to the '{0}' segment. ", Me._segment.Name)
                    LogAndDisplayError(Me._segment.LastExceptions, msg)
                    Exit Sub
                End If
            Else 'No need to call MailChimp, nothing to replace
                Me.Invoke(New MethodInvoker(AddressOf HideStatus)) 'Hide cancel button
                Me._segment.RefreshMemberCount()
                MessageBox.Show(String.Format("The segment was successfully {2}. It now contains {0} subscriber{1}.", Me._segment.MemberCount, IIf(Me._segment.MemberCount > 1, "s", ""), IIf(Me._action = ActionEnum.Replace, "replaced", "updated")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' An exception escaping DoWork arrives here in e.Error. It is logged and shown, and the
        ' dialog closes with Cancel instead of OK.
        If e.Error IsNot Nothing Then
            TraceLog.Write(String.Format("Unable to update the '{0}' segment: {1}", Me._segment.Name, e.Error.Message))
            MessageBox.Show(String.Format("Unable to update the '{0}' segment. Please see the log file under Options>Open Log File for more details.", Me._segment.Name), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Called through Invoke from the worker so that the cursor is changed on the UI thread.
    ''' </summary>
    Private Sub ResetCursor()
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub

    Private Sub HideStatus()
        Me.statusForm.Toggle(False)
    End Sub

    ''' <summary>
    ''' Membership is tested with List.Contains, which is an exact, case-sensitive comparison.
    ''' Duplicate emails in the lookup are kept as duplicates. For example, three contacts where one
    ''' has no email, one's email is on the list and one's is not give one entry in each list.
    ''' </summary>
    Private Sub ParseContactList(ByRef emailsAlreadyInList As List(Of String), ByRef contactsNotInList As List(Of Contact))
        Dim listEmails As List(Of String) = Me._list.GetEmails
        For Each actContact As Contact In Me.contactList
            Dim email As String = Me._list.GetActContactEmail(actContact)
            If email <> String.Empty Then
                If listEmails.Contains(email) Then
                    'Contact already in list
                    emailsAlreadyInList.Add(email)
                Else
                    'Contact needs to be added to the list
                    contactsNotInList.Add(actContact)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns segment emails absent from the lookup, in segment order and with any duplicates
    ''' kept.
    ''' </summary>
    Private Function GetEmailsInSegmentNotInLookup(ByVal segmentEmails As List(Of String), ByVal lookupEmails As List(Of String)) As List(Of String)
        Dim toReturn As New List(Of String)

        For Each segmentEmail As String In segmentEmails
            If lookupEmails.Contains(segmentEmail) = False Then
                toReturn.Add(segmentEmail)
            End If
        Next

        Return toReturn
    End Function

    ''' <summary>
    ''' Subscribes the given contacts to the mailing list and appends each address the service
    ''' reports as added to emailAddedList. The appending happens even when the user answers No and
    ''' False is returned.
    ''' </summary>
    Private Function AddContactsToList(ByVal contactsToBeAdded As List(Of Contact), ByRef emailAddedList As List(Of String)) As Boolean
        Dim toReturn As Boolean = True
        Dim mailingContactsToBeAdded As New List(Of MailingContact)
        For Each actContact As Contact In contactsToBeAdded
            mailingContactsToBeAdded.Add(New MailingContact(actContact, Me._list))
        Next

        ' A Nothing result means the call itself failed. That case is handled at the end, where
        ' only the first exception in LastExceptions is logged.
        Dim result As Lists.BatchSubscribeResult = Me._list.AddMailingContacts(mailingContactsToBeAdded, True)
        If result IsNot Nothing Then
            ' Errors are examined only when fewer were added than requested. Every error is
            ' logged, and those with code 250 are counted to choose the message wording.
            If result.AddCount <> mailingContactsToBeAdded.Count Then
                Dim errorCount As Integer = 0
                For Each contactError As Lists.ListError In result.Errors
                    If contactError.ErrorCode = 250 Then errorCount += 1
                    TraceLog.Write(String.Format("Unable to add {0} to '{1}': {2}-{3}", contactError.Email.Email, Me._list.Name, contactError.ErrorCode, contactError.ErrorMessage))
                Next
                Me.Invoke(New MethodInvoker(AddressOf ResetCursor))
                ' For example, 5 requested and 3 added with 2 errors: if both have code 250 the
                ' message gives the mandatory-field cause outright. If only one does, it says this
                ' is one cause, and if none do, no cause is given.
                If errorCount > 0 Then
                    If errorCount = result.ErrorCount Then
                        If MessageBox.Show(String.Format("{0} contact{1} could not be added to the list. {2}Cause: missing data in fields that are mandatory in your MailChimp list. Please see the log file under Options>Open Log File for more details.{2}{2}Do you want to continue and update the segment?", result.ErrorCount, If(result.ErrorCount > 1, "s", ""), Chr(13) & Chr(10)), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = vbNo Then
                            toReturn = False
                        End If
                    Else
                        If MessageBox.Show(String.Format("{0} contact{1} could not be added to the list. {2}One of the cause: missing data in fields that are mandatory in your MailChimp list. Please see the log file under Options>Open Log File for more details.{2}{2}Do you want to continue and update the segment?", result.ErrorCount, If(result.ErrorCount > 1, "s", ""), Chr(13) & Chr(10)), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = vbNo Then
                            toReturn = False
                        End If
                    End If
                Else
                    If MessageBox.Show(String.Format("{0} contact{1} could not be added to the list. Please see the log file under Options>Open Log File for more details.{2}{2}Do you want to continue and update the segment?", result.ErrorCount, If(result.ErrorCount > 1, "s", ""), Chr(13) & Chr(10)), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = vbNo Then
                        toReturn = False
                    End If
                End If
            End If
            For Each mailingParameter As Helper.EmailParameter In result.Adds
                emailAddedList.Add(mailingParameter.Email)
            Next
        Else
            If Me._list.LastExceptions.Count > 0 Then TraceLog.Write(String.Format("Unable to add contacts to '{0}': {1}", Me._list.Name, Me._list.LastExceptions(0).Message))
            If MessageBox.Show(String.Format("Unable to add contacts to '{0}'. Please see the log under Options>Open Log File for more details. Do you want to continue and update the segment?", Me._list.Name), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = MsgBoxResult.No Then
                toReturn = False
            End If
        End If

        Return toReturn
    End Function

    ''' <summary>
    ''' Returns the emails that should be in the segment but are not yet. Order follows the input
    ''' list, and duplicates in it are kept.
    ''' </summary>
    Private Function GetEmailsNotInSegment(ByVal segmentEmails As List(Of String), ByVal emailsThatShouldBeInSegment As List(Of String)) As List(Of String)
        Dim toReturn As New List(Of String)

        For Each listEmail As String In emailsThatShouldBeInSegment
            If segmentEmails.Contains(listEmail) = False Then
                toReturn.Add(listEmail)
            End If
        Next

        Return toReturn
    End Function
End Class
