' Lists the templates of the configured template folder and turns the user's choice into a merge.
' Picking a list entry writes the full path into txtTemplate, whose TextChanged handler reloads
' that template's saved default autonumber and file format. The Settings button reruns the same
' handler after saving, so the choices stay in step with the template. OK copies the template
' path, autonumber, replacement value, format and open flag into a Merge and closes with OK only
' when the document is generated; any exception is shown in a message box and leaves the window
' open.
Imports System.IO
Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's main window: the templates of the template folder, the chosen template
''' (txtTemplate), the autonumber and file format of the merge and whether to open the result.
''' OK merges the template with the current record (Merge.GenerateDocument); the template's
''' settings, a new or edited autonumber and the template opened in Excel for editing are reached
''' from here.
''' </summary>
Public Class FormMain
    Inherits Form

    ''' <summary>
    ''' The list holds bare file names, sorted; the full path is rebuilt from the folder setting
    ''' when an entry is picked.
    ''' </summary>
    Friend WithEvents lstTemplates As New ListBox With {.Name = "lstTemplates", .Location = New Point(12, 12), .Size = New Size(300, 160), .Sorted = True}
    Friend WithEvents txtTemplate As New TextBox With {.Name = "txtTemplate", .Location = New Point(12, 180), .Width = 270}
    Friend WithEvents btnBrowse As New Button With {.Name = "btnBrowse", .Text = "...", .Location = New Point(286, 178), .Width = 26}
    ''' <summary>
    ''' DropDownList allows only listed entries; callers read SelectedItem with TryCast, so no
    ''' selection reaches the merge or the editor as Nothing.
    ''' </summary>
    Friend WithEvents cboAutoNumber As New ComboBox With {.Name = "cboAutoNumber", .Location = New Point(120, 208), .Width = 160, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents btnAutoNumber As New Button With {.Name = "btnAutoNumber", .Text = "...", .Location = New Point(286, 206), .Width = 26}
    Friend txtAutoNumberValue As New TextBox With {.Name = "txtAutoNumberValue", .Location = New Point(120, 236), .Width = 192}
    ''' <summary>
    ''' Index 0 means Excel and index 1 means PDF; txtTemplate_TextChanged and btnOK_Click both rely
    ''' on this order.
    ''' </summary>
    Friend cboFileFormat As New ComboBox With {.Name = "cboFileFormat", .Location = New Point(120, 264), .Width = 192, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend chkOpenDocument As New CheckBox With {.Name = "chkOpenDocument", .Text = "Open the document once created", .Location = New Point(12, 292), .Width = 300, .Checked = True}
    Friend WithEvents btnSettings As New Button With {.Name = "btnSettings", .Text = "Settings...", .Location = New Point(12, 324), .Width = 80}
    Friend WithEvents btnEdit As New Button With {.Name = "btnEdit", .Text = "Edit...", .Location = New Point(96, 324), .Width = 60}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(172, 324), .Width = 66}
    ''' <summary>
    ''' Its DialogResult closes the dialog with Cancel without a handler, and the CancelButton
    ''' setting in the constructor maps Esc to it.
    ''' </summary>
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(246, 324), .Width = 66, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = ThisAddon.Name
        ClientSize = New Size(324, 360)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        CancelButton = btnCancel
        ' The order of these two items fixes the index mapping used for the file format.
        cboFileFormat.Items.AddRange({"Excel", "PDF"})
        cboFileFormat.SelectedIndex = 0
        Controls.AddRange(New Control() {lstTemplates, txtTemplate, btnBrowse, cboAutoNumber, btnAutoNumber, txtAutoNumberValue, cboFileFormat, chkOpenDocument, btnSettings, btnEdit, btnOK, btnCancel,
                          New Label With {.Text = "AutoNumber:", .Location = New Point(12, 211), .Width = 100},
                          New Label With {.Text = "Use number:", .Location = New Point(12, 239), .Width = 100},
                          New Label With {.Text = "File format:", .Location = New Point(12, 267), .Width = 100}})
        ' Filled with no default choice; a template's default is selected later by
        ' txtTemplate_TextChanged.
        Populate_AutoNumberList(cboAutoNumber, "")
        Dim folder As New DirectoryInfo(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER))
        If folder.Exists Then
            ' The templates of the current record's kind (its own extension) and Excel workbooks.
            Dim kind = ACTFunctions.GetMainEntityTypeFromView(ACTAPPL)
            For Each f In folder.GetFiles()
                ' Upper-casing lets ".xlsx" and ".XLSX" both match. Plugin.EXTENSIONS(kind) is
                ' compared unchanged, so only an upper-case entry with its dot can match.
                Dim ext = f.Extension.ToUpper()
                ' The bounds check keeps an unusable kind from indexing EXTENSIONS; such a view
                ' lists only .XLSX and .XLSM files.
                If ext = ".XLSX" OrElse ext = ".XLSM" OrElse (kind > 0 AndAlso kind < Plugin.EXTENSIONS.Length AndAlso ext = Plugin.EXTENSIONS(kind)) Then lstTemplates.Items.Add(f.Name)
            Next
        End If
    End Sub

    Private Sub lstTemplates_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTemplates.SelectedIndexChanged
        ' Setting Text raises txtTemplate_TextChanged, which loads this template's defaults.
        If lstTemplates.SelectedItem IsNot Nothing Then txtTemplate.Text = Path.Combine(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER), CStr(lstTemplates.SelectedItem))
    End Sub

    ''' <summary>A chosen template brings its default autonumber and file format.</summary>
    Private Sub txtTemplate_TextChanged(sender As Object, e As EventArgs) Handles txtTemplate.TextChanged
        Dim fi As New FileInfo(txtTemplate.Text)
        ' A typed path that does not exist yet leaves the autonumber and format as they were.
        If txtTemplate.Text = "" OrElse Not fi.Exists Then Return
        Dim settings As New TemplateSettings(fi)
        Populate_AutoNumberList(cboAutoNumber, settings.DefaultAutoNumber)
        ' Only the exact string "PDF" selects PDF; any other value, including an empty one,
        ' selects Excel.
        cboFileFormat.SelectedIndex = If(settings.DefaultFileFormat = "PDF", 1, 0)
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using dlg As New OpenFileDialog With {.Filter = "Excel templates|*.xlsx;*.xlsm;*.xct;*.xyt;*.xgt|All files|*.*", .InitialDirectory = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER)}
            ' The chosen file may lie outside the template folder; the full path goes into
            ' txtTemplate and triggers the same default loading.
            If dlg.ShowDialog() = DialogResult.OK Then txtTemplate.Text = dlg.FileName
        End Using
    End Sub

    ''' <summary>Edits the chosen autonumber, or makes a new one when none is chosen.</summary>
    Private Sub btnAutoNumber_Click(sender As Object, e As EventArgs) Handles btnAutoNumber.Click
        Using frm As New frmAutoNumbersEdit(TryCast(cboAutoNumber.SelectedItem, Autonumber))
            ' The list is refilled and the saved autonumber is selected by name, so a new one
            ' appears at once. A Nothing ReturnedValue leaves the list unchanged.
            If frm.ShowDialog() = DialogResult.OK AndAlso frm.ReturnedValue IsNot Nothing Then Populate_AutoNumberList(cboAutoNumber, frm.ReturnedValue.Name)
        End Using
    End Sub

    Private Sub btnSettings_Click(sender As Object, e As EventArgs) Handles btnSettings.Click
        If Not File.Exists(txtTemplate.Text) Then
            MessageBox.Show("Please select a template first!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Using frm As New frmTemplateSettings(New FileInfo(txtTemplate.Text))
            ' The handler is called directly with Nothing arguments because it ignores them; it
            ' rereads the just-saved defaults.
            If frm.ShowDialog() = DialogResult.OK Then txtTemplate_TextChanged(Nothing, Nothing)
        End Using
    End Sub

    ''' <summary>Opens the template in Excel for editing, with the settings its add-in reads.</summary>
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        Try
            ' Errors from opening the template or starting Excel, including an empty path, end in
            ' the message box below.
            Dim t As New Template(txtTemplate.Text, Template.OpeningMode.ForEditing)
            OpenFile(t.Filename)
        Catch ex As Exception
            MessageBox.Show(ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>Merges the chosen template with the current record.</summary>
    Friend Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If Not File.Exists(txtTemplate.Text) Then
            MessageBox.Show("Please select a template first!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Try
            ' The template is opened for merging here, after the existence check.
            Dim doc As New Merge(New Template(txtTemplate.Text, Template.OpeningMode.ForMerge))
            doc.AutoNumber = TryCast(cboAutoNumber.SelectedItem, Autonumber)
            doc.AutoNumberReplacementValue = txtAutoNumberValue.Text
            doc.FileFormat = If(cboFileFormat.SelectedIndex = 1, Merge.FormatOfFile.PDF, Merge.FormatOfFile.Excel)
            doc.OpenDocument = chkOpenDocument.Checked
            ' Only a True result sets DialogResult, which closes the modal window. On False the
            ' window stays open with the user's choices.
            If doc.GenerateDocument() Then DialogResult = DialogResult.OK
        Catch ex As Exception
            MessageBox.Show(ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
