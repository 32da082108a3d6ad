' Lets a user edit the grid layout of one AutoFormV2's fields (span, offset, forced new row) and
' push it to the server. Load fills the grid from FieldLayoutDataExt and keeps that list as the
' baseline. Save reads the grid back, compares it with the baseline through HasChanged, and only
' on a change copies the layout onto the form's field schemas and calls ServerUpdate. A successful
' update replaces the form held here and sets isDirty. Window size is stored in user settings on
' close and restored on load.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class frmEditLayout
    Private _currentForm As AutoFormV2
    ''' <summary>
    ''' Holds the form the server sent back after the last successful update, so the caller can pick
    ''' it up; stays Nothing if no update succeeded.
    ''' </summary>
    Friend returnedForm As AutoFormV2 = Nothing
    ''' <summary>
    ''' Only ServerUpdate sets this, after the server accepts an update, so grid edits alone leave
    ''' it False.
    ''' </summary>
    Friend isDirty As Boolean 'set to true when user changes something
    Private bSaved As Boolean
    ''' <summary>
    ''' Baseline that Save compares the grid against; replaced after a successful Apply so the next
    ''' comparison starts from what was just saved.
    ''' </summary>
    Private serverSavedFieldLayoutDataList As List(Of FieldLayoutDataExt)
    ''' <summary>
    ''' Set by CellMouseDown and cleared by MouseDown; when it is set, MouseUp leaves the current
    ''' edit open.
    ''' </summary>
    Private skipCellMouseUp As Boolean

    Private Sub frmEditLayout_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITLAYOUT_WINDOW_WIDTH, Me.Width, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITLAYOUT_WINDOW_HEIGHT, Me.Height, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
    End Sub

    Public Sub New(ByVal form As AutoFormV2)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _currentForm = form
    End Sub

    Private Sub frmEditLayout_Load(sender As Object, e As EventArgs) Handles Me.Load
        lnkForm.Text = _currentForm.DisplayName
        LoadGridWithData()

        ' Runs after the grid is filled and restores the size saved in FormClosing.
        Me.Width = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITLAYOUT_WINDOW_WIDTH, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        Me.Height = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITLAYOUT_WINDOW_HEIGHT, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
    End Sub

    Private Sub LoadGridWithData()
        'Get a fresh version of the FieldLayoutData needed for the form (regardless if it has been saved or not)
        serverSavedFieldLayoutDataList = FieldLayoutDataExt.GetFieldLayoutDataExt(_currentForm)
        ' The column names configured below must match the property names that ToDataTable
        ' produces from FieldLayoutDataExt, or the dg.Columns lookups fail.
        Dim table = ToDataTable(serverSavedFieldLayoutDataList)
        Dim bs = New BindingSource With {.DataSource = table}
        dg.DataSource = bs
        dg.Columns("FieldName").HeaderText = "Field Name"
        dg.Columns("FieldName").DisplayIndex = 0
        dg.Columns("FieldName").ReadOnly = True
        dg.Columns("FieldName").Width = 200
        dg.Columns("ColumnSpan").HeaderText = "Span"
        dg.Columns("ColumnSpan").DisplayIndex = 1
        dg.Columns("ColumnSpan").ReadOnly = False
        dg.Columns("ColumnSpan").Width = 40
        dg.Columns("ColumnSpan").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
        dg.Columns("ColumnOffset").HeaderText = "Offset"
        dg.Columns("ColumnOffset").DisplayIndex = 2
        dg.Columns("ColumnOffset").ReadOnly = False
        dg.Columns("ColumnOffset").Width = 40
        dg.Columns("ColumnOffset").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
        dg.Columns("ForceNewRow").HeaderText = "Force New Row"
        dg.Columns("ForceNewRow").DisplayIndex = 3
        dg.Columns("ForceNewRow").ReadOnly = False
        dg.Columns("ForceNewRow").Width = 100
        dg.Columns("ForceNewRow").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter


        dg.Columns("FieldName").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        'Now that everything has been setup, make the columns not sortable
        For Each col As DataGridViewColumn In dg.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        Save(False)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Save(True)
    End Sub

    Public Sub Save(close As Boolean)
        Dim dict = New Dictionary(Of String, FieldLayoutData) 'used to find if we have changed anything.
        Dim tmpCurrentFieldLayoutList = New List(Of FieldLayoutDataExt)
        ' Each row is read twice: into a FieldLayoutDataExt that can become the new baseline, and
        ' into a FieldLayoutData keyed by field name for the change check. A field name that
        ' appears twice makes dict.Add throw.
        For i = 0 To dg.RowCount - 1
            Dim j = New FieldLayoutDataExt
            Dim k = New FieldLayoutData
            Dim key = dg(dg.Columns("FieldName").Index, i).Value.ToString
            j.FieldName = key
            j.ColumnSpan = CInt(dg(dg.Columns("ColumnSpan").Index, i).Value)
            j.ColumnOffset = CInt(dg(dg.Columns("ColumnOffset").Index, i).Value)
            j.ForceNewRow = CBool(dg(dg.Columns("ForceNewRow").Index, i).Value)
            tmpCurrentFieldLayoutList.Add(j) 'used for later restore

            'for comparison
            k.ColumnSpan = CInt(dg(dg.Columns("ColumnSpan").Index, i).Value)
            k.ColumnOffset = CInt(dg(dg.Columns("ColumnOffset").Index, i).Value)
            k.ForceNewRow = CBool(dg(dg.Columns("ForceNewRow").Index, i).Value)

            dict.Add(key, k)
        Next

        'retrieve schema for the displayName and apply to local form
        If FieldLayoutDataExt.HasChanged(serverSavedFieldLayoutDataList, dict) Then
            'New code to handle MainTable
            If _currentForm.CustomTableInfo IsNot Nothing AndAlso _currentForm.CustomTableInfo.MainTableReferenceFieldSchema IsNot Nothing Then
                Dim fs = _currentForm.CustomTableInfo.MainTableReferenceFieldSchema
                If dict.ContainsKey(fs.DisplayName) Then
                    fs.LayoutData = dict.Item(fs.DisplayName)
                End If
            End If

            'End new code
            For Each fieldLayout In _currentForm.FieldDetailsAndSchemas
                If dict.ContainsKey(fieldLayout.DisplayName) Then
                    fieldLayout.LayoutData = dict.Item(fieldLayout.DisplayName)
                End If
            Next
            bSaved = False
            ' n runs 0 to 5, so there are six attempts and only the n = 5 call shows a connection
            ' error; the loop stops at the first success.
            For n = 0 To 5 'try 6 times, display the error only on the last try
                If ServerUpdate(_currentForm, n = 5) Then
                    bSaved = True
                    Exit For
                End If
            Next
            If bSaved Then
                If close = True Then
                    Me.DialogResult = DialogResult.OK
                Else
                    ' Only Apply reaches this line, so the dialog stays open and the grid becomes
                    ' the baseline; pressing Apply again without edits then reports nothing new.
                    serverSavedFieldLayoutDataList = tmpCurrentFieldLayoutList
                    System.Media.SystemSounds.Asterisk.Play()
                End If
            Else
                ' When every attempt fails, the dialog ends as Cancel even from Apply, and the
                ' grid edits are not kept.
                Me.DialogResult = DialogResult.Cancel
            End If
        Else
            If close = True Then
                Me.DialogResult = DialogResult.OK
            Else
                MessageBox.Show("There was nothing new to save!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A Nothing reply means the server stored only part of the form, so False is returned and
    ''' Save's loop tries again with the same form.
    ''' </summary>
    Public Function ServerUpdate(af As AutoFormV2, displayError As Boolean) As Boolean
        Try
            returnedForm = Plugin.ServiceClient.UpdateFormV2(af)
            If returnedForm Is Nothing Then
                'special case where the form saved partially and had an error.  need to read the form from the server
                Return False
            End If
            ' Later saves patch the server's copy from here on rather than the form passed to New.
            _currentForm = returnedForm
			isDirty = True
            Return True
        Catch ex As Exception
            If displayError Then
                Plugin.TreatConnectionIssues(ex, False)
            End If
            Return False
        End Try
    End Function
	Private Sub dg_CellValidating(sender As System.Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dg.CellValidating
		Dim value As Integer
		' The span must be a whole number from 1 to 12 and the offset from 0 to 11. For example,
		' typing 13 as a span or -1 as an offset is rejected, and setting e.Cancel keeps the cell
		' in edit until the value is fixed.
		If e.ColumnIndex = dg.Columns("ColumnSpan").Index Then
			If Not Integer.TryParse(Convert.ToString(e.FormattedValue), value) Then
				MessageBox.Show("The span value must be a whole number!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
				e.Cancel = True
			ElseIf value > 12 Then
				MessageBox.Show("The span value cannot exceed 12!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
				e.Cancel = True
			ElseIf value < 1 Then
				MessageBox.Show("The span value must be at least 1!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
				e.Cancel = True
			End If
		ElseIf e.ColumnIndex = dg.Columns("ColumnOffset").Index Then
			If Not Integer.TryParse(Convert.ToString(e.FormattedValue), value) Then
				MessageBox.Show("The offset value must be a whole number!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
				e.Cancel = True
			ElseIf value > 11 Then
				MessageBox.Show("The offset value cannot exceed 11!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
				e.Cancel = True
			ElseIf value < 0 Then
				MessageBox.Show("The offset value cannot be negative!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
				e.Cancel = True
			End If
		End If
	End Sub

	Private Sub lnkForm_Click(sender As Object, e As EventArgs) Handles lnkForm.Click
        Try
            ' Opens the form's page on the current server in the default handler, built from the
            ' server address and the form ID; any launch error is swallowed so the dialog stays
            ' open.
            System.Diagnostics.Process.Start(String.Format("{0}/formv2.aspx?ID={1}", Plugin.ServerAddress(Plugin.CurrentServer), _currentForm.ID))
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Changes only the selected rows. The value is written straight into the cells, so it does not
    ''' pass through the span check in dg_CellValidating.
    ''' </summary>
    Private Sub btnApplySpanToAll_Click(sender As Object, e As EventArgs) Handles btnApplySpanToAll.Click
        For Each row As DataGridViewRow In dg.SelectedRows
            dg(dg.Columns("ColumnSpan").Index, row.Index).Value = udSpan.Value
        Next
    End Sub

    Private Sub dg_MouseDown(sender As Object, e As MouseEventArgs) Handles dg.MouseDown
        'reset the flag so that MouseUp ends the edit unless CellMouseDown sets it
        skipCellMouseUp = False
    End Sub
    ''' <summary>
    ''' Commits the edit on release so that a changed value, such as a toggled Force New Row
    ''' checkbox, takes effect without leaving the cell, unless the press began on a cell.
    ''' </summary>
    Private Sub dg_MouseUp(sender As Object, e As MouseEventArgs) Handles dg.MouseUp       'fixes the need to tab out of the cell to get the change to take effect
        If skipCellMouseUp = False Then
            dg.EndEdit()
        End If
    End Sub

    ''' <summary>
    ''' Marks a press that landed on a cell, so the MouseUp that follows leaves that cell's edit
    ''' open.
    ''' </summary>
    Private Sub dg_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dg.CellMouseDown
        skipCellMouseUp = True
    End Sub
End Class
