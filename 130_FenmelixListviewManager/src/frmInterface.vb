' Keeps saved list-view layouts per record type, each stored as an XML-serialized ListviewSettings
' file in Plugin.DataFolder. Choosing a record type in cboTable reloads lstViews and the
' default-view label, and the constructor's pick of the shown view's type fires that reload at
' once. Saving captures CurrentSettings from the shown grid and writes it under a name built from
' the type's prefix, the database and the view name. Rename, delete and set-default change files
' or the DEFAULT_VIEW setting, then reload. Apply checks that the matching list is shown before
' LoadView rebuilds the grid, filter and views combobox.
Imports Act.Framework.Opportunities
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions

''' <summary>
''' The manager window: the saved views of a record type, saved from the list view shown, renamed,
''' deleted, made the default or applied. LoadView applies a saved view (columns, widths, frozen
''' columns, sort, and the opportunity filter) to the list view shown; a copy shown off screen
''' applies a view and closes.
''' </summary>
Public Class frmInterface
    Inherits Form

    ''' <summary>
    ''' The item's index plus one is the TableType (see CurTable), so the items must stay in the
    ''' enum's order.
    ''' </summary>
    Friend WithEvents cboTable As New ComboBox With {.Name = "cboTable", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(12, 12), .Width = 200}
    ''' <summary>
    ''' Shows each SavedFile's Name; LoadFiles fills the list for the chosen record type.
    ''' </summary>
    Friend WithEvents lstViews As New ListBox With {.Name = "lstViews", .DisplayMember = "Name", .Location = New Point(12, 42), .Size = New Size(200, 160)}
    Friend lblDefault As New Label With {.Name = "lblDefault", .Location = New Point(12, 208), .Size = New Size(330, 20)}
    Friend txtName As New TextBox With {.Name = "txtName", .Location = New Point(12, 234), .Width = 200}
    Friend WithEvents btnSave As New Button With {.Name = "btnSave", .Text = "Save Current View", .Location = New Point(222, 232), .Width = 120}
    Friend WithEvents btnRename As New Button With {.Name = "btnRename", .Text = "Rename", .Location = New Point(222, 42), .Width = 120}
    Friend WithEvents btnDelete As New Button With {.Name = "btnDelete", .Text = "Delete", .Location = New Point(222, 72), .Width = 120}
    Friend WithEvents btnDefault As New Button With {.Name = "btnDefault", .Text = "Set as Default", .Location = New Point(222, 102), .Width = 120}
    Friend WithEvents btnApply As New Button With {.Name = "btnApply", .Text = "Apply", .Location = New Point(222, 132), .Width = 120}
    Friend WithEvents btnAdvanced As New Button With {.Name = "btnAdvanced", .Text = "Advanced Options...", .Location = New Point(222, 162), .Width = 120}
    ''' <summary>
    ''' Paired with CancelButton, so both Escape and this button close the form with Cancel.
    ''' </summary>
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Close", .Location = New Point(267, 264), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = ThisAddon.Name
        ClientSize = New Size(354, 298)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange(New Control() {cboTable, lstViews, lblDefault, txtName, btnSave, btnRename, btnDelete, btnDefault, btnApply, btnAdvanced, btnClose})
        CancelButton = btnClose
        cboTable.Items.AddRange({"Contacts", "Companies", "Groups", "Opportunities"})
        Dim table = GetMainEntityTypeFromView(ACTAPPL)
        ' Turns TableType into an index by subtracting one: for example, Opportunity (4) selects
        ' item 3. With no main-entity view, Contacts is chosen. The change fires
        ' cboTable_SelectedIndexChanged, which fills the list.
        cboTable.SelectedIndex = If(table = TableType.None, 0, table - 1)
    End Sub

    ''' <summary>The record type chosen: contact 1, company 2, group 3, opportunity 4.</summary>
    Private ReadOnly Property CurTable As TableType
        Get
            ' Index 2 (Groups) gives TableType 3.
            Return CType(cboTable.SelectedIndex + 1, TableType)
        End Get
    End Property

    Private ReadOnly Property Selected As SavedFile
        Get
            ' Nothing when no view is selected, which is why each button handler checks it first.
            Return CType(lstViews.SelectedItem, SavedFile)
        End Get
    End Property

    Private Sub cboTable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboTable.SelectedIndexChanged
        ' Makes sure the folder exists before LoadFiles lists it; if it already exists, the call
        ' does nothing.
        IO.Directory.CreateDirectory(Plugin.DataFolder)
        LoadFiles(lstViews, CurTable)
        ' The setting holds a file name; when it yields no SavedFile, the label shows (none).
        Dim def = SavedFile.GetSavedFile(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DEFAULT_VIEW(CurTable)))
        lblDefault.Text = "Default view: " & If(def Is Nothing, "(none)", def.Name)
    End Sub

    ''' <summary>The grid of the list view shown (the opportunity list's own grid).</summary>
    Private Shared Function CurrentGrid() As Act.Shared.Windows.Forms.ActFlexGrid
        ' The opportunity list's grid is found by its control name, and the other lists' grids by
        ' control type.
        If GetMainEntityTypeFromView(ACTAPPL) = TableType.Opportunity Then Return CType(SearchLayout.ControlByName("oppGrid", ACTAPPL.CurrentView), Act.Shared.Windows.Forms.ActFlexGrid)
        Return CType(SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", ACTAPPL.CurrentView), Act.Shared.Windows.Forms.ActFlexGrid)
    End Function

    ''' <summary>The list view shown as a saved view: the grid's field columns in order with their
    ''' widths, the frozen columns and the sort; in the opportunity list, the filter's values.</summary>
    Friend Shared Function CurrentSettings() As ListviewSettings
        Dim grid = CurrentGrid()
        Dim cols As New List(Of ListviewColumn)
        Dim sortFields As New List(Of String), sortOrders As New List(Of Integer)
        For i = 0 To grid.Cols.Count - 1
            Dim col = grid.Cols(i)
            ' A column without a DataType is not a field column and is skipped, so Position counts
            ' field columns only. For example, if column 0 has no DataType, column 1 gets Position
            ' 0.
            If col.DataType Is Nothing Then Continue For
            cols.Add(New ListviewColumn With {.Field = col.Name, .Width = col.Width, .Position = cols.Count})
            ' SortFields and SortOrders are filled together, so index s of one matches index s of
            ' the other.
            If col.Sort <> C1.Win.C1FlexGrid.SortFlags.None Then
                sortFields.Add(col.Name)
                sortOrders.Add(If(col.Sort = C1.Win.C1FlexGrid.SortFlags.Descending, ComponentModel.ListSortDirection.Descending, ComponentModel.ListSortDirection.Ascending))
            End If
        Next
        Dim sett As New ListviewSettings(cols.ToArray()) With {.FrozenColumnCount = grid.Cols.Frozen, .SortFields = sortFields.ToArray(), .SortOrders = sortOrders.ToArray()}
        ' The filter is read only when the opportunity list is shown and its filter control is
        ' found; otherwise those properties keep their defaults.
        If GetMainEntityTypeFromView(ACTAPPL) = TableType.Opportunity AndAlso FilterArenaControl IsNot Nothing Then
            Dim fa = FilterArenaControl
            sett.DateIndex = fa.DateIndex : sett.DateStart = fa.CustomDateBegin : sett.DateEnd = fa.CustomDateEnd
            ' Statuses are stored as the enum's integer values in string form, and ApplyFilter
            ' turns them back with CInt.
            sett.Statuses = CType(fa.Statuses, OpportunityStatus()).Select(Function(s) CStr(CInt(s))).ToArray()
            ' An empty string when no process is chosen; ApplyFilter then matches no process and
            ' leaves Process as Nothing.
            sett.ProcessID = If(fa.Process Is Nothing, "", CType(fa.Process, Process).ID.ToString)
            Dim stages = CType(fa.Stages, Stage())
            ' Stored as Nothing rather than an empty array when no stage is chosen; ApplyFilter
            ' reads Nothing as empty.
            sett.StagesID = If(stages.Length = 0, Nothing, stages.Select(Function(s) s.ID.ToString).ToArray())
            sett.ProbChoice = fa.ProbabilityChoice : sett.Probability = fa.Probability
            sett.TotalChoice = fa.TotalChoice : sett.Total = fa.Total
            sett.UserChoice = fa.UserChoice
            sett.UserIDs = CType(fa.Users, Act.Framework.Users.User()).Select(Function(u) u.ID.ToString).ToArray()
        End If
        Return sett
    End Function

    ''' <summary>
    ''' Built once and shared by saving and reading, so both use the same ListviewSettings layout.
    ''' </summary>
    Private Shared ReadOnly Serializer As New Xml.Serialization.XmlSerializer(GetType(ListviewSettings))

    ''' <summary>
    ''' Throws if the file is missing or its XML does not match ListviewSettings; callers do not
    ''' catch this.
    ''' </summary>
    Friend Shared Function ReadSettings(ByVal sf As SavedFile) As ListviewSettings
        Using reader As New IO.StreamReader(sf.Fullname)
            Return CType(Serializer.Deserialize(reader), ListviewSettings)
        End Using
    End Function

    ''' <summary>Saves the list view shown under a name, for its record type.</summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Dim table = GetMainEntityTypeFromView(ACTAPPL)
        ' The shown view must be a list before anything is named or written.
        If GetCurrentViewGenericMainEntitiesOnlyType(ACTAPPL) <> GenericViewType.ListView Then
            MessageBox.Show("Open the contact, company, group or opportunity list to save its view.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If Not ValidName() Then Return
        ' The file name joins the record type's Prefix name, the database name and the trimmed
        ' view name with SEPARATOR; ValidName bans that separator in the view name so the name
        ' splits back into exactly three parts.
        Dim sf As New SavedFile(CType(table, SavedFile.Prefix).ToString & SavedFile.SEPARATOR & GetCoreDatabaseName(ACTAPPL) & SavedFile.SEPARATOR & txtName.Text.Trim())
        Dim sett = CurrentSettings()
        IO.Directory.CreateDirectory(Plugin.DataFolder)
        ' StreamWriter overwrites an existing file, so saving under a name already in use replaces
        ' that view.
        Using writer As New IO.StreamWriter(sf.Fullname)
            Serializer.Serialize(writer, sett)
        End Using
        ' Switches the manager to the type just saved and reloads it, so the new view appears even
        ' if another type was chosen.
        cboTable.SelectedIndex = table - 1
        cboTable_SelectedIndexChanged(Nothing, Nothing)
        ' Passing refresh as True makes the list's views combobox list the saved views again,
        ' including this one.
        UpdateCombobox(table, sf, sett, True)
    End Sub

    ''' <summary>A view name is not empty and holds no comma (the file name's separator).</summary>
    Private Function ValidName() As Boolean
        If txtName.Text.Trim() = "" OrElse txtName.Text.Contains(SavedFile.SEPARATOR) Then
            MessageBox.Show("Enter a name without commas for the view.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    Private Sub btnRename_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRename.Click
        If Selected Is Nothing OrElse Not ValidName() Then Return
        ' Checked before renaming so that the default setting can follow the renamed file.
        Dim wasDefault = String.Equals(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DEFAULT_VIEW(CurTable)), Selected.FileName, StringComparison.OrdinalIgnoreCase)
        Dim renamed = Selected.Clone(txtName.Text.Trim())
        If wasDefault Then ThisAddon.ApplicationSettings.SetSetting(AppSettings.DEFAULT_VIEW(CurTable), renamed.FileName, AppSettingsLocation)
        ' Reloading clears the selection, so the new name was captured in renamed beforehand.
        cboTable_SelectedIndexChanged(Nothing, Nothing)
        RefreshCombobox(CurTable, renamed.FileName)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If Selected Is Nothing Then Return
        If MessageBox.Show("Delete the view """ & Selected.Name & """?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        ' The DEFAULT_VIEW setting is not touched, so a deleted default still names the removed
        ' file.
        IO.File.Delete(Selected.Fullname)
        cboTable_SelectedIndexChanged(Nothing, Nothing)
        RefreshCombobox(CurTable, Nothing)
    End Sub

    Private Sub btnDefault_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDefault.Click
        If Selected Is Nothing Then Return
        ' Stored at AppSettingsLocation, and the label reads it back from all locations.
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.DEFAULT_VIEW(CurTable), Selected.FileName, AppSettingsLocation)
        cboTable_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApply.Click
        If Selected Is Nothing Then Return
        ' The saved view must match the list shown: a Companies view while the contact list is
        ' open gets the message instead.
        If Selected.TableType <> GetMainEntityTypeFromView(ACTAPPL) OrElse GetCurrentViewGenericMainEntitiesOnlyType(ACTAPPL) <> GenericViewType.ListView Then
            MessageBox.Show("Open the list of " & cboTable.Text.ToLower & " to apply this view.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        LoadView(Selected)
    End Sub

    Private Sub btnAdvanced_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdvanced.Click
        Using f As New frmAdvancedOptions(AppSettingsLocation)
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>The views combobox of the list view (the opportunity list's own) shows this view,
    ''' listing the saved views again when refresh is set.</summary>
    Private Shared Sub UpdateCombobox(ByVal table As TableType, ByVal sf As SavedFile, ByVal sett As ListviewSettings, ByVal refresh As Boolean)
        ' The opportunity list has its own combobox, so it takes a separate path.
        If table = TableType.Opportunity Then UpdateOppCombobox(table, sf, sett, refresh) Else UpdateCurrentToolStripCombobox(table, sf, sett, refresh)
    End Sub

    ''' <summary>The views combobox of a record type lists the saved views again, one selected.</summary>
    Private Shared Sub RefreshCombobox(ByVal table As TableType, ByVal selected As String)
        If table = TableType.Opportunity Then
            ' Each combobox is refreshed only when it exists, which keeps Rename and Delete
            ' working when no list has been opened yet.
            If OppCombobox IsNot Nothing Then RefreshCurrentOppCombobox(table, selected)
        ElseIf Plugin.ToolStripComboBox(table) IsNot Nothing Then
            RefreshCurrentToolstripCombobox(table, selected)
        End If
    End Sub

    ''' <summary>Applies a saved view to the list view shown: the opportunity filter, then the
    ''' columns in their order (missing ones added, others removed), widths, frozen columns, sort.</summary>
    Public Sub LoadView(ByVal sf As SavedFile)
        Dim sett = ReadSettings(sf)
        ' The filter is set before the grid is rebuilt.
        If sf.TableType = TableType.Opportunity AndAlso FilterArenaControl IsNot Nothing Then ApplyFilter(sett)
        Dim grid = CurrentGrid()
        If grid IsNot Nothing Then
            Dim offset = 0
            ' offset counts the leading non-field columns, and saved column i goes to grid column
            ' offset + i. For example, with offset 1, saved column 0 lands in grid column 1.
            While offset < grid.Cols.Count AndAlso grid.Cols(offset).DataType Is Nothing
                offset += 1
            End While
            Dim cols = If(sett.Columns, {})
            For i = 0 To cols.Length - 1
                Dim at = -1
                ' The search starts at offset + i because earlier slots already hold columns
                ' placed in earlier passes.
                For c = offset + i To grid.Cols.Count - 1
                    If grid.Cols(c).Name = cols(i).Field Then at = c : Exit For
                Next
                If at < 0 Then
                    Dim fd = cols(i).GetFieldDescriptor()
                    ' A field without a descriptor is skipped, so that slot keeps whatever column
                    ' is already there.
                    If fd Is Nothing Then Continue For
                    Dim added = grid.Cols.Add()
                    added.DataType = FieldValueType(fd)
                    added.Caption = fd.DisplayName
                    added.Name = cols(i).Field
                    at = added.Index
                End If
                ' The column is moved into its slot first, then takes the saved width at that
                ' slot.
                grid.Cols.Move(at, offset + i)
                grid.Cols(offset + i).Width = cols(i).Width
            Next
            ' Removing from the end keeps lower indices valid. Only field columns after the placed
            ' ones go: for example, with offset 1, three saved columns and a six-column grid,
            ' columns 5 and 4 are removed.
            For c = grid.Cols.Count - 1 To offset + cols.Length Step -1
                If grid.Cols(c).DataType IsNot Nothing Then grid.Cols.Remove(c)
            Next
            grid.Cols.Frozen = sett.FrozenColumnCount
            Dim sortFields = If(sett.SortFields, {})
            ' Only the first saved sort field still present in the grid is applied, using the
            ' order at the same index.
            For s = 0 To sortFields.Length - 1
                Dim col = grid.Cols(sortFields(s))
                If col IsNot Nothing Then
                    grid.Sort(If(sett.SortOrders(s) = ComponentModel.ListSortDirection.Descending, C1.Win.C1FlexGrid.SortFlags.Descending, C1.Win.C1FlexGrid.SortFlags.Ascending), col.Index)
                    Exit For
                End If
            Next
        End If
        ' With refresh as False, the combobox only selects this view and does not list the views
        ' again.
        UpdateCombobox(sf.TableType, sf, sett, False)
        ' The copy shown off screen only applies the view.
        If Not Modal Then Close()
    End Sub

    ''' <summary>The type of a field's values in a grid column.</summary>
    Private Shared Function FieldValueType(ByVal fd As Act.Framework.ComponentModel.DBFieldDescriptor) As Type
        ' The comparison is case-sensitive and matches any type name starting with Date; a
        ' FieldType of Currency gives Decimal, and unknown types fall back to String.
        If fd.FieldType.StartsWith("Date") Then Return GetType(DateTime)
        If fd.FieldType = "YesNo" Then Return GetType(Boolean)
        If fd.FieldType = "Number" OrElse fd.FieldType = "Currency" Then Return GetType(Decimal)
        Return GetType(String)
    End Function

    ''' <summary>Sets the opportunity filter to the saved values.</summary>
    Private Shared Sub ApplyFilter(ByVal sett As ListviewSettings)
        Dim fw = ACTAPPL.ActFramework
        Dim fa = FilterArenaControl
        fa.DateIndex = sett.DateIndex : fa.CustomDateBegin = sett.DateStart : fa.CustomDateEnd = sett.DateEnd
        ' A missing Statuses array clears the status filter rather than failing.
        fa.Statuses = If(sett.Statuses, {}).Select(Function(s) CType(CInt(s), OpportunityStatus)).ToArray()
        Dim processes = fw.StageManager.Processes
        ' Processes and stages are matched by their ID text, and IDs with no match are dropped, so
        ' a process or stage deleted since saving just drops out of the filter.
        fa.Process = processes.FirstOrDefault(Function(p) p.ID.ToString = sett.ProcessID)
        ' Stages are gathered across every process, because the saved IDs do not record which
        ' process they belong to.
        Dim stages = processes.SelectMany(Function(p) fw.StageManager.GetStages(p)).ToList()
        fa.Stages = If(sett.StagesID, {}).Select(Function(id) stages.FirstOrDefault(Function(s) s.ID.ToString = id)).Where(Function(s) s IsNot Nothing).ToArray()
        fa.ProbabilityChoice = sett.ProbChoice : fa.Probability = sett.Probability
        fa.TotalChoice = sett.TotalChoice : fa.Total = sett.Total
        fa.UserChoice = sett.UserChoice
        ' Users are found by ID among the database's users, and saved IDs with no match are left
        ' out.
        fa.Users = If(sett.UserIDs, {}).Select(Function(id) fw.Users.Users.FirstOrDefault(Function(u) u.ID.ToString = id)).Where(Function(u) u IsNot Nothing).ToArray()
    End Sub
End Class
