' The constructor fills the list box from lstMailingLists, selecting the only entry when there is
' one, and restores both checkboxes from the current user's settings. The OK click checks that a
' list and at least one status are chosen. It then saves both checkbox states before loading the
' field map, so they are kept even when the Email mapping is missing and the click stops there.
' The addresses of the checked statuses become one equality criterion each on the mapped Email
' column, combined with Or. The matching contacts become the current lookup, and the addresses no
' found contact holds are written to the log.
Imports Act.Framework.Contacts
Imports Act.Framework.Lookups
Imports Fenmelix.MailChimpConnect

''' <summary>
''' Looks up the contacts whose e-mail (the list's mapped Email field) a MailChimp list holds as
''' unsubscribed, cleaned or both, and shows them in the contact list; the e-mails no contact has are
''' written to the log.
''' </summary>
Public Class frmLookupUnsubscribed
    Inherits System.Windows.Forms.Form

    Friend ReadOnly cboMailingLists As New ComboBox With {.Name = "cboMailingLists", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(60, 12), .Width = 250}
    Friend ReadOnly chkUnsubscribed As New CheckBox With {.Name = "chkUnsubscribed", .Text = "Unsubscribed", .Location = New Point(12, 45), .AutoSize = True}
    Friend ReadOnly chkCleaned As New CheckBox With {.Name = "chkCleaned", .Text = "Cleaned", .Location = New Point(130, 45), .AutoSize = True}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(154, 80)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(235, 80), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Lookup Unsubscribed/Cleaned Contacts"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(325, 115)
        Controls.AddRange(New Control() {New Label With {.Text = "List:", .Location = New Point(12, 15), .AutoSize = True}, cboMailingLists, chkUnsubscribed, chkCleaned, btnOK, btnCancel})
        CancelButton = btnCancel
        cboMailingLists.DisplayMember = "Name"
        cboMailingLists.Items.AddRange(lstMailingLists.ToArray())
        If cboMailingLists.Items.Count = 1 Then cboMailingLists.SelectedIndex = 0
        chkUnsubscribed.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.STATUS_UNSUBSCRIBED, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser)
        chkCleaned.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.STATUS_CLEANED, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim list = TryCast(cboMailingLists.SelectedItem, MailingList)
        If list Is Nothing Then
            MessageBox.Show("Please select a list!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If Not chkUnsubscribed.Checked AndAlso Not chkCleaned.Checked Then
            MessageBox.Show("Please check one of the two checkboxes!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.STATUS_UNSUBSCRIBED, chkUnsubscribed.Checked, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.STATUS_CLEANED, chkCleaned.Checked, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser)
        LoadFieldMap(list)
        If list.EmailField Is Nothing Then
            MessageBox.Show("Before you can lookup contacts, you need to at least map the MailChimp Email field to a field of your ACT! database under Options>Field Maps.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim emails As New List(Of String)
        If chkUnsubscribed.Checked Then emails.AddRange(list.GetUnsubscribedEmails())
        ' An address returned by both calls is added twice, and emails.Count, shown in the
        ' no-match message, counts it twice.
        If chkCleaned.Checked Then emails.AddRange(list.GetCleanedEmails())
        If emails.Count = 0 Then
            MessageBox.Show("No record was found on MailChimp Servers meeting the lookup criteria!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Dim column = ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(list.EmailField)
        ' Two addresses a and b give "Email = a Or Email = b", where Email is the column of the
        ' list's mapped field.
        Dim criteria = emails.Select(Function(m) New Criteria(LogicalOperator.Or, 0, 0, column, OperatorEnum.IsEqual, m)).ToArray()
        Dim found As ContactList = ACTAPPL.ActFramework.Lookups.LookupContactsReplace(criteria, True, True).GetContacts(Nothing)
        ' Both sides are lowercased, so a contact whose field differs from an address only in
        ' letter case still counts as found, and that address is not logged.
        Dim known = found.Cast(Of Contact)().Select(Function(c) CStr(list.EmailField.GetValue(c)).ToLower()).ToList()
        For Each m In emails.Where(Function(x) Not known.Contains(x.ToLower()))
            TraceLog.Write(String.Format("No corresponding contact found for the unsubscribed/cleaned '{0}' email", m))
        Next
        ' With no contact found the dialog stays open and SetCurrentContactList is not called.
        If found.Count = 0 Then
            MessageBox.Show(String.Format("{0} unsubscribed or cleaned e-mail{1} found on MailChimp Servers but none of them in this ACT! database. See the log under Options>Open Log File.", emails.Count, If(emails.Count > 1, "s", "")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' The found contacts become the current contact list, shown in the list view, and setting
        ' DialogResult then closes the dialog.
        ACTAPPL.ApplicationState.SetCurrentContactList(found, ACTAPPL.ActFramework.Lookups.LookupContacts(found))
        ACTAPPL.UIContactManager.ShowListView()
        DialogResult = DialogResult.OK
    End Sub
End Class
