' Choosing a list reloads Map with one entry per merge tag, read from DBSpecificDataFile with the
' list's ID as section, and lists the merge fields. Choosing a merge field shows its mapped
' contact field in the lower box, and changing that box writes the choice back into Map. Nothing
' reaches the file until OK, so Cancel discards every edit, and picking another list drops the
' edits made for the one before.
Imports Act.Framework.ComponentModel
Imports Fenmelix.MailChimpConnect

''' <summary>
''' The field maps: for each merge field of a MailChimp list, the contact field it is read from and
''' written to, kept in the database's data file (the list's section, the merge tag, the field's real
''' name; blank when not mapped). The Email field must be mapped for the lookups, imports and exports.
''' </summary>
Public Class frmMapFields
    Inherits System.Windows.Forms.Form

    Friend WithEvents cboMailingLists As New ComboBox With {.Name = "cboMailingLists", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(60, 12), .Width = 300}
    Friend WithEvents lstMergeFields As New ListBox With {.Name = "lstMergeFields", .Location = New Point(12, 45), .Size = New Size(348, 150)}
    Friend WithEvents cboActFields As New ComboBox With {.Name = "cboActFields", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(120, 205), .Width = 240}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(204, 240)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(285, 240), .DialogResult = DialogResult.Cancel}
    ''' <summary>The chosen contact field's real name by merge tag.</summary>
    Private ReadOnly Map As New Dictionary(Of String, String)

    Public Sub New()
        Text = "Field Maps"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(372, 275)
        Controls.AddRange(New Control() {New Label With {.Text = "List:", .Location = New Point(12, 15), .AutoSize = True}, cboMailingLists, lstMergeFields,
                                         New Label With {.Text = "ACT! field:", .Location = New Point(12, 208), .AutoSize = True}, cboActFields, btnOK, btnCancel})
        CancelButton = btnCancel
        cboMailingLists.DisplayMember = "Name"
        lstMergeFields.DisplayMember = "DisplayName"
        cboActFields.DisplayMember = "DisplayName"
        ' Index 0 is a blank String, not a descriptor, so choosing it stores "" for the tag,
        ' meaning not mapped.
        cboActFields.Items.Add("")
        cboActFields.Items.AddRange(ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptors().OrderBy(Function(f) f.DisplayName).ToArray())
        cboMailingLists.Items.AddRange(lstMailingLists.ToArray())
        If cboMailingLists.Items.Count = 1 Then cboMailingLists.SelectedIndex = 0
    End Sub

    Private Sub cboMailingLists_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboMailingLists.SelectedIndexChanged
        Dim list = CType(cboMailingLists.SelectedItem, MailingList)
        Map.Clear()
        lstMergeFields.Items.Clear()
        For Each f In list.GetFields().Where(Function(x) x IsNot Nothing)
            Map(f.Tag) = DBSpecificDataFile.GetKeyValue(list.ID, f.Tag)
            lstMergeFields.Items.Add(f)
        Next
        ' Selecting the first merge field fires its handler, so the field box shows that field's
        ' mapping at once.
        If lstMergeFields.Items.Count > 0 Then lstMergeFields.SelectedIndex = 0
    End Sub

    Private Sub lstMergeFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstMergeFields.SelectedIndexChanged
        Dim tag = CType(lstMergeFields.SelectedItem, MailingField).Tag
        ' Matching is by real name. A stored name that no field has any more leaves the box on the
        ' blank entry, and that change writes "" into Map, so OK then erases the old name.
        cboActFields.SelectedItem = cboActFields.Items.OfType(Of DBFieldDescriptor)().FirstOrDefault(Function(f) f.Name = Map(tag))
        If cboActFields.SelectedItem Is Nothing Then cboActFields.SelectedIndex = 0
    End Sub

    Private Sub cboActFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboActFields.SelectedIndexChanged
        ' With no merge field selected there is no tag to write to.
        If lstMergeFields.SelectedItem Is Nothing Then Return
        Dim field = TryCast(cboActFields.SelectedItem, DBFieldDescriptor)
        Map(CType(lstMergeFields.SelectedItem, MailingField).Tag) = If(field Is Nothing, "", field.Name)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim list = TryCast(cboMailingLists.SelectedItem, MailingList)
        ' Without a list the click does nothing and the dialog stays open.
        If list Is Nothing Then Return
        ' Every tag is written, blanks included, so clearing a mapping overwrites the stored name.
        For Each kv In Map
            DBSpecificDataFile.SetKeyValue(list.ID, kv.Key, kv.Value)
        Next
        DialogResult = DialogResult.OK
    End Sub
End Class
