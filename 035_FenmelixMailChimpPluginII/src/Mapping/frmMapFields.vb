' The constructor fills three boxes, each opening with a blank String entry. The first takes every
' contact field sorted by display name, for the merge-field mapping; the other two take only the
' yes/no fields, for the unsubscribed and cleaned flags. Choosing a list sets its FieldMap to
' Nothing and then reads the map the list yields into Map, one descriptor or Nothing per merge
' tag. The OK click builds a new FieldMap from the non-empty entries and the two flag boxes. It
' puts that map on the list and lets ValidateFieldMap decide whether it is saved.
Imports Act.Framework.ComponentModel

Namespace Mapping
    ''' <summary>
    ''' The field maps: for each merge field of a MailChimp list, the contact field it is read from and
    ''' written to, and the yes/no contact fields flagged for its unsubscribed and cleaned members; kept
    ''' in the database's data file (the list's section) once the list accepts the map (its required
    ''' fields mapped, Email first of all).
    ''' </summary>
    Public Class frmMapFields
        Inherits System.Windows.Forms.Form

        Friend WithEvents cboMailingLists As New ComboBox With {.Name = "cboMailingLists", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(100, 12), .Width = 260}
        Friend WithEvents lstMergeFields As New ListBox With {.Name = "lstMergeFields", .Location = New Point(12, 45), .Size = New Size(348, 130)}
        Friend WithEvents cboActFields As New ComboBox With {.Name = "cboActFields", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(120, 185), .Width = 240}
        Friend ReadOnly cboUnsubscribed As New ComboBox With {.Name = "cboUnsubscribed", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(120, 215), .Width = 240}
        Friend ReadOnly cboCleaned As New ComboBox With {.Name = "cboCleaned", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(120, 245), .Width = 240}
        Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(204, 280)}
        Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(285, 280), .DialogResult = DialogResult.Cancel}
        ''' <summary>The chosen contact field by merge tag (Nothing: not mapped).</summary>
        Private ReadOnly Map As New Dictionary(Of String, DBFieldDescriptor)

        Public Sub New()
            Text = "Field Maps"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(372, 315)
            Controls.AddRange(New Control() {New Label With {.Text = "MailChimp List:", .Location = New Point(12, 15), .AutoSize = True}, cboMailingLists, lstMergeFields,
                                             New Label With {.Text = "Act! field:", .Location = New Point(12, 188), .AutoSize = True}, cboActFields,
                                             New Label With {.Text = "Unsubscribed field:", .Location = New Point(12, 218), .AutoSize = True}, cboUnsubscribed,
                                             New Label With {.Text = "Cleaned field:", .Location = New Point(12, 248), .AutoSize = True}, cboCleaned, btnOK, btnCancel})
            CancelButton = btnCancel
            lstMergeFields.DisplayMember = "DisplayName"
            Dim fields = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptors().OrderBy(Function(f) f.DisplayName).ToArray()
            ' The blank entry is a String, so TryCast of it to DBFieldDescriptor yields Nothing,
            ' which stands for not mapped in every handler below.
            For Each c In {cboActFields, cboUnsubscribed, cboCleaned}
                c.DisplayMember = "DisplayName"
                c.Items.Add("")
            Next
            cboActFields.Items.AddRange(fields)
            ' The same yes/no fields go to both flag boxes, so one field can be chosen for both.
            Dim yesNo = fields.Where(Function(f) f.ACTFieldType = Act.Framework.Database.FieldDataType.YesNo).ToArray()
            cboUnsubscribed.Items.AddRange(yesNo)
            cboCleaned.Items.AddRange(yesNo)
            cboMailingLists.DisplayMember = "Name"
            ' mailingListsList is Nothing until the main window has read the account's lists and
            ' again after logoff; the box then stays empty.
            If mailingListsList IsNot Nothing Then cboMailingLists.Items.AddRange(mailingListsList.ToArray())
            If cboMailingLists.Items.Count = 1 Then cboMailingLists.SelectedIndex = 0
        End Sub

        ''' <summary>
        ''' Selection is by Name rather than by object, so a descriptor named like a box item,
        ''' though not that item, still selects it. Nothing, or a name no item has, selects the
        ''' blank entry.
        ''' </summary>
        Private Shared Sub Choose(ByVal box As ComboBox, ByVal field As DBFieldDescriptor)
            box.SelectedItem = If(field Is Nothing, Nothing, box.Items.OfType(Of DBFieldDescriptor)().FirstOrDefault(Function(f) f.Name = field.Name))
            If box.SelectedItem Is Nothing Then box.SelectedIndex = 0
        End Sub

        Private Sub cboMailingLists_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboMailingLists.SelectedIndexChanged
            Dim list = CType(cboMailingLists.SelectedItem, MailingList)
            list.FieldMap = Nothing
            Map.Clear()
            lstMergeFields.Items.Clear()
            For Each f In list.GetFields()
                ' Unmapped tags are stored as Nothing, which later tells the OK click to leave
                ' them out.
                Map(f.Tag) = list.FieldMap.GetDBFieldDescriptor(f.Tag)
                lstMergeFields.Items.Add(f)
            Next
            ' The flag fields belong to the list, not to a merge field, so they are chosen once
            ' here.
            Choose(cboUnsubscribed, list.FieldMap.UnsubscribedField)
            Choose(cboCleaned, list.FieldMap.CleanedField)
            ' Selecting the first merge field fires its handler, which shows that field's mapping.
            If lstMergeFields.Items.Count > 0 Then lstMergeFields.SelectedIndex = 0
        End Sub

        Private Sub lstMergeFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstMergeFields.SelectedIndexChanged
            ' Setting the box fires its own handler, which writes the same descriptor back, or
            ' Nothing when no item matched, so a stored field that no longer exists is dropped.
            Choose(cboActFields, Map(CType(lstMergeFields.SelectedItem, MailingField).Tag))
        End Sub

        Private Sub cboActFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboActFields.SelectedIndexChanged
            If lstMergeFields.SelectedItem Is Nothing Then Return
            Map(CType(lstMergeFields.SelectedItem, MailingField).Tag) = TryCast(cboActFields.SelectedItem, DBFieldDescriptor)
        End Sub

        ''' <summary>The map chosen, kept once the list accepts it; else the list's objection is shown.</summary>
        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            Dim list = TryCast(cboMailingLists.SelectedItem, MailingList)
            If list Is Nothing Then
                MessageBox.Show("You need to select a list!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            Dim newMap As New FieldMap With {.UnsubscribedField = TryCast(cboUnsubscribed.SelectedItem, DBFieldDescriptor), .CleanedField = TryCast(cboCleaned.SelectedItem, DBFieldDescriptor)}
            ' Only the fields listed for the current list are walked, and those holding Nothing
            ' are left out, so an unmapped tag is absent from the new map.
            For Each f As MailingField In lstMergeFields.Items
                If Map(f.Tag) IsNot Nothing Then newMap.Add(f, Map(f.Tag))
            Next
            ' The map is put on the list first, because ValidateFieldMap receives only the message
            ' argument.
            list.FieldMap = newMap
            Dim errorMessage As String = Nothing
            If Not list.ValidateFieldMap(errorMessage) Then
                ' A rejected map is taken off the list before the message, so it does not stay as
                ' the list's map.
                list.FieldMap = Nothing
                MessageBox.Show(errorMessage, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            ' Only an accepted map is written, to the database's own data file.
            list.SaveFieldMap(DBSpecificDataFile)
            DialogResult = DialogResult.OK
        End Sub
    End Class
End Namespace
