''' <summary>
''' The MailChimp tables (the preferences' command with Alt held): creates each chosen table, or adds
''' the fields it lacks when it exists, and deletes the chosen tables with their records.
''' </summary>
Public Class frmCreateTables
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All three boxes start checked, so pressing Create or Delete without changing anything acts
    ''' on every MailChimp table.
    ''' </summary>
    Friend ReadOnly chkLists As New CheckBox With {.Name = "chkLists", .Text = "MC Lists", .Checked = True, .Location = New Point(12, 12), .AutoSize = True}
    Friend ReadOnly chkCampaigns As New CheckBox With {.Name = "chkCampaigns", .Text = "MC Campaigns", .Checked = True, .Location = New Point(12, 37), .AutoSize = True}
    Friend ReadOnly chkResults As New CheckBox With {.Name = "chkResults", .Text = "MC Campaign Results", .Checked = True, .Location = New Point(12, 62), .AutoSize = True}
    Friend WithEvents btnCreate As New Button With {.Name = "btnCreate", .Text = "Create", .Location = New Point(12, 95)}
    Friend WithEvents btnDelete As New Button With {.Name = "btnDelete", .Text = "Delete", .Location = New Point(93, 95)}
    ''' <summary>
    ''' Setting DialogResult Cancel together with CancelButton lets both this button and Esc close
    ''' the dialog without a click handler.
    ''' </summary>
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Close", .Location = New Point(174, 95), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "MailChimp Tables"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(262, 130)
        Controls.AddRange(New Control() {chkLists, chkCampaigns, chkResults, btnCreate, btnDelete, btnClose})
        CancelButton = btnClose
    End Sub

    Private Sub btnCreate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCreate.Click
        ' Starts True and is combined with each chosen step's result using non-short-circuit And,
        ' so every chosen table is still processed after one fails. For example, results False
        ' then lists True gives False, and no message appears. With no box checked, it stays True
        ' and the message still shows.
        Dim done = True
        Cursor = Cursors.WaitCursor
        ' Order is results, then lists, then campaigns. A table with no descriptor is created, and
        ' an existing table only gets the fields it lacks.
        If chkResults.Checked Then done = If(MCResultsCustomEntity Is Nothing, CustomTables.CreateResultsTable(), CustomTables.AddFieldsToTheResultsTable()) And done
        If chkLists.Checked Then done = If(MCListCustomEntity Is Nothing, CustomTables.CreateListTable(), CustomTables.AddFieldsToTheListTable()) And done
        If chkCampaigns.Checked Then done = If(MCCampaignCustomEntity Is Nothing, CustomTables.CreateCampaignTable(), CustomTables.AddFieldsToTheCampaignTable()) And done
        Cursor = Cursors.Default
        If done Then MessageBox.Show("The MailChimp tables have been created or updated.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        ' The default button is No, so pressing Enter alone does not delete anything; only Yes
        ' goes on.
        If MessageBox.Show("The chosen MailChimp tables and all their records will be deleted. Continue?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Return
        ' Deletes in the same order as creation, results first. Unchecked tables are left alone,
        ' and no message reports the outcome.
        If chkResults.Checked Then CustomTables.DeleteResultTable()
        If chkLists.Checked Then CustomTables.DeleteListTable()
        If chkCampaigns.Checked Then CustomTables.DeleteCampaignTable()
    End Sub
End Class
