' The constructor loads the shared lstMailingLists into the list box and selects the entry when
' there is only one. That selection at once fills the group box through its handler. The Import
' click loads the list's field map first, because the Email mapping it then requires comes from
' that map. Each address of the whole list, or of the chosen group, is matched against contacts by
' the mapped Email field: a match is only counted, and anything else is handed to
' ACTContacts.AddContact. RecordList runs after the loop whatever the counts.
Imports Act.Framework
Imports Fenmelix.MailChimpConnect

''' <summary>
''' Imports a MailChimp list, or one of its groups, into the database: each subscriber whose e-mail
''' no contact has becomes a contact through the list's field map, and the list is recorded in the MC
''' Lists table where the MailChimp tables exist.
''' </summary>
Public Class frmImportContacts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets the Handles clause below receive this box's selection changes; the group box
    ''' needs no events and is ReadOnly.
    ''' </summary>
    Friend WithEvents cboMailingLists As New ComboBox With {.Name = "cboMailingLists", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(80, 12), .Width = 250}
    Friend ReadOnly cboMailingGroups As New ComboBox With {.Name = "cboMailingGroups", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(80, 42), .Width = 250}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "Import", .Location = New Point(174, 80)}
    ''' <summary>
    ''' Its DialogResult closes the modal dialog as Cancel with no click handler.
    ''' </summary>
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(255, 80), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Import Contacts from a MailChimp List"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(345, 115)
        Controls.AddRange(New Control() {New Label With {.Text = "List:", .Location = New Point(12, 15), .AutoSize = True}, cboMailingLists,
                                         New Label With {.Text = "Group:", .Location = New Point(12, 45), .AutoSize = True}, cboMailingGroups, btnOK, btnCancel})
        CancelButton = btnCancel
        cboMailingLists.DisplayMember = "Name"
        cboMailingGroups.DisplayMember = "Name"
        cboMailingLists.Items.AddRange(lstMailingLists.ToArray())
        If cboMailingLists.Items.Count = 1 Then cboMailingLists.SelectedIndex = 0
    End Sub

    Private Sub cboMailingLists_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboMailingLists.SelectedIndexChanged
        cboMailingGroups.Items.Clear()
        ' The blank first entry is a String, not a MailingGroup, so choosing it, or choosing
        ' nothing, makes the import take the whole list.
        cboMailingGroups.Items.Add("")
        For Each g In CType(cboMailingLists.SelectedItem, MailingList).Groups
            cboMailingGroups.Items.Add(g)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim list = TryCast(cboMailingLists.SelectedItem, MailingList)
        If list Is Nothing Then
            MessageBox.Show("You need to select a MailChimp list to import your contacts from!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        LoadFieldMap(list)
        If list.EmailField Is Nothing Then
            MessageBox.Show("Before you can import contacts, you need to at least map the MailChimp Email field to a field of your ACT! database under Options>Field Maps.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Cursor = Cursors.WaitCursor
        Dim group = TryCast(cboMailingGroups.SelectedItem, MailingGroup)
        Dim added = 0, found = 0
        For Each email In If(group Is Nothing, list.GetEmails(), list.GetGroupEmails(group))
            ' The member, built with no status, only serves to look up contacts whose mapped Email
            ' field equals the address; any match, even of several contacts, adds one to found,
            ' and no contact is created.
            If New MailingCampaignMember(email, MailingCampaignMember.StatusType.NotSpecified).GetACTContacts(ACTAPPL, list.EmailField).Count > 0 Then
                found += 1
            ElseIf ACTContacts.AddContact(list.GetMailingContact(email), list) IsNot Nothing Then
                TraceLog.Write(String.Format("Contact '{0}' imported from the list '{1}'.", email, list.Name))
                added += 1
            End If
        Next
        RecordList(list)
        Cursor = Cursors.Default
        ' The plural suffix appears only above one: 1 gives "1 contact imported" and 0 gives "0
        ' contact imported".
        MessageBox.Show(String.Format("{0} contact{1} imported from the MailChimp list '{2}'; {3} already in ACT!.", added, If(added > 1, "s", ""), list.Name, found), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>The list's record of the MC Lists table (its name updated), added when it has none.</summary>
    Private Shared Sub RecordList(ByVal list As MailingList)
        ' Nothing here means the Lists table lacks its ListID field, and the import then records
        ' no list.
        Dim field = CustomTables.GetExistingFieldDescriptor(MCLists.ListIDField, CustomTables.TableType.Lists)
        If field Is Nothing Then Return
        ' Matching on the list ID makes a repeated import reuse the same record and only refresh
        ' its name, so no second row for the list appears.
        Dim record = MCListManager.GetCustomEntities(Nothing, {New InFilterCriteria(field, {list.ID})}).FirstOrDefault()
        If record Is Nothing Then record = MCListManager.CreateCustomEntity()
        record.ListID = list.ID
        record.ListName = list.Name
        record.Update()
    End Sub
End Class
