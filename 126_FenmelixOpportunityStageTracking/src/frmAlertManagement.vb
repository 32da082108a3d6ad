''' <summary>
''' Lists every stage of every opportunity process with its medium and high alert day thresholds,
''' lets the user edit or clear them, and writes them to the ini file on OK. Load builds one row per
''' stage and keeps that stage's StageAlerts in the row's Tag. Editing and clearing change only
''' those Tag objects and the visible cells, so nothing is saved until btnOK_Click walks the rows.
''' LaunchEdit serves the double-click, button and menu paths, and MouseDown must run before
''' DoubleClick so that currentItem names the row under the pointer.
''' </summary>
Public Class frmAlertManagement
    ''' <summary>
    ''' Holds the row under the last mouse press, or Nothing when the press hit empty space; the
    ''' double-click handler reads it.
    ''' </summary>
    Dim currentItem As ListViewItem = Nothing
    ''' <summary>
    ''' The values double as SubItems indices: Process 0 is the item text, then Stage 1, Medium 2
    ''' and High 3.
    ''' </summary>
    Public Enum ColumnEnum
        Process
        Stage
        Medium
        High
    End Enum
    Private Sub frmAlertManagement_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim proc As Act.Framework.Opportunities.Process
        Dim stage As Act.Framework.Opportunities.Stage


        For Each proc In Plugin.ACTAPPL.ActFramework.StageManager.Processes
            For Each stage In proc.Stages
                Dim medium As Integer = 0
                Dim high As Integer = 0
                ' A stage with saved alerts shows their DaysPassed values; any other stage gets an
                ' empty StageAlerts and shows 0 in both columns.
                Dim SA As StageAlerts = Plugin.AlertManager.GetStageAlerts(stage.ID)
                If SA IsNot Nothing Then

                    medium = SA.GetAlert(Alert.AlertLevelEnum.Medium).DaysPassed
                    high = SA.GetAlert(Alert.AlertLevelEnum.High).DaysPassed
                Else
                    SA = New StageAlerts(stage)
                End If
                Dim item As New ListViewItem(proc.Name)
                ' The Tag carries the alert set that edits change and that OK later saves.
                item.Tag = SA
                item.SubItems.Add(stage.Name)
                item.SubItems.Add(medium)
                item.SubItems.Add(high)
                ListView1.Items.Add(item)
            Next
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim SA As StageAlerts
        For Each item As ListViewItem In ListView1.Items
            SA = CType(item.Tag, StageAlerts)
            ' Each row is stored in the Alerts section under its stage ID as "medium|high", so 3
            ' and 7 days give "3|7"; cleared and unedited rows are written too.
            Plugin.iniFile.SetKeyValue("Alerts", SA.Stage.ID.ToString, String.Format("{0}|{1}", SA.GetAlert(Alert.AlertLevelEnum.Medium).DaysPassed, SA.GetAlert(Alert.AlertLevelEnum.High).DaysPassed))
        Next
        ' Reloads the alerts so the new thresholds take effect before the dialog closes.
        Plugin.InitializeAlertManager()
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' A double-click edits only the row under the pointer, not the whole selection.
        If currentItem IsNot Nothing Then
            LaunchEdit(New List(Of ListViewItem)(New ListViewItem() {currentItem}))
        End If
    End Sub
    Private Sub ListView1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView1.MouseDown
        currentItem = ListView1.GetItemAt(e.X, e.Y)
    End Sub
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select at least one item in the list!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        LaunchEdit(ListView1.SelectedItems.OfType(Of ListViewItem)().ToList())

    End Sub
    Private Sub LaunchEdit(ByVal items As List(Of ListViewItem))
        If items.Count > 0 Then
            ' The editor opens with the first item's alerts, and on OK the returned alerts go to
            ' every item passed in, so a multi-selection ends up with the same thresholds.
            Dim SA As StageAlerts = CType(items(0).Tag, StageAlerts)
            Using frm As New frmAlert(SA)
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    For Each item As ListViewItem In items

                        CType(item.Tag, StageAlerts).AddAlerts(frm.ReturnedValue.Alerts)
                        item.SubItems(ColumnEnum.Medium).Text = frm.ReturnedValue.GetAlert(Alert.AlertLevelEnum.Medium).DaysPassed
                        item.SubItems(ColumnEnum.High).Text = frm.ReturnedValue.GetAlert(Alert.AlertLevelEnum.High).DaysPassed
                    Next
                End If
            End Using
        End If

    End Sub
    Private Sub frmAlertManagement_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' The Process and Stage columns split what is left after the two day columns and a 24
        ' pixel margin; a width of 500 with day columns of 80 and 80 gives (500-80-80-24)/2 = 158
        ' each.
        ListView1.Columns.Item(0).Width = CInt((((ListView1.Width - ListView1.Columns.Item(CInt(ColumnEnum.Medium)).Width) - ListView1.Columns.Item(CInt(ColumnEnum.High)).Width) - 24) / 2)
        ListView1.Columns.Item(1).Width = ListView1.Columns.Item(0).Width

    End Sub
    Private Sub frmAlertManagement_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The size is saved privately on every close, whether by OK, Cancel or the close box.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ALERTWINDOW_WIDTH, Me.Width, ACTExpo.ApplicationSettings.Location.Private)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ALERTWINDOW_HEIGHT, Me.Height, ACTExpo.ApplicationSettings.Location.Private)
    End Sub

    Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click
        ' Reuses the button handler, including its empty-selection check; that handler never reads
        ' its arguments.
        btnEdit_Click(Nothing, Nothing)
    End Sub


    Private Sub mnuClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClear.Click
        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select at least one item in the list!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        For Each item As ListViewItem In ListView1.SelectedItems
            ' Drops the old alerts by giving the row a fresh StageAlerts for the same stage,
            ' matching how Load shows stages without alerts.
            item.Tag = New StageAlerts(CType(item.Tag, StageAlerts).Stage)
            item.SubItems(ColumnEnum.Medium).Text = 0
            item.SubItems(ColumnEnum.High).Text = 0
        Next
    End Sub
End Class
