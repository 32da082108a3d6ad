' Stand-in for the host's Act.UI.History.NuRecordHistoryDialog: the dialog that records a history
' (Contacts > Record History...). Its table "tableLayoutPanel1" holds the activity type, the result
' that the chosen type offers, the duration and the regarding box (its text box "textBox"); "editHistory" is the history it
' edits, none for a new one. Opened for contacts, OK records the history for them at the date
' (datePicker) and time (tscStartTime) given.
Imports Act.Framework.Histories

Namespace Act.UI.History
    Public Class NuRecordHistoryDialog
        Inherits Form

        Private ReadOnly editHistory As Act.Framework.Histories.History
        Private ReadOnly contacts As Act.Framework.Contacts.ContactList
        Private ReadOnly companies As Act.Framework.Companies.CompanyList
        Private ReadOnly groups As Act.Framework.Groups.GroupList
        Private ReadOnly opportunities As Act.Framework.Opportunities.OpportunityList
        Private ReadOnly datePicker As New Act.UI.Widgets.ActUIUltraCalendarCombo With {.Name = "datePicker", .Width = 120}
        Private ReadOnly tscStartTime As New ComboBox With {.Name = "tscStartTime", .Width = 100}
        Private ReadOnly App As ActApplication
        Private ReadOnly StartTime As Date
        Private ReadOnly tableLayoutPanel1 As New TableLayoutPanel With {.Name = "tableLayoutPanel1", .Dock = DockStyle.Fill, .ColumnCount = 4, .RowCount = 5}
        Private ReadOnly activityTypeComboBox As New ComboBox With {.Name = "activityTypeComboBox", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
        Private ReadOnly typeComboBox As New ComboBox With {.Name = "typeComboBox", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
        Private ReadOnly durationCombo As New ComboBox With {.Name = "durationCombo", .Width = 200}
        Private ReadOnly regardingTextBox As New UserControl With {.Name = "regardingTextBox", .Width = 300, .Height = 22}
        Private ReadOnly regardingText As New Act.Shared.Windows.Forms.ActTextBox With {.Name = "textBox", .Dock = DockStyle.Fill}

        ''' <summary>The dialog for a new history (editing Nothing) or for one to edit.</summary>
        Public Sub New(Optional ByVal editing As Act.Framework.Histories.History = Nothing)
            editHistory = editing
            Text = "Record History"
            ClientSize = New Size(460, 300)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            For Each row In {"Activity type:", "Result:", "Duration:", "Regarding:", "Date:", "Time:"}
                tableLayoutPanel1.Controls.Add(New Label With {.Text = row, .AutoSize = True}, 0, tableLayoutPanel1.Controls.Count \ 2)
                tableLayoutPanel1.Controls.Add(If(row.StartsWith("A"), activityTypeComboBox, If(row.StartsWith("Res"), typeComboBox, If(row.StartsWith("Du"), CType(durationCombo, Control), If(row.StartsWith("Re"), regardingTextBox, If(row.StartsWith("Da"), CType(datePicker, Control), tscStartTime))))), 1, tableLayoutPanel1.Controls.Count \ 2)
            Next
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            Dim cancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Dim ok As New Button With {.Name = "okButton", .Text = "OK", .DialogResult = DialogResult.OK}
            buttons.Controls.AddRange(New Control() {cancel, ok})
            For i = 1 To tableLayoutPanel1.ColumnCount
                tableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            Next
            Controls.Add(tableLayoutPanel1)
            Controls.Add(buttons)
            AcceptButton = ok : CancelButton = cancel
            AddHandler activityTypeComboBox.SelectedIndexChanged, AddressOf ShowResults
            regardingTextBox.Controls.Add(regardingText)
            durationCombo.Items.AddRange({"0 minutes", "15 minutes", "30 minutes", "45 minutes", "1 hour", "1 hour 30 minutes", "2 hours 0 minutes"})
            durationCombo.Text = "0 minutes"
            Dim names = HistoryManager.GetHistoryTypes().Select(Function(t) t.ActivityTypeName).Distinct()
            activityTypeComboBox.Items.AddRange(names.Select(Function(n, i) New Act.Framework.Activities.ActivityType(n, i + 1)).ToArray())
            activityTypeComboBox.SelectedIndex = 0
        End Sub

        ''' <summary>A new history for the contacts by the user, from the start time and the duration given.</summary>
        Public Sub New(ByVal contacts As Act.Framework.Contacts.ContactList, ByVal app As ActApplication, ByVal userId As Guid, ByVal files As Act.Framework.SupplementalFiles.SupplementalFileManager, ByVal start As Date, ByVal duration As TimeSpan, ByVal timeless As Boolean)
            Me.New()
            Me.contacts = contacts : Me.App = app : StartTime = start
            datePicker.Value = start.Date : tscStartTime.Text = start.ToString("h:mm tt", Globalization.CultureInfo.InvariantCulture)
            durationCombo.Text = String.Format("{0} minutes", CInt(duration.TotalMinutes))
        End Sub

        ''' <summary>The results the chosen activity type offers, the first one chosen.</summary>
        Private Sub ShowResults(ByVal sender As Object, ByVal e As EventArgs)
            typeComboBox.Items.Clear()
            If activityTypeComboBox.SelectedIndex < 0 Then Return
            typeComboBox.Items.AddRange(HistoryManager.GetHistoryTypes().Where(Function(t) t.ActivityTypeName = activityTypeComboBox.SelectedItem.ToString()).ToArray())
            typeComboBox.SelectedIndex = 0
        End Sub

        ''' <summary>OK on a dialog opened for contacts records the history: the result chosen, the
        ''' duration ("1 hour 30 minutes") and the regarding.</summary>
        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            If DialogResult <> DialogResult.OK OrElse Contacts Is Nothing Then Return
            Dim parts = System.Text.RegularExpressions.Regex.Matches(durationCombo.Text, "(\d+)\s*(hour|minute)")
            Dim minutes = parts.Cast(Of System.Text.RegularExpressions.Match)().Sum(Function(m) CInt(m.Groups(1).Value) * If(m.Groups(2).Value = "hour", 60, 1))
            Dim h = App.ActFramework.Histories.CreateHistory()
            h.ContactList = Contacts
            h.HistoryType = CType(typeComboBox.SelectedItem, HistoryType)
            h.StartTime = datePicker.Value.Date.Add(Date.Parse(tscStartTime.Text, Globalization.CultureInfo.InvariantCulture).TimeOfDay)
            h.EndTime = h.StartTime.AddMinutes(minutes)
            h.ManageUserID = App.ActFramework.CurrentUser.ID
            h.CreateUserID = h.ManageUserID
            h.Regarding = regardingText.Text
            h.Update()
        End Sub
    End Class
End Namespace
