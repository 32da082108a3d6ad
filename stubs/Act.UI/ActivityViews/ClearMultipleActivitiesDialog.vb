' Stand-in for the host's Act.UI.ActivityViews.ClearMultipleActivitiesDialog: clears the activities
' given. Its OK button (okButton) marks them done; with "Completed" (completedRadioButton) chosen each
' also gets a history of its type's default result, now.
Namespace Act.UI.ActivityViews
    Public Class ClearMultipleActivitiesDialog
        Inherits Form

        Private ReadOnly activities As Act.Framework.Activities.Activity()
        Private ReadOnly completedRadioButton As New RadioButton With {.Name = "completedRadioButton", .Text = "Completed", .Checked = True, .Location = New Point(12, 12), .AutoSize = True}
        Private ReadOnly notCompletedRadioButton As New RadioButton With {.Name = "notCompletedRadioButton", .Text = "Clear without history", .Location = New Point(140, 12), .AutoSize = True}
        Private ReadOnly okButton As New ClearActivityDialog.CloseAfterClickButton With {.Name = "okButton", .Text = "OK", .Location = New Point(216, 48)}

        Public Sub New(ByVal activities As Act.Framework.Activities.Activity())
            Me.activities = activities
            Text = "Clear Multiple Activities"
            ClientSize = New Size(320, 84)
            FormBorderStyle = FormBorderStyle.FixedDialog
            Controls.AddRange(New Control() {completedRadioButton, notCompletedRadioButton, okButton})
            AddHandler okButton.Click, AddressOf OkClicked
        End Sub

        Private Sub OkClicked(ByVal sender As Object, ByVal e As EventArgs)
            Dim framework = ActApplication.Instance.ActFramework
            For Each a In activities
                a.Clear()
                If Not completedRadioButton.Checked Then Continue For
                Dim h = framework.Histories.CreateHistory()
                h.ContactList = framework.Contacts.GetContactsByID(Nothing, a.ActivityContacts.Select(Function(c) c.Key).ToArray())
                h.CompanyList = a.GetCompanies() : h.GroupList = a.GetGroups() : h.OpportunityList = a.GetOpportunities()
                h.HistoryType = framework.Histories.GetHistoryTypes(a.Type, False).FirstOrDefault(Function(t) t.IsDefault)
                h.StartTime = Now : h.EndTime = Now
                h.ManageUserID = framework.CurrentUser.ID
                h.CreateUserID = h.ManageUserID
                h.Regarding = a.Regarding
                h.Update()
            Next
        End Sub
    End Class
End Namespace
