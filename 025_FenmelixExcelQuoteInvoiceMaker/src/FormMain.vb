Imports System.IO
Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's main window on the current record: the templates of the template folder of the
''' view's kind (on an opportunity, those of every kind), the chosen template (txtTemplate), the
''' autonumber (cboAutoNumber, or a number typed in txtNumber), and what follows the merge: open the
''' document, attach it to the record's history, send Excel's values back to the record. OK copies
''' the template to the temporary folder and hands it to modExcel; Edit opens the template in Excel
''' for editing; the autonumber editor and the advanced preferences are reached from here.
''' </summary>
Public Class FormMain
    Inherits Form

    Friend WithEvents lstTemplates As New ListBox With {.Name = "lstTemplates", .Location = New Point(12, 12), .Size = New Size(300, 150), .Sorted = True}
    Friend txtTemplate As New TextBox With {.Name = "txtTemplate", .Location = New Point(12, 170), .Width = 300}
    Friend cboAutoNumber As New ComboBox With {.Name = "cboAutoNumber", .Location = New Point(120, 200), .Width = 160, .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "Name"}
    Friend WithEvents btnAutoNumber As New Button With {.Name = "btnAutoNumber", .Text = "...", .Location = New Point(286, 198), .Width = 26}
    Friend txtNumber As New TextBox With {.Name = "txtNumber", .Location = New Point(120, 228), .Width = 192}
    Friend rbOpen As New RadioButton With {.Name = "rbOpen", .Text = "Open the document", .Location = New Point(12, 256), .Width = 300}
    Friend chkAttach As New CheckBox With {.Name = "chkAttach", .Text = "Attach the document to the record's history", .Location = New Point(12, 280), .Width = 300}
    Friend chkBi As New CheckBox With {.Name = "chkBi", .Text = "Send Excel's values back to the record", .Location = New Point(12, 304), .Width = 300}
    Friend WithEvents btnEdit As New Button With {.Name = "btnEdit", .Text = "Edit...", .Location = New Point(12, 336), .Width = 60}
    Friend WithEvents btnAdvanced As New Button With {.Name = "btnAdvanced", .Text = "Advanced...", .Location = New Point(76, 336), .Width = 80}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(172, 336), .Width = 66}
    Friend btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(246, 336), .Width = 66, .DialogResult = DialogResult.Cancel}
    Private ReadOnly Table As ACTFunctions.TableType

    Public Sub New()
        Text = ThisAddon.Name
        ClientSize = New Size(324, 370)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        CancelButton = btnCancel
        Controls.AddRange(New Control() {lstTemplates, txtTemplate, cboAutoNumber, btnAutoNumber, txtNumber, rbOpen, chkAttach, chkBi, btnEdit, btnAdvanced, btnOK, btnCancel,
                          New Label With {.Text = "AutoNumber:", .Location = New Point(12, 203), .Width = 100},
                          New Label With {.Text = "Use number:", .Location = New Point(12, 231), .Width = 100}})
        Table = ACTFunctions.GetTableTypeFromView(ACTAPPL)
        Dim folder As New DirectoryInfo(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER))
        If folder.Exists Then
            For Each f In folder.GetFiles()
                Dim kind = Array.IndexOf(Plugin.EXTENSIONS, f.Extension.ToUpper())
                If kind > 0 AndAlso (kind = Table OrElse Table = ACTFunctions.TableType.Opportunity) Then lstTemplates.Items.Add(f.Name)
            Next
        End If
        If Table > 0 AndAlso Table < AppSettings.LAST_TEMPLATE.Length Then txtTemplate.Text = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LAST_TEMPLATE(Table))
        FillAutoNumbers(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LAST_AUTONUMBER))
        rbOpen.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ACTION_OPEN)
        chkAttach.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ACTION_ATTACH)
        chkBi.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ACTION_BIDIRECTIONAL)
    End Sub

    ''' <summary>" None", then the schemes of Autonumbers.ini; the one named is chosen.</summary>
    Private Sub FillAutoNumbers(ByVal selected As String)
        cboAutoNumber.Items.Clear()
        cboAutoNumber.Items.Add(" None")
        cboAutoNumber.SelectedIndex = 0
        Dim schemes = AutonumberManager.GetAutonumbers(Table)
        If schemes Is Nothing Then Return
        For Each an In schemes
            cboAutoNumber.Items.Add(an)
            If an.Name = selected Then cboAutoNumber.SelectedItem = an
        Next
    End Sub

    Private Sub lstTemplates_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTemplates.SelectedIndexChanged
        If lstTemplates.SelectedItem IsNot Nothing Then txtTemplate.Text = Path.Combine(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER), CStr(lstTemplates.SelectedItem))
    End Sub

    ''' <summary>Edits the chosen autonumber, or makes a new one when none is chosen.</summary>
    Private Sub btnAutoNumber_Click(sender As Object, e As EventArgs) Handles btnAutoNumber.Click
        Using frm As New frmAutoNumbersEdit(TryCast(cboAutoNumber.SelectedItem, Autonumber), Table)
            If frm.ShowDialog() = DialogResult.OK AndAlso frm.ReturnedValue IsNot Nothing Then FillAutoNumbers(frm.ReturnedValue.Name)
        End Using
    End Sub

    Private Sub btnAdvanced_Click(sender As Object, e As EventArgs) Handles btnAdvanced.Click
        Using frm As New frmAdvancedPreferences()
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>Opens a copy of the template in Excel for editing, with the field list for its add-in.</summary>
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If TemplateExists() Then OpenTemplateForEdition(Me, txtTemplate.Text)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If Generate() Then DialogResult = DialogResult.OK
    End Sub

    Private Function TemplateExists() As Boolean
        If txtTemplate.Text <> "" AndAlso File.Exists(txtTemplate.Text) Then Return True
        MessageBox.Show("Please select a template first!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return False
    End Function

    ''' <summary>
    ''' Keeps the choices, copies the template into the temporary folder (the copy is scanned, renamed
    ''' by the naming convention and opened) and starts the merge with a fresh data file: the chosen
    ''' autonumber's next number, or the number typed in its place.
    ''' </summary>
    Friend Function Generate() As Boolean
        If Not TemplateExists() Then Return False
        If Table > 0 AndAlso Table < AppSettings.LAST_TEMPLATE.Length Then ThisAddon.ApplicationSettings.SetSetting(AppSettings.LAST_TEMPLATE(Table), txtTemplate.Text, AppSettingsLocation)
        Dim an = TryCast(cboAutoNumber.SelectedItem, Autonumber)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.LAST_AUTONUMBER, If(an Is Nothing, "", an.Name), AppSettingsLocation)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.ACTION_OPEN, rbOpen.Checked, AppSettingsLocation)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.ACTION_ATTACH, chkAttach.Checked, AppSettingsLocation)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.ACTION_BIDIRECTIONAL, chkBi.Checked, AppSettingsLocation)
        Dim temp As String = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION)
        Dim copy = temp & "~" & Path.GetFileName(txtTemplate.Text)
        File.Copy(txtTemplate.Text, copy, True)
        File.Delete(temp & DATA_TEMP_FILENAME)
        Return OpenExcelToGenerateDocument(Me, copy, txtTemplate.Text, chkAttach.Checked, chkBi.Checked, txtNumber.Text = "", an, txtNumber.Text)
    End Function

End Class
