' Stand-in for the host's Act.UI.Associations.AssociationDialog: the relationship window of a contact
' (Contacts > Relate Contact...). It relates the contact to the contact picked in "contactComboBox",
' each in its role ("roleTextBox", "otherRoleTextBox"); OK stores the relationship.
Namespace Act.UI.Associations
    Public Class AssociationDialog
        Inherits Form

        Private ReadOnly Framework As Act.Framework.ActFramework
        Private ReadOnly Contact As Act.Framework.Contacts.Contact
        Private ReadOnly contactComboBox As New ComboBox With {.Name = "contactComboBox", .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "FullName", .Width = 240}
        Private ReadOnly roleTextBox As New TextBox With {.Name = "roleTextBox", .Width = 240}
        Private ReadOnly otherRoleTextBox As New TextBox With {.Name = "otherRoleTextBox", .Width = 240}

        Public Sub New(ByVal framework As Act.Framework.ActFramework, ByVal contact As Act.Framework.Contacts.Contact)
            Me.Framework = framework : Me.Contact = contact
            Text = "Relate Contact"
            ClientSize = New Size(420, 170)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            contactComboBox.Items.AddRange(framework.Contacts.GetContacts(Nothing).Where(Function(c) c.ID <> contact.ID).ToArray())
            Dim rows As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2}
            For Each pair In {New KeyValuePair(Of String, Control)("Relate " & contact.FullName & " to:", contactComboBox),
                              New KeyValuePair(Of String, Control)(contact.FullName & " is the:", roleTextBox),
                              New KeyValuePair(Of String, Control)("The other contact is the:", otherRoleTextBox)}
                rows.Controls.Add(New Label With {.Text = pair.Key, .AutoSize = True})
                rows.Controls.Add(pair.Value)
            Next
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            Dim cancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel}
            buttons.Controls.AddRange(New Control() {cancel, New Button With {.Name = "okButton", .Text = "OK", .DialogResult = DialogResult.OK}})
            Controls.Add(rows)
            Controls.Add(buttons)
            CancelButton = cancel
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            Dim other = TryCast(contactComboBox.SelectedItem, Act.Framework.Contacts.Contact)
            If DialogResult = DialogResult.OK AndAlso other IsNot Nothing Then Framework.Contacts.RelateContacts(Contact, roleTextBox.Text, other, otherRoleTextBox.Text)
        End Sub
    End Class
End Namespace
