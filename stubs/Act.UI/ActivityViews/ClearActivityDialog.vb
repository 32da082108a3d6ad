' Stand-in for the host's Act.UI.ActivityViews.ClearActivityDialog: clears one activity. Its Clear
' button (btnClear) marks the activity done and closes it once the click is handled; with "Clear and record history" (rbClear) chosen it also
' records a history of the result chosen (cboHistTypes) for the activity's contacts, companies, groups
' and opportunities, at the date (ultraDate) and time (tscStartTime) given.
Namespace Act.UI.ActivityViews
    Public Class ClearActivityDialog
        Inherits Form

        Private ReadOnly activity As Act.Framework.Activities.Activity
        Private ReadOnly rbClear As New RadioButton With {.Name = "rbClear", .Text = "Clear and record history", .Checked = True, .Location = New Point(12, 12), .AutoSize = True}
        Private ReadOnly rbNoHistory As New RadioButton With {.Name = "rbNoHistory", .Text = "Clear without history", .Location = New Point(200, 12), .AutoSize = True}
        Private ReadOnly cboHistTypes As New ComboBox With {.Name = "cboHistTypes", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(96, 44), .Width = 200}
        Public ultraDate As New Act.UI.Widgets.ActUIUltraCalendarCombo With {.Name = "ultraDate", .Location = New Point(96, 73), .Width = 120}
        Public tscStartTime As New Widgets.TimeSelector.TimeSlotCombo With {.Name = "tscStartTime", .Location = New Point(224, 73), .Width = 100}
        Private ReadOnly btnClear As New CloseAfterClickButton With {.Name = "btnClear", .Text = "Clear", .Location = New Point(216, 110)}

        Public Sub New(ByVal activity As Act.Framework.Activities.Activity)
            Me.activity = activity
            Text = "Clear Activity"
            ClientSize = New Size(384, 145)
            FormBorderStyle = FormBorderStyle.FixedDialog
            Controls.AddRange(New Control() {rbClear, rbNoHistory, New Label With {.Text = "Result:", .Location = New Point(12, 47), .AutoSize = True}, cboHistTypes,
                                             New Label With {.Text = "Date:", .Location = New Point(12, 76), .AutoSize = True}, ultraDate, tscStartTime, btnClear})
            Dim results = ActApplication.Instance.ActFramework.Histories.GetHistoryTypes(activity.Type, False)
            cboHistTypes.Items.AddRange(results)
            cboHistTypes.SelectedItem = results.FirstOrDefault(Function(t) t.IsDefault)
            ultraDate.Value = Now.Date
            tscStartTime.Time = New TimeSpan(Now.Hour, Now.Minute, 0)
            AddHandler btnClear.Click, AddressOf ClearClicked
        End Sub

        Private Sub ClearClicked(ByVal sender As Object, ByVal e As EventArgs)
            activity.Clear()
            If rbClear.Checked Then
                Dim framework = ActApplication.Instance.ActFramework
                Dim h = framework.Histories.CreateHistory()
                h.ContactList = framework.Contacts.GetContactsByID(Nothing, activity.ActivityContacts.Select(Function(c) c.Key).ToArray())
                h.CompanyList = activity.GetCompanies() : h.GroupList = activity.GetGroups() : h.OpportunityList = activity.GetOpportunities()
                h.HistoryType = CType(cboHistTypes.SelectedItem, Act.Framework.Histories.HistoryType)
                h.StartTime = ultraDate.Value.Date.Add(tscStartTime.Time)
                h.EndTime = h.StartTime
                h.ManageUserID = framework.CurrentUser.ID
                h.CreateUserID = h.ManageUserID
                h.Regarding = activity.Regarding
                h.Update()
            End If
        End Sub

        ''' <summary>A button that closes its dialog with OK once every handler of its click has run
        ''' (add-ons hook the host's buttons and may ask the user first).</summary>
        Friend Class CloseAfterClickButton
            Inherits Button

            Protected Overrides Sub OnClick(ByVal e As EventArgs)
                MyBase.OnClick(e)
                FindForm().DialogResult = DialogResult.OK
            End Sub
        End Class
    End Class
End Namespace
