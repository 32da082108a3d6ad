Imports Fenmelix.ACTExpo
Imports Fenmelix.MailChimpConnectII
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Lookups
Imports Act.Framework.ComponentModel
Imports Windows = System.Windows

Public Class frmLookupUnsubscribed

#Region "Fields & Objects"
    Private currentList As MailingList
    Private statusForm As New FormWithStatusStrip(Me)
    Private unsubscribed_cleanedEmailList As List(Of String) = Nothing 'found in MailChimp
#End Region

    ''' <summary>
    ''' Saves the choices so the next Load restores them. The list id is written only when a list
    ''' was chosen, so an earlier saved id survives a close with no selection.
    ''' </summary>
    Private Sub frmLookupUnsubscribed_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        '-- Save current list id
        If Not currentList Is Nothing Then Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWLOOKUPUNSUBSCR_LISTID, currentList.Id, ApplicationSettings.Location.User)

        '-- Save checkbox status
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.STATUS_UNSUBSCRIBED, chkUnsubscribed.Checked, ApplicationSettings.Location.User)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.STATUS_CLEANED, chkCleaned.Checked, ApplicationSettings.Location.User)

    End Sub

    Private Sub frmLookupUnsubscribed_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        '-- Populate combo box
        If Not Plugin.mailingListsList Is Nothing Then
            Me.cboMailingLists.Items.AddRange(Plugin.mailingListsList.ToArray)
            Me.cboMailingLists.DisplayMember = "Name"
            ' Sorting reorders the items, so indexes no longer match Plugin.mailingListsList and
            ' the saved list is found by Id below.
            Me.cboMailingLists.Sorted = True
            '-- If we have only one list then select it
            If Me.cboMailingLists.Items.Count = 1 Then
                Me.cboMailingLists.SelectedIndex = 0
                Me.currentList = Me.cboMailingLists.SelectedItem
            End If
            '-- Load previous list
            Dim listId As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWLOOKUPUNSUBSCR_LISTID, ApplicationSettings.Location.User)
            '-- load last used List
            If Not listId = String.Empty Then
                ' If the saved id matches no item, the selection is left as it was, which is the
                ' single list or nothing.
                For Each item As MailingList In Me.cboMailingLists.Items
                    If item.Id = listId Then
                        Me.cboMailingLists.SelectedItem = item
                        Exit For
                    End If
                Next
            End If
        End If

        '-- Load checkbox settings
        chkCleaned.Checked = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.STATUS_CLEANED, ApplicationSettings.Location.User)
        ' These settings override the designer default where both boxes start checked.
        chkUnsubscribed.Checked = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.STATUS_UNSUBSCRIBED, ApplicationSettings.Location.User)

    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        If Me.BackgroundWorker1.IsBusy Then Exit Sub

        'If a list isn't sekected
        If currentList Is Nothing Then
            MessageBox.Show("Please select a list!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.cboMailingLists.Focus()
            Exit Sub
        End If

        'If no email status has been selected then
        If chkCleaned.Checked = False AndAlso chkUnsubscribed.Checked = False Then
            MessageBox.Show("Please heck one of the two checkboxes!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        '-- Check that the list has at Least 1 fieldMap setup "Email - Email 1"
        Dim errorMessage As String = Nothing
        ' The message below shows whatever errorMessage holds after validation.
        If currentList.ValidateFieldMap(errorMessage) = False Then
            Me.Cursor = Cursors.Default
            ' A missing field map gets its own message, since there is nothing to validate yet.
            If currentList.FieldMap Is Nothing Then
                MessageBox.Show("Before you can lookup contacts, you need to at least map the MailChimp Email field to a field of your ACT! database under Options>Field Maps.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                MessageBox.Show(String.Format("Please check your field map under Options>Field Maps. It is not valid.{0}{1}", vbCrLf, errorMessage), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        statusForm.Toggle(True)
        ' The status strip is shown before the worker starts, so progress is visible while the
        ' lists are fetched.
        Me.BackgroundWorker1.RunWorkerAsync()

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult on a modal form closes it, which runs FormClosing and saves the
        ' settings.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        ' Rebuilt on every run and read in RunWorkerCompleted, which runs after DoWork has
        ' finished.
        unsubscribed_cleanedEmailList = New List(Of String)
        Dim unsubscribedEmailList As List(Of String) = Nothing   'unsubscribed
        Dim cleanedEmailList As List(Of String) = Nothing        'cleaned

        '-- Get unsubscribed or/and cleaned emails
        '-- be aware that this call may return a NULL objects
        '   in the case when Unsubscribed is checked
        '   and the there no unsubscribed contacts in the currently Selected list
        If chkUnsubscribed.Checked = True Then
            ' A fetch keeps its error in LastExceptions; it is thrown on to RunWorkerCompleted,
            ' which reports it.
            unsubscribedEmailList = currentList.GetUnsubscribedEmails
            If currentList.LastExceptions.Count > 0 Then Throw currentList.LastExceptions(0)
        End If
        If chkCleaned.Checked = True Then
            cleanedEmailList = currentList.GetCleanedEmails
            If currentList.LastExceptions.Count > 0 Then Throw currentList.LastExceptions(0)
        End If

        ' Both sets are appended, then repeated addresses are removed, ignoring case.
        If Not unsubscribedEmailList Is Nothing Then unsubscribed_cleanedEmailList.AddRange(unsubscribedEmailList.ToArray)
        If Not cleanedEmailList Is Nothing Then unsubscribed_cleanedEmailList.AddRange(cleanedEmailList.ToArray)
        unsubscribed_cleanedEmailList = unsubscribed_cleanedEmailList.Distinct(StringComparer.OrdinalIgnoreCase).ToList()

    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        Me.Cursor = Cursors.Default
        statusForm.Toggle(False)

        If Not e.Error Is Nothing Then
            MessageBox.Show(String.Format("The e-mail addresses could not be retrieved from MailChimp.{0}{1}", vbCrLf, e.Error.Message), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        '-- If we have at least 1 unsubscribed or/and cleaned address then
        If Not Me.unsubscribed_cleanedEmailList Is Nothing AndAlso Not currentList.EmailField Is Nothing Then

            ' An empty result skips the lookup and goes to the "No record" message below.
            If Me.unsubscribed_cleanedEmailList.Count > 0 Then

                '-- Save unsubscribed_cleanedEmailList in a list for log purposes
                Dim unsubscribed_cleanedEmailListForLog As New List(Of String)

                '-- start a lookup with the Email field of this list's FieldMap
                Dim emailField As DBFieldDescriptor = currentList.EmailField

                '-- Create a criteria with emailField and l'Act email field of contact
                Dim criteriaList As List(Of Criteria) = ACTExpo.Lookups.GetCriteriasFromList(LogicalOperator._OR, emailField, unsubscribed_cleanedEmailList, Nothing)

                '-- Lookup contacts
                Dim lookup As ContactLookup = Plugin.ACTAPPL.ActFramework.Lookups.LookupContactsReplace(criteriaList.ToArray, True, True)
                Dim foundContacts As ContactList = lookup.GetContacts(Nothing)

                '---- Check which addresses have no matching contact
                    '-- Build a list of the current contacts emails
                    Dim contactEmailsList As New List(Of String)
                    Dim email As String
                    For Each foundContact As Contact In foundContacts
                        email = emailField.GetValue(foundContact)
                        ' Contacts with an empty email value are left out, so they never count as
                        ' a match.
                        If Not email = String.Empty Then contactEmailsList.Add(email.ToLower)
                    Next
                    '-- Check which e-mail adresses from the unss/clean are present in our contacts's emails
                    '   if a e-mail address isn't present in current contacts's emails
                    '   then add it to the unsubscribed_cleanedEmailListForLog list
                    For Each eml As String In Me.unsubscribed_cleanedEmailList
                        If Not contactEmailsList.Contains(eml.ToLower) Then
                            unsubscribed_cleanedEmailListForLog.Add(eml)
                            Plugin.TraceLog.Write(String.Format("No corresponding contact found for the unsubscribed/cleaned '{0}' email", eml))
                        End If
                    Next

                statusForm.Toggle(False)

                ' The current contact list is replaced only when at least one contact matched.
                ' Otherwise the user's current view is left unchanged.
                If foundContacts.Count > 0 Then
                    '-- set current list
                    Dim contactsource As IContactSource = Plugin.ACTAPPL.ActFramework.Lookups.LookupContacts(foundContacts)
                    Plugin.ACTAPPL.ApplicationState.SetCurrentContactList(foundContacts, contactsource)
                    Plugin.ACTAPPL.UIContactManager.ShowListView()

                    If unsubscribed_cleanedEmailListForLog.Count > 0 Then
                        ' The missing count is the number of addresses with no matching contact. For
                        ' example, 5 addresses with 2 unmatched give "5 e-mails of which 2 were not found".
                        MessageBox.Show(String.Format("The lookup has been created. Please note that MailChimp returned a total of {0} e-mail{1} of which {2} {3} not found in this ACT! database. See the log under Options>Open File Log for the list of emails not found in Act!", Me.unsubscribed_cleanedEmailList.Count, IIf(Me.unsubscribed_cleanedEmailList.Count > 1, "s", ""), unsubscribed_cleanedEmailListForLog.Count, IIf(unsubscribed_cleanedEmailListForLog.Count > 1, "were", "was")), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    ' Only this path closes the dialog with OK. Every other outcome leaves the
                    ' form open for another try.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    If Me.unsubscribed_cleanedEmailList.Count = 1 Then
                        MessageBox.Show("1 unsubscribed e-mail was found on MailChimp Servers but this e-mail was not found in this ACT! database. See the log under Options>Open File Log for more details.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ElseIf Me.unsubscribed_cleanedEmailList.Count > 1 Then
                        MessageBox.Show(String.Format("{0} unsubscribed emails found on MailChimp Servers but none of these e-mails were found in this ACT! database. See the log under Options>Open File Log for the list of emails not found in Act!", Me.unsubscribed_cleanedEmailList.Count), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("No record was found on MailChimp Servers meeting the lookup criteria!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            Else
                statusForm.Toggle(False)
                MessageBox.Show("No record was found on MailChimp Servers meeting the lookup criteria!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            MessageBox.Show("Before you can lookup contacts, you need to at least map the MailChimp Email field to a field of your ACT! database under Options>Field Maps.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub cboMailingLists_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboMailingLists.SelectedIndexChanged
        ' SelectedItem is Nothing when no item is selected, and OK then asks the user to select a
        ' list.
        currentList = Me.cboMailingLists.SelectedItem
    End Sub

End Class
