' Builds its controls in code, takes its record type from the current view or from a detail tab's
' SourceDetails, and fills the report list from the report folder. Choosing a report name loads
' its definition into the boxes, and Save writes the boxes back as that report's file. Export
' builds an ExportOperation from the report file and gathers rows through Records. It then writes
' labels and rows into the template, finishes the sheet, saves it and opens it. The report and
' workbook used last are remembered per record type.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions

''' <summary>
''' The add-on's main window, opened by its command on a list or by its icon on a detail view's tab:
''' the reports of the record type (the report files of the report folder with the type's
''' extension), the definition of the chosen one (template file in the report folder, sheet, top-left
''' cell, fields one a line, column labels) kept with Save, the preferences, and Export, which writes the records of
''' the current list, or of the tab for the current record, into the report's template, saves the
''' workbook and opens it.
''' </summary>
Public Class frmMain
    Inherits Form

    Private ReadOnly Source As SourceDetails
    Private ReadOnly Table As TableType
    Friend WithEvents cboReport As New ComboBox With {.Name = "cboReport", .Location = New Point(110, 12), .Width = 260}
    Friend txtTemplate As New TextBox With {.Name = "txtTemplate", .Location = New Point(110, 42), .Width = 260}
    Friend nudSheet As New NumericUpDown With {.Name = "nudSheet", .Location = New Point(110, 72), .Minimum = 1, .Maximum = 255}
    Friend txtTopLeft As New TextBox With {.Name = "txtTopLeft", .Location = New Point(300, 72), .Width = 70, .Text = "A1"}
    Friend txtFields As New TextBox With {.Name = "txtFields", .Location = New Point(110, 102), .Size = New Size(260, 120), .Multiline = True, .ScrollBars = ScrollBars.Vertical}
    Friend chkLabels As New CheckBox With {.Name = "chkLabels", .Location = New Point(110, 228), .Width = 260, .Text = "Include column labels"}
    Friend WithEvents btnSave As New Button With {.Name = "btnSave", .Location = New Point(110, 260), .Text = "Save"}
    Friend WithEvents btnExport As New Button With {.Name = "btnExport", .Location = New Point(200, 260), .Text = "Export"}
    Friend WithEvents btnPreferences As New Button With {.Name = "btnPreferences", .Location = New Point(12, 260), .Text = "Preferences"}
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Location = New Point(290, 260), .Text = "Close", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.New(Nothing)
    End Sub

    Public Sub New(ByVal source As SourceDetails)
        Me.Source = source
        ' The parameterless constructor passes Nothing, so the type comes from the current view;
        ' otherwise the tab's own table type is used.
        Table = If(source Is Nothing, GetTableTypeFromView(Plugin.ACTAPPL), source.TabTableType)
        Text = Plugin.ThisAddon.Name
        ClientSize = New Size(390, 296)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        CancelButton = btnClose
        Dim label = Function(t As String, y As Integer) New Label With {.Text = t, .Location = New Point(12, y + 3), .AutoSize = True}
        Controls.AddRange({label("Report:", 12), cboReport, label("Template:", 42), txtTemplate, label("Sheet:", 72), nudSheet,
                           New Label With {.Text = "Top-left cell:", .Location = New Point(215, 75), .AutoSize = True}, txtTopLeft,
                           label("Fields:", 102), txtFields, chkLabels, btnPreferences, btnSave, btnExport, btnClose})
        If IO.Directory.Exists(Folder) Then
            ' A report is any file in the report folder with this record type's extension, listed
            ' by its name without that extension.
            For Each f In New IO.DirectoryInfo(Folder).GetFiles("*" & ReportSettings.GetExtension(Table))
                cboReport.Items.Add(IO.Path.GetFileNameWithoutExtension(f.Name))
            Next
        End If
        ' LAST_REPORT is indexed only up to Activity and its entries can be Nothing, hence both
        ' checks; setting the text raises TextChanged, which loads the remembered report's
        ' definition.
        If Table <= TableType.Activity AndAlso LAST_REPORT(Table) IsNot Nothing Then cboReport.Text = Plugin.ThisAddon.ApplicationSettings.GetSetting(LAST_REPORT(Table))
    End Sub

    Private ReadOnly Property Folder As String
        Get
            Return Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.REPORT_FOLDER)
        End Get
    End Property

    Private Function ReportPath() As String
        ' The path is rebuilt from whatever is typed in the combo box, so a new name gives a path
        ' that does not exist yet.
        Return IO.Path.Combine(Folder, cboReport.Text & ReportSettings.GetExtension(Table))
    End Function

    ''' <summary>Shows the definition of the chosen report.</summary>
    Private Sub cboReport_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboReport.TextChanged
        Dim rs = ReportSettings.LoadSettings(ReportPath(), Table)
        ' When LoadSettings returns Nothing the boxes keep their contents, so a new name typed
        ' over an old report keeps its definition for Save to write under the new name.
        If rs Is Nothing Then Return
        txtTemplate.Text = rs.ExcelFileInfo.Name
        ' The sheet box counts from one and the stored index from zero: index 0 shows as sheet 1,
        ' and Save subtracts the one again.
        nudSheet.Value = rs.WorksheetIndex + 1
        ' A zero-based column and row become a cell name: column 1 and row 2 give "B" & 3, that is
        ' "B3".
        txtTopLeft.Text = ColumnName(rs.StartColumn()) & (rs.StartRow() + 1)
        txtFields.Text = String.Join(vbCrLf, rs.FieldNames)
        chkLabels.Checked = rs.IncludeColumnLabels
    End Sub

    Private Shared Function ColumnName(ByVal index As Integer) As String
        ' Bijective base 26 by recursion: 25 gives "Z"; 26 gives ColumnName(0) & "A", "AA"; 27
        ' gives "A" & "B", "AB"; 52 gives ColumnName(1) & "A", "BA".
        Return If(index >= 26, ColumnName(index \ 26 - 1), "") & ChrW(65 + index Mod 26)
    End Function

    Private Sub btnPreferences_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPreferences.Click
        Using f As New frmPreferences
            f.ShowDialog()
        End Using
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        ' A blank name would give a file named only by the extension, so Save does nothing then.
        If cboReport.Text.Trim() = "" Then Return
        IO.Directory.CreateDirectory(Folder)
        ' One field a line: lines are trimmed, and blank ones are not stored.
        Dim fields = txtFields.Lines.Select(Function(l) l.Trim()).Where(Function(l) l <> "").ToList()
        Dim rs As New ReportSettings(ReportPath(), New IO.FileInfo(IO.Path.Combine(Folder, txtTemplate.Text)), fields, Table)
        Dim row, column As Integer
        ' Parses the top-left text, such as "B3", into the row and column indices stored below.
        GemBox.Spreadsheet.CellRange.PositionToRowColumn(txtTopLeft.Text, row, column)
        rs.TopLeftCellRowIndex = row : rs.TopLeftCellColumnIndex = column
        rs.WorksheetIndex = CInt(nudSheet.Value) - 1
        rs.IncludeColumnLabels = chkLabels.Checked
        rs.Save()
        If Not cboReport.Items.Contains(cboReport.Text) Then cboReport.Items.Add(cboReport.Text)
    End Sub

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExport.Click
        Dim op As ExportOperation
        Try
            op = New ExportOperation(ReportPath(), Table)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        Dim rows = Records(op)
        ' Nothing means the note filter was cancelled, so the export stops before anything is
        ' written.
        If rows Is Nothing Then Return
        Dim col = op.TemplateSettings.StartColumn(), row = op.TemplateSettings.StartRow()
        Dim message As String = Nothing
        ' Column labels go in before the first record, starting at the template's top-left cell.
        If op.TemplateSettings.IncludeColumnLabels Then op.ExportColumnTitles(col, row)
        For Each r In rows
            ' The first row that fails stops the export with its message, so the workbook is then
            ' neither saved nor opened.
            If Not op.ExportRow(r, col, row, message) Then
                MessageBox.Show(message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        Next
        op.TreatConditionalFormatting(row)
        op.DeleteFirstAndLastRows(row)
        op.InsertCurrentDate()
        ' When saving fails, nothing is remembered and the workbook is not opened.
        If Not op.Save() Then Return
        ' Only types up to Activity have remembered settings; the report name and the saved
        ' workbook's path are stored together.
        If Table <= TableType.Activity AndAlso LAST_REPORT(Table) IsNot Nothing Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(LAST_REPORT(Table), cboReport.Text)
            Plugin.ThisAddon.ApplicationSettings.SetSetting(LAST_EXPORT(Table), op.FinalDocumentPath)
        End If
        op.OpenFinalDocument()
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>The rows to export: the records of the current list, or those of the tab for the
    ''' detail view's record (notes as the note filter asks); Nothing when the filter is cancelled.</summary>
    Private Function Records(ByVal op As ExportOperation) As List(Of ExportRow)
        Dim state = Plugin.ACTAPPL.ApplicationState, fw = Plugin.ACTAPPL.ActFramework
        Dim result As New List(Of ExportRow)
        ' From a list, only contact, company, group and opportunity lists yield rows; any other
        ' type returns an empty list.
        If Source Is Nothing Then
            Select Case Table
                Case TableType.Contact : result.AddRange(state.CurrentContactList.Select(Function(c) New ExportRow(op) With {.Contact = c}))
                Case TableType.Company : result.AddRange(state.CurrentCompanyList.Select(Function(c) New ExportRow(op) With {.Company = c}))
                Case TableType.Group : result.AddRange(state.CurrentGroupList.Select(Function(g) New ExportRow(op) With {.Group = g}))
                Case TableType.Opportunity : result.AddRange(state.CurrentOpportunityList.Select(Function(o) New ExportRow(op) With {.Opportunity = o}))
            End Select
            Return result
        End If
        Dim record As Act.Framework.MutableEntities.MutableEntity = Nothing
        Select Case Source.ViewTableType
            Case TableType.Contact : record = state.CurrentContact
            Case TableType.Company : record = state.CurrentCompany
            Case TableType.Group : record = state.CurrentGroup
            Case TableType.Opportunity : record = state.CurrentOpportunity
        End Select
        ' Each TryCast yields Nothing unless the record is of that type, so a row carries the
        ' record in exactly one of the four properties, or in none.
        Dim newRowForRecord = Function() New ExportRow(op) With {.Contact = TryCast(record, Act.Framework.Contacts.Contact), .Company = TryCast(record, Act.Framework.Companies.Company),
                                                       .Group = TryCast(record, Act.Framework.Groups.Group), .Opportunity = TryCast(record, Act.Framework.Opportunities.Opportunity)}
        Select Case Source.TabTableType
            Case TableType.History
                For Each h In fw.Histories.GetHistories(Nothing, record, Nothing, True)
                    Dim r = newRowForRecord() : r.History = h : result.Add(r)
                Next
            Case TableType.Note
                Using f As New frmSelectDate
                    If f.ShowDialog() <> DialogResult.OK Then Return Nothing
                    Dim notes = fw.Notes.GetNotes(f.NoteFilter.SortCriteria, record, op.TemplateSettings.NoteAggregationType, f.NoteFilter.DateFilter)
                    ' With the last-note option, only the first note in the order GetNotes returns
                    ' is kept; otherwise all of them are.
                    For Each n In notes.Cast(Of Act.Framework.Notes.Note)().Take(If(f.NoteFilter.IsLastNoteOnly, 1, Integer.MaxValue))
                        Dim r = newRowForRecord() : r.Note = n : result.Add(r)
                    Next
                End Using
            Case TableType.Activity
                ' Activities are gathered only for a contact record; other records give no
                ' activity rows.
                If TypeOf record Is Act.Framework.Contacts.Contact Then
                    For Each a In fw.Activities.GetActivitiesForContact(CType(record, Act.Framework.Contacts.Contact), Nothing)
                        Dim r = newRowForRecord() : r.Activity = a : result.Add(r)
                    Next
                End If
            Case Else
                ' Any other tab type exports a single row for the record itself.
                result.Add(newRowForRecord())
        End Select
        Return result
    End Function
End Class
