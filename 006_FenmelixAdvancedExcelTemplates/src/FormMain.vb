Imports System.IO
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions

''' <summary>
''' The add-on's main window, for the current record's table (contact or group): the templates of the
''' template folder under that table's extension, the chosen template (txtTemplate, the last one used
''' first), the autonumber (cboAutoNumber, the schemes of Autonumbers.ini for the table) or a number
''' typed to use instead, whether to open the document in Excel, attach it and take back the values
''' Excel returns, and whether to merge every record of the current list. OK scans the template
''' (ThreadScanTemplate), which goes on to the merge; a new template (from the master template) and the
''' chosen one open in Excel for editing.
''' </summary>
Public Class FormMain
    Inherits Form

    Friend WithEvents lstTemplates As New ListBox With {.Name = "lstTemplates", .Location = New Point(12, 12), .Size = New Size(300, 150), .Sorted = True}
    Friend txtTemplate As New TextBox With {.Name = "txtTemplate", .Location = New Point(12, 168), .Width = 300}
    Friend cboAutoNumber As New ComboBox With {.Name = "cboAutoNumber", .Location = New Point(120, 196), .Width = 192, .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "Name"}
    Friend txtBypassNumber As New TextBox With {.Name = "txtBypassNumber", .Location = New Point(120, 224), .Width = 192}
    Friend rbOpen As New RadioButton With {.Name = "rbOpen", .Text = "Open the document in Excel", .Location = New Point(12, 252), .Width = 300}
    Friend rbClose As New RadioButton With {.Name = "rbClose", .Text = "Save the document and close Excel", .Location = New Point(12, 274), .Width = 300}
    Friend chkAttach As New CheckBox With {.Name = "chkAttach", .Text = "Attach the document to the record", .Location = New Point(12, 298), .Width = 300}
    Friend chkBi As New CheckBox With {.Name = "chkBi", .Text = "Update the record with the values Excel returns", .Location = New Point(12, 320), .Width = 300}
    Friend chkLookup As New CheckBox With {.Name = "chkLookup", .Text = "Merge every record of the current lookup", .Location = New Point(12, 342), .Width = 300}
    Friend WithEvents btnNew As New Button With {.Name = "btnNew", .Text = "New", .Location = New Point(12, 372), .Width = 60}
    Friend WithEvents btnEdit As New Button With {.Name = "btnEdit", .Text = "Edit", .Location = New Point(78, 372), .Width = 60}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(172, 372), .Width = 66}
    Friend btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(246, 372), .Width = 66, .DialogResult = DialogResult.Cancel}

    ''' <summary>The table of the record merged: that of the view shown.</summary>
    Friend ReadOnly Table As TableType = GetMainEntityTypeFromView(ACTAPPL.CurrentView)

    Private ReadOnly Property TemplateFolder As String
        Get
            Return ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER)
        End Get
    End Property

    Public Sub New()
        Text = ThisAddon.Name
        ClientSize = New Size(324, 406)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        CancelButton = btnCancel
        Controls.AddRange(New Control() {lstTemplates, txtTemplate, cboAutoNumber, txtBypassNumber, rbOpen, rbClose, chkAttach, chkBi, chkLookup, btnNew, btnEdit, btnOK, btnCancel,
                          New Label With {.Text = "AutoNumber:", .Location = New Point(12, 199), .Width = 100},
                          New Label With {.Text = "Use number:", .Location = New Point(12, 227), .Width = 100}})
        Dim folder As New DirectoryInfo(TemplateFolder)
        If folder.Exists AndAlso Table <> TableType.None Then
            For Each f In folder.GetFiles()
                If f.Extension.ToUpper() = Plugin.EXTENSIONS(Table) Then lstTemplates.Items.Add(f.Name)
            Next
        End If
        Dim numbers = AutonumberManager.GetAutonumbers(Table)
        If numbers IsNot Nothing Then cboAutoNumber.Items.AddRange(numbers.ToArray())
        Dim settings = ThisAddon.ApplicationSettings
        Dim last = If(Table = TableType.None, Nothing, settings.GetSettingFromAllLocations(AppSettings.LAST_TEMPLATE(Table)))
        If File.Exists(last) Then txtTemplate.Text = last
        cboAutoNumber.SelectedItem = cboAutoNumber.Items.Cast(Of Autonumber)().FirstOrDefault(Function(a) a.Name = settings.GetSettingFromAllLocations(AppSettings.LAST_AUTONUMBER))
        rbOpen.Checked = settings.GetSettingFromAllLocations(AppSettings.ACTION_OPEN)
        rbClose.Checked = Not rbOpen.Checked
        chkAttach.Checked = settings.GetSettingFromAllLocations(AppSettings.ACTION_ATTACH)
        chkBi.Checked = settings.GetSettingFromAllLocations(AppSettings.ACTION_BIDIRECTIONAL)
    End Sub

    Private Sub lstTemplates_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTemplates.SelectedIndexChanged
        If lstTemplates.SelectedItem IsNot Nothing Then txtTemplate.Text = Path.Combine(TemplateFolder, CStr(lstTemplates.SelectedItem))
    End Sub

    ''' <summary>A new template of the table: a copy of the master template in the template folder,
    ''' opened in Excel for editing.</summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        Dim name = InputBox("Name of the new template:", ThisAddon.Name)
        If name = "" Then Return
        Dim template = Path.Combine(TemplateFolder, name & Plugin.EXTENSIONS(Table))
        If File.Exists(template) Then
            MessageBox.Show("A template of that name already exists.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Directory.CreateDirectory(TemplateFolder)
        File.Copy(Path.Combine(ThisAddon.DataFolder, MASTER_TEMPLATE), template)
        lstTemplates.Items.Add(Path.GetFileName(template))
        txtTemplate.Text = template
        btnEdit_Click(Nothing, Nothing)
    End Sub

    ''' <summary>Opens the chosen template in Excel for editing, the add-in given the fields it offers.</summary>
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If Not File.Exists(txtTemplate.Text) Then
            MessageBox.Show("Please select a template first!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ExportFieldNames(Table)
        SetExcelSetting("EditTemplate", "True")
        SetExcelSetting("TemplateName", txtTemplate.Text)
        Dim th As New ThreadOpenExcel(txtTemplate.Text, True, True)
        th.Launch()
    End Sub

    ''' <summary>Keeps the choices and scans a copy of the template, which merges it.</summary>
    Friend Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If Not File.Exists(txtTemplate.Text) Then
            MessageBox.Show("Please select a template first!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Dim settings = ThisAddon.ApplicationSettings
        settings.SetSetting(AppSettings.LAST_TEMPLATE(Table), txtTemplate.Text)
        Dim number = TryCast(cboAutoNumber.SelectedItem, Autonumber)
        settings.SetSetting(AppSettings.LAST_AUTONUMBER, If(number Is Nothing, "", number.Name))
        settings.SetSetting(AppSettings.ACTION_OPEN, rbOpen.Checked)
        settings.SetSetting(AppSettings.ACTION_ATTACH, chkAttach.Checked)
        settings.SetSetting(AppSettings.ACTION_BIDIRECTIONAL, chkBi.Checked)
        Dim copy = Path.Combine(settings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION), Path.GetFileNameWithoutExtension(txtTemplate.Text) & EXCELFILE_EXTENSION_WITH_MACRO)
        File.Copy(txtTemplate.Text, copy, True)
        ExportFieldNames(Table)
        Dim th As New ThreadScanTemplate(Me, copy, txtTemplate.Text, chkAttach.Checked, chkBi.Checked, txtBypassNumber.Text = "", number, txtBypassNumber.Text, chkLookup.Checked)
        Hide()
        th.Launch()
        Close()
    End Sub

End Class
