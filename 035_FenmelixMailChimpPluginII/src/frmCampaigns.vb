''' <summary>
''' Campaign management: the campaigns of a list with whom each goes to and where it stands; for the
''' selected one, rename it, change whom it is sent to, show its segment's conditions or the current
''' contact's activities in it; look contacts up by campaign results; a new campaign of the list.
''' </summary>
Public Class frmCampaigns
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The list picker is a fixed drop-down. Picking a list raises SelectedIndexChanged, which sets
    ''' currentList and reloads the grid from MailChimp.
    ''' </summary>
    Friend WithEvents cboLists As New ComboBox With {.Name = "cboLists", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(100, 12), .Width = 300}
    ''' <summary>
    ''' The grid shows only the columns the constructor adds, because AutoGenerateColumns is off.
    ''' Only one full row can be selected, so SelectedRows(0).Index is the position of the campaign
    ''' in statuses.
    ''' </summary>
    Friend WithEvents grid As New DataGridView With {.Name = "grid", .Location = New Point(12, 45), .Size = New Size(600, 220), .ReadOnly = True, .AllowUserToAddRows = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .AutoGenerateColumns = False, .RowHeadersVisible = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Friend WithEvents btnNew As New Button With {.Name = "btnNew", .Text = "New...", .Location = New Point(12, 275), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Friend WithEvents btnLookup As New Button With {.Name = "btnLookup", .Text = "Lookup...", .Location = New Point(93, 275), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Close", .Location = New Point(537, 275), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .DialogResult = DialogResult.Cancel}
    Friend WithEvents mnuRename As New ToolStripMenuItem("Rename...") With {.Name = "mnuRename"}
    Friend WithEvents mnuSentTo As New ToolStripMenuItem("Change Sent To...") With {.Name = "mnuSentTo"}
    Friend WithEvents mnuConditions As New ToolStripMenuItem("Segment Conditions...") With {.Name = "mnuConditions"}
    Friend WithEvents mnuActivities As New ToolStripMenuItem("Current Contact's Activities...") With {.Name = "mnuActivities"}
    Friend WithEvents ContextMenu1 As New ContextMenuStrip()
    ''' <summary>
    ''' The strip is hidden, gets one label in the constructor, and is reached through statusForm,
    ''' which is built on this form.
    ''' </summary>
    Private ReadOnly StatusStrip1 As New StatusStrip With {.Name = "StatusStrip1", .Visible = False}
    Private ReadOnly statusForm As FormWithStatusStrip
    Private currentList As MailingList
    ''' <summary>The campaigns shown, the selected one.</summary>
    Private statuses As New List(Of CampaignStatus)
    ''' <summary>
    ''' Holds the selected campaign. It is set by PopulateGrid and by row selection. The menu
    ''' handlers use it without a null check because ContextMenu1_Opening cancels the menu while it
    ''' is Nothing.
    ''' </summary>
    Friend currentStatus As CampaignStatus

    Public Sub New()
        Text = "Campaigns"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(624, 310)
        StatusStrip1.Items.Add(New ToolStripStatusLabel())
        ContextMenu1.Items.AddRange(New ToolStripItem() {mnuRename, mnuSentTo, New ToolStripSeparator(), mnuConditions, mnuActivities})
        grid.ContextMenuStrip = ContextMenu1
        Controls.AddRange(New Control() {New Label With {.Text = "MailChimp List:", .Location = New Point(12, 15), .AutoSize = True}, cboLists, grid, btnNew, btnLookup, btnClose, StatusStrip1})
        CancelButton = btnClose
        statusForm = New FormWithStatusStrip(Me)
        ' Each field is appended at the current column count, so the columns appear in the order
        ' written here.
        For Each cf In {New ACTExpo.CustomDatabase.CustomField("CampaignName", "Campaign", "CampaignName", Act.Framework.Database.FieldDataType.Character),
                        New ACTExpo.CustomDatabase.CustomField("To", "Sent To", "To", Act.Framework.Database.FieldDataType.Character),
                        New ACTExpo.CustomDatabase.CustomField("Details", "Status", "Details", Act.Framework.Database.FieldDataType.Character),
                        New ACTExpo.CustomDatabase.CustomField("IsSent", "Sent", "IsSent", Act.Framework.Database.FieldDataType.YesNo),
                        New ACTExpo.CustomDatabase.CustomField("SentSince", "Days Since Sent", "SentSince", Act.Framework.Database.FieldDataType.Number)}
            ShowGridColumn(grid, cf, grid.Columns.Count, -1)
        Next
        ' Runs after every column has been added.
        SetLastColumn(grid)
        cboLists.DisplayMember = "Name"
        ' When mailingListsList is Nothing the picker stays empty and no campaigns can be loaded.
        If mailingListsList IsNot Nothing Then cboLists.Items.AddRange(mailingListsList.ToArray())
        ' With exactly one list, it is selected at once, which loads its campaigns. With several
        ' lists, the user has to pick one.
        If cboLists.Items.Count = 1 Then cboLists.SelectedIndex = 0
    End Sub

    Private Sub cboLists_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboLists.SelectedIndexChanged
        currentList = CType(cboLists.SelectedItem, MailingList)
        PopulateGrid(True)
    End Sub

    ''' <summary>Reads the list's campaigns (again from MailChimp when asked) and their state; the campaign
    ''' selected stays so.</summary>
    Private Sub PopulateGrid(ByVal refresh As Boolean)
        ' Toggle(True) and Toggle(False) bracket the whole reload.
        statusForm.Toggle(True)
        ' The selected campaign's id is kept before statuses is replaced, so the same campaign can
        ' be selected again afterwards.
        Dim selected = If(currentStatus Is Nothing, Nothing, currentStatus.CampaignId)
        statuses = New List(Of CampaignStatus)
        For Each campaign In currentList.Campaigns(refresh)
            Dim status As New CampaignStatus(campaign)
            ' Each status is loaded before it is added, so the table built next holds its state.
            status.Load()
            statuses.Add(status)
        Next
        ' Selection events raised by this binding index into the new statuses, which is already
        ' complete.
        grid.DataSource = ToDataTable(statuses)
        ' FindIndex gives -1 when the old campaign is gone or none was selected, and Max turns
        ' that into row 0. For example, if index 2 was selected and that campaign still exists,
        ' row 2 stays selected; if it was removed, row 0 is selected.
        Dim index = Math.Max(0, statuses.FindIndex(Function(x) x.CampaignId = selected))
        ' An empty list leaves currentStatus as Nothing, so the context menu will not open.
        currentStatus = If(statuses.Count = 0, Nothing, statuses(index))
        ' Any row the binding selected is cleared first, so only the chosen row ends up selected.
        grid.ClearSelection()
        If currentStatus IsNot Nothing Then grid.Rows(index).Selected = True
        statusForm.Toggle(False)
    End Sub

    Private Sub grid_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grid.SelectionChanged
        ' The index check ignores rows with no matching status. If nothing is selected,
        ' currentStatus keeps its previous value.
        If grid.SelectedRows.Count > 0 AndAlso grid.SelectedRows(0).Index < statuses.Count Then currentStatus = statuses(grid.SelectedRows(0).Index)
    End Sub

    Private Sub ContextMenu1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenu1.Opening
        If currentStatus Is Nothing Then e.Cancel = True
    End Sub

    Private Sub mnuRename_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRename.Click
        Using f As New frmRenameCampaign(currentStatus.MailingCampaign)
            ' The grid is reloaded from MailChimp only when the rename is confirmed.
            If f.ShowDialog() = DialogResult.OK Then PopulateGrid(True)
        End Using
    End Sub

    Private Sub mnuSentTo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSentTo.Click
        ' Campaigns that are sent or being sent cannot have their recipients changed.
        If currentStatus.IsSent OrElse currentStatus.IsBeingSent Then
            MessageBox.Show("This campaign has already been sent.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Using f As New frmChangeSentTo(currentList, currentStatus.MailingCampaign, currentStatus)
            If f.ShowDialog() = DialogResult.OK Then PopulateGrid(True)
        End Using
    End Sub

    Private Sub mnuConditions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuConditions.Click
        ' This dialog only displays, so nothing is reloaded afterwards.
        Using f As New frmSegmentConditions(currentStatus)
            f.ShowDialog()
        End Using
    End Sub

    Private Sub mnuActivities_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuActivities.Click
        Using f As New frmActivities(currentStatus.CampaignId, True, True)
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>Contacts by their results in a campaign (the MailChimp tables).</summary>
    Private Sub btnLookup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLookup.Click
        Using f As New frmLookupSpecificCampaign()
            ' An OK from the lookup also closes this form with OK, passing the result on to its
            ' caller.
            If f.ShowDialog() = DialogResult.OK Then DialogResult = DialogResult.OK
        End Using
    End Sub

    ''' <summary>A new campaign of the list, from one of its ready or sent campaigns.</summary>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        If currentList Is Nothing Then
            MessageBox.Show("You need to select a list!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ' Only the ready or sent campaigns currently shown are offered as templates.
        Dim templates = statuses.Where(Function(s) s.IsReady OrElse s.IsSent).Select(Function(s) s.MailingCampaign).ToList()
        Using f As New frmNewCampaignWizard(currentList, templates)
            If f.ShowDialog() = DialogResult.OK Then PopulateGrid(True)
        End Using
    End Sub
End Class
