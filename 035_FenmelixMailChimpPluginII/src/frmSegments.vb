' Lets the user pick a mailing list and manage its static segments in a sortable grid: create,
' rename, replace or update members, clear, and delete. On load, a half-second timer delays
' filling the list combo box from Plugin.mailingListsList. Choosing a list sets currentList,
' clears currentSegment and rebuilds the grid from a DataTable made from
' currentList.StaticSegments. Selecting a row maps its Id back to a segment object kept in
' currentSegment, which the menu actions other than New act on. Column widths are saved as they
' change; window size and the chosen list are saved on close.
Imports System.ComponentModel

Public Class frmSegments
    ''' <summary>
    ''' Runs once: the tick handler disables it on its first tick, so it acts as a one-shot delay.
    ''' </summary>
    Private WithEvents LoadingTimer As Timer
    Private currentList As MailChimpConnectII.MailingList = Nothing
    ''' <summary>
    ''' Segment behind the selected grid row. It is reset to Nothing when the list changes, and the
    ''' context menu will not open while it is Nothing.
    ''' </summary>
    Private currentSegment As MailChimpConnectII.MailingStaticSegment = Nothing
    Private fieldList As List(Of ACTExpo.CustomDatabase.CustomField) = New List(Of ACTExpo.CustomDatabase.CustomField)
    ''' <summary>
    ''' True while PopulateGrid builds the columns, so grid_ColumnWidthChanged does not write those
    ''' starting widths back to settings.
    ''' </summary>
    Private bSkip As Boolean
    Private statusForm As FormWithStatusStrip = New FormWithStatusStrip(Me)
    ''' <summary>
    ''' Reapplied to the BindingSource on every repopulate, so a rebuild keeps the user's last
    ''' ordering. It starts as ascending by Name.
    ''' </summary>
    Private currentSort As String = "Name"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim w As Integer = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.SEGMENTS_WINDOW_WIDTH, ACTExpo.ApplicationSettings.Location.AddOnDB))
        Dim h As Integer = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.SEGMENTS_WINDOW_HEIGHT, ACTExpo.ApplicationSettings.Location.AddOnDB))
        ' A stored width or height of 0 or less leaves the designer size in place.
        If w > 0 Then Me.Width = w
        If h > 0 Then Me.Height = h
    End Sub

    Private Sub frmCampaigns_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The list Id is written only when a list is chosen, so closing with no list keeps the
        ' previously saved Id for the next open.
        If currentList IsNot Nothing Then Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.SEGMENTS_LISTID, currentList.Id, ACTExpo.ApplicationSettings.Location.AddOnDB)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.SEGMENTS_WINDOW_WIDTH, Me.Width, ACTExpo.ApplicationSettings.Location.AddOnDB)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.SEGMENTS_WINDOW_HEIGHT, Me.Height, ACTExpo.ApplicationSettings.Location.AddOnDB)
    End Sub

    Private Sub frmSegments_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Control.CheckForIllegalCrossThreadCalls = False
        grid.CellBorderStyle = DataGridViewCellBorderStyle.None

        ' Each entry describes one grid column, and the list order is the column order that
        ' PopulateGrid passes to ShowGridColumn.
        fieldList.Add(New ACTExpo.CustomDatabase.CustomField("Name", "Segment Name", "Name", CType(1, Act.Framework.Database.FieldDataType)))
        fieldList.Add(New ACTExpo.CustomDatabase.CustomField("MemberCount", "Subscriber Count", "MemberCount", CType(7, Act.Framework.Database.FieldDataType)))
        fieldList.Add(New ACTExpo.CustomDatabase.CustomField("CreateDate", "Create Date", "CreateDate", CType(12, Act.Framework.Database.FieldDataType)))
        fieldList.Add(New ACTExpo.CustomDatabase.CustomField("LastModified", "Last Modified", "LastModified", CType(12, Act.Framework.Database.FieldDataType)))

        ' The status stays on until the timer tick finishes loading the lists.
        statusForm.Toggle(True)

        LoadingTimer = New Timer()
        LoadingTimer.Interval = 500
        LoadingTimer.Enabled = True
        AddHandler LoadingTimer.Tick, AddressOf LoadingTimer_Tick
    End Sub

    Private Sub LoadingTimer_Tick(sender As Object, e As EventArgs)
        ' Disabling the timer first makes this body run only once.
        DirectCast(sender, Timer).Enabled = False
        ' With no lists loaded, the combo box stays empty and the grid is never filled.
        If Plugin.mailingListsList Is Nothing Then
            statusForm.Toggle(False)
            Return
        End If

        cboLists.Items.AddRange(Plugin.mailingListsList.ToArray)
        cboLists.DisplayMember = "Name"

        ' Restores the last-used list by Id. Setting SelectedItem raises SelectedIndexChanged,
        ' which fills the grid.
        Dim defaultList As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.SEGMENTS_LISTID, ACTExpo.ApplicationSettings.Location.AddOnDB)
        If defaultList <> String.Empty Then
            For Each objList As MailChimpConnectII.MailingList In cboLists.Items
                If objList.Id = defaultList Then
                    cboLists.SelectedItem = objList
                    Exit For
                End If
            Next
        End If

        ' With exactly one list it is chosen whatever was saved. If it was already selected by the
        ' restore above, no change event fires, so currentList is set here directly.
        If cboLists.Items.Count = 1 Then
            cboLists.SelectedIndex = 0
            currentList = DirectCast(cboLists.SelectedItem, MailChimpConnectII.MailingList)
        End If
        statusForm.Toggle(False)
    End Sub

    Private Sub cboLists_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLists.SelectedIndexChanged
        ' Changing list drops the previous segment choice before the grid is rebuilt.
        currentList = DirectCast(cboLists.SelectedItem, MailChimpConnectII.MailingList)
        currentSegment = Nothing
        PopulateGrid()
    End Sub

    ''' <summary>
    ''' With refreshSegments True, segments are fetched again from the list object (after create,
    ''' rename, delete). With False, the same objects are only rebound (after member counts change).
    ''' currentSelectedId names the row to select afterwards.
    ''' </summary>
    Private Sub RefreshGrid(refreshSegments As Boolean, Optional currentSelectedId As String = Nothing)
        statusForm.Toggle(True)
        If refreshSegments Then currentList.RefreshStaticSegments()
        PopulateGrid(currentSelectedId)
    End Sub

    Public Sub PopulateGrid(Optional currentSelectedId As String = Nothing)
        statusForm.Toggle(True)

        ' When the grid holds one row and no Id was passed (Nothing compares equal to
        ' String.Empty), that row's Id is kept so the same row is selected again after rebinding.
        If grid.Rows.Count = 1 AndAlso currentSelectedId = String.Empty AndAlso grid.SelectedRows.Count > 0 Then currentSelectedId = CStr(DirectCast(grid.SelectedRows(0).DataBoundItem, DataRowView).Item("Id"))

        Dim myList As List(Of MailChimpConnectII.MailingStaticSegment) = currentList.StaticSegments
        Dim myDT As DataTable = Nothing
        ' Any conversion error is swallowed, leaving myDT Nothing, so the grid keeps its previous
        ' binding.
        Try
            myDT = ToDataTable(myList)
        Catch ex As Exception

        End Try

        If myDT IsNot Nothing Then
            Dim bs As BindingSource
            ' Columns come from fieldList through ShowGridColumn below, not from the table schema.
            grid.AutoGenerateColumns = False 'Turn off automatic creation of columns
            bs = New BindingSource()
            bs.DataSource = myDT
            ' currentSort holds a column name, followed by " DESC" when sorted descending.
            bs.Sort = currentSort
            grid.DataSource = bs
        End If

        ' Columns are built only on the first populate; later calls only rebind. Each width is
        ' read from "SegmentsGridWidth_" plus the property name, with -1 when nothing is stored.
        If grid.Columns.Count = 0 Then
            bSkip = True

            For x As Integer = 0 To fieldList.Count - 1
                ShowGridColumn(grid, fieldList(x), x, CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(New ACTExpo.ApplicationSettings.StringSetting("SegmentsGridWidth_" & fieldList(x).PropertyName, -1), ACTExpo.ApplicationSettings.Location.AddOnDB)))
            Next

            SetLastColumn(grid)
            bSkip = False
        End If

        'Select the segment that was recently saved
        If currentSelectedId <> String.Empty Then
            ' Only the first row whose Id matches is selected; if none matches, the selection is
            ' left as the grid sets it.
            For i = 0 To grid.RowCount - 1
                Dim id As String = CStr(DirectCast(grid.Rows(i).DataBoundItem, DataRowView).Item("Id"))
                If id = currentSelectedId Then
                    grid.Rows(i).Selected = True
                    Exit For
                End If
            Next
        End If
        statusForm.Toggle(False)
    End Sub

    Private Sub grid_CellMouseDown(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grid.CellMouseDown
        ' A click that leaves no row selected clears currentSegment, so the context menu cancels
        ' itself.
        If grid.SelectedRows.Count = 0 Then
            currentSegment = Nothing
        End If
    End Sub

    Private Sub grid_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles grid.ColumnWidthChanged
        ' Saves a resized width under the same key PopulateGrid reads. Columns without a
        ' DataPropertyName are skipped, and any settings error is ignored.
        Try
            If Not bSkip Then
                If e.Column.DataPropertyName <> String.Empty Then
                    Plugin.ThisAddon.ApplicationSettings.SetSetting(New ACTExpo.ApplicationSettings.StringSetting("SegmentsGridWidth_" & e.Column.DataPropertyName, 0), e.Column.Width, ACTExpo.ApplicationSettings.Location.AddOnDB)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub grid_SelectionChanged(sender As Object, e As EventArgs) Handles grid.SelectionChanged
        'Find selection
        If grid.SelectedRows.Count > 0 Then
            Dim id As String = CStr(DirectCast(grid.SelectedRows(0).DataBoundItem, DataRowView).Item("Id"))
            For Each segment In currentList.StaticSegments
                If segment.Id = id Then
                    currentSegment = segment
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub mnuNewSegment_Click(sender As Object, e As EventArgs) Handles mnuNewSegment.Click
        If currentList Is Nothing Then Return
        Dim frm As frmNewSegmentName = New frmNewSegmentName(currentList, frmNewSegmentName.ActionEnum.NewSegment, Nothing)

        ' On OK the segments are fetched again and the new segment is selected by the Id the
        ' dialog returns.
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then RefreshGrid(True, frm.newSegment.Id)
        frm.Dispose()

    End Sub

    Private Sub mnuRename_Click(sender As Object, e As EventArgs) Handles mnuRename.Click
        If currentList Is Nothing OrElse currentSegment Is Nothing Then Return
        Dim frm As frmNewSegmentName = New frmNewSegmentName(currentList, frmNewSegmentName.ActionEnum.Rename, currentSegment)
        ' A rename is only visible after a fresh fetch, so segments are refreshed and the renamed
        ' row is selected again.
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then RefreshGrid(True, currentSegment.Id)
        frm.Dispose()
    End Sub

    Private Sub mnuReplaceMembers_Click(sender As Object, e As EventArgs) Handles mnuReplaceMembers.Click
        If currentList Is Nothing OrElse currentSegment Is Nothing Then Return
        Dim frm As frmUpdateSegment = New frmUpdateSegment(currentList, currentSegment, frmUpdateSegment.ActionEnum.Replace)
        If CBool(frm.ShowDialog) Then
            ' Only the member count changes, so the segment object refreshes itself and the grid
            ' is rebound without fetching segments again.
            currentSegment.RefreshMemberCount()
            RefreshGrid(False)
        End If
        frm.Dispose()
    End Sub

    Private Sub mnuUpdateMembers_Click(sender As Object, e As EventArgs) Handles mnuUpdateMembers.Click
        If currentList Is Nothing OrElse currentSegment Is Nothing Then Return
        Dim frm As frmUpdateSegment = New frmUpdateSegment(currentList, currentSegment, frmUpdateSegment.ActionEnum.Update)
        If CBool(frm.ShowDialog) Then
            ' Same flow as Replace, only with the Update action passed to the dialog.
            currentSegment.RefreshMemberCount()
            RefreshGrid(False)
        End If
        frm.Dispose()
    End Sub

    Private Sub mnuClearMembers_Click(sender As Object, e As EventArgs) Handles mnuClearMembers.Click
        Dim msg As String = String.Format("Are you sure you want to remove all the subscribers of the '{0}' segment?{1}[NOTE: They won't be removed from the list]", currentSegment.Name, vbCrLf)
        ' Button2 makes No the default, so pressing Enter cancels the clear.
        If MessageBox.Show(msg, Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Return

        ' On success only the member count is refreshed. On failure the segment's LastExceptions
        ' are logged and shown.
        If currentSegment.Reset Then
            MessageBox.Show(String.Format("The '{0}' segment is now empty.", currentSegment.Name), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            currentSegment.RefreshMemberCount()
            RefreshGrid(False)
        Else
            Dim err As String = String.Format("Unable to clear subscribers from '{0}'", currentSegment.Name)
            Plugin.LogAndDisplayError(currentSegment.LastExceptions, err)
        End If
    End Sub

    Private Sub mnuDelete_Click(sender As Object, e As EventArgs) Handles mnuDelete.Click
        If MessageBox.Show(String.Format("Are you sure you want to delete the '{0}' segment?", currentSegment.Name), Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Return

        Dim previousSelectedId As String = Nothing
        ' The row above the deleted one is selected afterwards. Example: deleting row 3 reselects
        ' row 2's Id. Deleting row 0 leaves previousSelectedId as Nothing, so no row is selected
        ' by Id.
        Dim previousSelectedIndex As Integer = grid.SelectedRows(0).Index
        If previousSelectedIndex > 0 Then
            previousSelectedId = CStr(DirectCast(grid.Rows(previousSelectedIndex - 1).DataBoundItem, DataRowView).Item("Id"))
        End If

        If currentList.DeleteStaticSegment(currentSegment.Id) Then
            RefreshGrid(True, previousSelectedId)
        Else
            Dim err As String = String.Format("Unable to delete the '{0}' segment.", currentSegment.Name)
            Plugin.LogAndDisplayError(currentSegment.LastExceptions, err)
        End If

    End Sub

    Private Sub grid_Sorted(sender As Object, e As EventArgs) Handles grid.Sorted
        ' Builds the expression PopulateGrid reapplies, for example "MemberCount DESC" after a
        ' descending sort on the count column.
        currentSort = grid.SortedColumn.DataPropertyName & If(grid.SortOrder = SortOrder.Descending, " DESC", "")
    End Sub

    Private Sub grid_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles grid.CellFormatting
        ' Link cells whose value is 0 are drawn black with no underline.
        If TypeOf grid.Columns(e.ColumnIndex) Is DataGridViewLinkColumn Then
            'Decide the link state on data type
            If e.Value = 0 Then
                DirectCast(grid.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewLinkCell).LinkColor = Color.Black
                DirectCast(grid.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewLinkCell).LinkBehavior = LinkBehavior.NeverUnderline
            End If
        End If
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        ' The toolbar button reuses the menu handler, with the same check for a chosen list.
        mnuNewSegment_Click(Nothing, Nothing)
    End Sub

    Private Sub ContextMenu1_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenu1.Opening
        ' Stops the menu from offering segment actions when no segment is selected.
        If currentSegment Is Nothing Then e.Cancel = True
    End Sub
End Class
