Imports System.IO
Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's main window: the templates of the template folder, the chosen template, how to merge
''' (current record, current list in one workbook, one file per record), the autonumber, the file
''' format and whether to open the result. OK merges (Merge.GenerateDocument); a new blank template,
''' the template opened for editing, its settings and the preferences are reached from here.
''' </summary>
Public Class FormMain
    Inherits Form

    Friend WithEvents lstTemplates As New ListBox With {.Name = "lstTemplates", .Location = New Point(12, 12), .Size = New Size(300, 160), .Sorted = True}
    Friend WithEvents txtTemplate As New TextBox With {.Name = "txtTemplate", .Location = New Point(12, 180), .Width = 300}
    Friend cboMergeType As New ComboBox With {.Name = "cboMergeType", .Location = New Point(120, 208), .Width = 192, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend cboAutoNumber As New ComboBox With {.Name = "cboAutoNumber", .Location = New Point(120, 236), .Width = 192, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend txtAutoNumberValue As New TextBox With {.Name = "txtAutoNumberValue", .Location = New Point(120, 264), .Width = 192}
    Friend cboFileFormat As New ComboBox With {.Name = "cboFileFormat", .Location = New Point(120, 292), .Width = 192, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend chkOpenDocument As New CheckBox With {.Name = "chkOpenDocument", .Text = "Open the document once created", .Location = New Point(12, 320), .Width = 300, .Checked = True}
    Friend WithEvents btnNew As New Button With {.Name = "btnNew", .Text = "New", .Location = New Point(12, 350), .Width = 70}
    Friend WithEvents btnEdit As New Button With {.Name = "btnEdit", .Text = "Edit", .Location = New Point(88, 350), .Width = 70}
    Friend WithEvents btnSettings As New Button With {.Name = "btnSettings", .Text = "Settings...", .Location = New Point(164, 350), .Width = 70}
    Friend WithEvents btnPreferences As New Button With {.Name = "btnPreferences", .Text = "Preferences...", .Location = New Point(240, 350), .Width = 72}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(164, 382), .Width = 70}
    Friend btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(240, 382), .Width = 72, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = ThisAddon.Name
        ClientSize = New Size(324, 416)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        CancelButton = btnCancel
        cboMergeType.Items.AddRange({"Current record", "Current list, one workbook", "Current list, one file per record"})
        cboMergeType.SelectedIndex = 0
        cboFileFormat.Items.AddRange({"Excel", "PDF"})
        cboFileFormat.SelectedIndex = 0
        Controls.AddRange(New Control() {lstTemplates, txtTemplate, cboMergeType, cboAutoNumber, txtAutoNumberValue, cboFileFormat, chkOpenDocument, btnNew, btnEdit, btnSettings, btnPreferences, btnOK, btnCancel,
                          New Label With {.Text = "Merge:", .Location = New Point(12, 211), .Width = 100},
                          New Label With {.Text = "AutoNumber:", .Location = New Point(12, 239), .Width = 100},
                          New Label With {.Text = "Use number:", .Location = New Point(12, 267), .Width = 100},
                          New Label With {.Text = "File format:", .Location = New Point(12, 295), .Width = 100}})
        Populate_AutoNumberList(cboAutoNumber, "")
        Dim folder As New DirectoryInfo(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER))
        If folder.Exists Then
            For Each f In folder.GetFiles()
                If {".XLSX", ".XLSM"}.Contains(f.Extension.ToUpper()) Then lstTemplates.Items.Add(f.Name)
            Next
        End If
    End Sub

    Private Sub lstTemplates_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTemplates.SelectedIndexChanged
        If lstTemplates.SelectedItem IsNot Nothing Then txtTemplate.Text = Path.Combine(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER), CStr(lstTemplates.SelectedItem))
    End Sub

    ''' <summary>A chosen template brings its default autonumber and file format.</summary>
    Private Sub txtTemplate_TextChanged(sender As Object, e As EventArgs) Handles txtTemplate.TextChanged
        If Not File.Exists(txtTemplate.Text) Then Return
        Dim settings As New TemplateSettings(New FileInfo(txtTemplate.Text))
        Populate_AutoNumberList(cboAutoNumber, settings.DefaultAutoNumber)
        cboFileFormat.SelectedIndex = If(settings.DefaultFileFormat = "PDF", 1, 0)
    End Sub

    Private Function TemplateChosen() As Boolean
        If File.Exists(txtTemplate.Text) Then Return True
        MessageBox.Show("Please select a template first!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return False
    End Function

    ''' <summary>Opens a template in Excel for editing (a new blank one for New), with the settings its add-in reads.</summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click, btnEdit.Click
        If sender Is btnEdit AndAlso Not TemplateChosen() Then Return
        Try
            Dim t As New Template(If(sender Is btnNew, "", txtTemplate.Text), Template.OpeningMode.ForEditing)
            OpenFile(t.Filename)
        Catch ex As Exception
            MessageBox.Show(ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnSettings_Click(sender As Object, e As EventArgs) Handles btnSettings.Click
        If Not TemplateChosen() Then Return
        Using frm As New frmTemplateSettings(New FileInfo(txtTemplate.Text))
            If frm.ShowDialog() = DialogResult.OK Then txtTemplate_TextChanged(Nothing, Nothing)
        End Using
    End Sub

    Private Sub btnPreferences_Click(sender As Object, e As EventArgs) Handles btnPreferences.Click
        Using frm As New frmAdvancedPreferences
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>Merges the chosen template with the current record or list.</summary>
    Friend Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If Not TemplateChosen() Then Return
        Try
            Dim doc As New Merge(New Template(txtTemplate.Text, Template.OpeningMode.ForMerge), CType(cboMergeType.SelectedIndex, Merge.TypeOfMerge))
            doc.AutoNumber = TryCast(cboAutoNumber.SelectedItem, Autonumber)
            doc.AutoNumberReplacementValue = txtAutoNumberValue.Text
            doc.FileFormat = If(cboFileFormat.SelectedIndex = 1, Merge.FormatOfFile.PDF, Merge.FormatOfFile.Excel)
            doc.OpenDocument = chkOpenDocument.Checked
            If doc.GenerateDocument() Then DialogResult = DialogResult.OK
        Catch ex As Exception
            MessageBox.Show(ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
