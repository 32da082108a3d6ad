' Stand-in for the host's Act.UI.History.NuRecordHistoryDialog: the dialog that records a history
' (Contacts > Record History...). Its table "tableLayoutPanel1" holds the activity type, the result
' that the chosen type offers, and the regarding text; "editHistory" is the history it edits, none
' for a new one.
Imports Act.Framework.Histories

Namespace Act.UI.History
    Public Class NuRecordHistoryDialog
        Inherits Form

        Private Shared ReadOnly Results As New Dictionary(Of String, String()) From {
            {"Call", {"Call Attempted", "Call Completed", "Call Left Message", "Call Received"}},
            {"Meeting", {"Meeting Held", "Meeting Not Held"}},
            {"To-do", {"To-do Done", "To-do Not Done"}}}

        Private ReadOnly editHistory As Act.Framework.Histories.History
        Private ReadOnly tableLayoutPanel1 As New TableLayoutPanel With {.Name = "tableLayoutPanel1", .Dock = DockStyle.Fill, .ColumnCount = 4, .RowCount = 4}
        Private ReadOnly activityTypeComboBox As New ComboBox With {.Name = "activityTypeComboBox", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
        Private ReadOnly typeComboBox As New ComboBox With {.Name = "typeComboBox", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
        Private ReadOnly regardingTextBox As New TextBox With {.Name = "regardingTextBox", .Width = 300}

        ''' <summary>The dialog for a new history (editing Nothing) or for one to edit.</summary>
        Public Sub New(Optional ByVal editing As Act.Framework.Histories.History = Nothing)
            editHistory = editing
            Text = "Record History"
            ClientSize = New Size(460, 220)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            For Each row In {"Activity type:", "Result:", "Regarding:"}
                tableLayoutPanel1.Controls.Add(New Label With {.Text = row, .AutoSize = True}, 0, tableLayoutPanel1.Controls.Count \ 2)
                tableLayoutPanel1.Controls.Add(If(row.StartsWith("A"), activityTypeComboBox, If(row.StartsWith("Res"), CType(typeComboBox, Control), regardingTextBox)), 1, tableLayoutPanel1.Controls.Count \ 2)
            Next
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            Dim cancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Dim ok As New Button With {.Name = "okButton", .Text = "OK", .DialogResult = DialogResult.OK}
            buttons.Controls.AddRange(New Control() {cancel, ok})
            Controls.Add(tableLayoutPanel1)
            Controls.Add(buttons)
            AcceptButton = ok : CancelButton = cancel
            AddHandler activityTypeComboBox.SelectedIndexChanged, AddressOf ShowResults
            activityTypeComboBox.Items.AddRange(Results.Keys.ToArray())
            activityTypeComboBox.SelectedIndex = 0
        End Sub

        ''' <summary>The results the chosen activity type offers, the first one chosen.</summary>
        Private Sub ShowResults(ByVal sender As Object, ByVal e As EventArgs)
            typeComboBox.Items.Clear()
            If activityTypeComboBox.SelectedIndex < 0 Then Return
            typeComboBox.Items.AddRange(Results(CStr(activityTypeComboBox.SelectedItem)).Select(Function(n) New HistoryType(n)).ToArray())
            typeComboBox.SelectedIndex = 0
        End Sub
    End Class
End Namespace
