' Shows and saves the add-on's preferences: a data folder, default export and import notebooks,
' whether to delete activity notes, a list of file extensions, and note templates for each record
' type. Load makes sure an Evernote session exists, fills the controls from stored settings and
' the notebook list, and selects the stored default notebooks by matching Guid. OK cleans up the
' extension list, writes each value to the Database settings location, updates the shared
' DataFolder and default notebook values, and calls SaveTemplates. If login fails, Load sets a
' flag that the Activated handler reads to close the form.
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type
Imports Fenmelix.ACTExpo
Imports Windows = System.Windows

Public Class frmPreferences
    ''' <summary>
    ''' Load only sets this flag. The Activated handler, which runs after Load once the form is
    ''' shown, does the actual Close.
    ''' </summary>
    Dim bNotLogged As Boolean

    Private Sub frmPreferences_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        If bNotLogged Then Close()
    End Sub

    Private Sub frmPreferences_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Login is tried only when NoteStore has no value. The Return skips filling every control,
        ' so the form closes without ever being populated.
        If NoteStore Is Nothing Then
            If Not LoginEvernote() Then
                MessageBox.Show("You're not logged into your Evernote account. Operation cancelled.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                bNotLogged = True
                Return
            End If
        End If
        txtDataFolder.Text = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH)

        ' The same Notebook objects go into both combo boxes, so SelectedItem can later be set to
        ' an instance from colNotebooks. DisplayMember "Name" makes each entry show the notebook's
        ' Name.
        Dim colNotebooks As List(Of Notebook) = GetNotebooks()
        cboDefaultExportNoteNotebook.Items.AddRange(colNotebooks.ToArray)
        cboDefaultImportNoteNotebook.Items.AddRange(colNotebooks.ToArray)
        cboDefaultExportNoteNotebook.DisplayMember = "Name"
        cboDefaultImportNoteNotebook.DisplayMember = "Name"

        ' The stored default is a separate object from the listed notebooks, so it is matched by
        ' Guid. If no Guid matches, the combo box is left with no selection.
        If DefaultExportNoteNotebook IsNot Nothing Then
            For Each stack As Notebook In colNotebooks
                If stack.Guid = DefaultExportNoteNotebook.Guid Then
                    cboDefaultExportNoteNotebook.SelectedItem = stack
                    Exit For
                End If
            Next
        End If
        If DefaultImportNoteNotebook IsNot Nothing Then
            For Each stack As Notebook In colNotebooks
                If stack.Guid = DefaultImportNoteNotebook.Guid Then
                    cboDefaultImportNoteNotebook.SelectedItem = stack
                    Exit For
                End If
            Next
        End If
        ' The returned setting is assigned straight to Checked and relies on implicit conversion
        ' to Boolean.
        chkDeleteActivityNotes.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DELETE_ACTIVITY_NOTES)

        txtExtensions.Text = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EXTENSIONS_TONOTE)
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        ' Example: " txt, .PDF ,doc" has its spaces removed to "txt,.PDF,doc" and is stored as
        ' ".txt,.pdf,.doc". Input that is only whitespace is stored as an empty string.
        If txtExtensions.Text.Trim() <> String.Empty Then
            Dim collGoodExt As New List(Of String)
            ' The spaces are also removed from the text box itself, not only from the value being
            ' saved.
            txtExtensions.Text = txtExtensions.Text.Replace(" ", "")
            Dim arrExt() As String = txtExtensions.Text.Split(",")


            For Each ext As String In arrExt
                If ext.StartsWith(".") Then
                    collGoodExt.Add(ext.ToLower)
                Else
                    collGoodExt.Add("." & ext.ToLower)
                End If
            Next
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.EXTENSIONS_TONOTE, Join(collGoodExt.ToArray, ","), ACTExpo.ApplicationSettings.Location.Database)
        Else
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.EXTENSIONS_TONOTE, "", ACTExpo.ApplicationSettings.Location.Database)
        End If
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.DELETE_ACTIVITY_NOTES, chkDeleteActivityNotes.Checked, ACTExpo.ApplicationSettings.Location.Database)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.DATAPATH, txtDataFolder.Text, ACTExpo.ApplicationSettings.Location.Database)
        DataFolder = txtDataFolder.Text
        ' A combo box with no selection leaves that default unchanged, both in settings and in
        ' memory. Only the notebook's Guid is persisted.
        If cboDefaultExportNoteNotebook.SelectedItem IsNot Nothing Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.DEFAULT_EXPORTNOTE_NOTEBOOK, CType(cboDefaultExportNoteNotebook.SelectedItem, Notebook).Guid, ACTExpo.ApplicationSettings.Location.Database)
            DefaultExportNoteNotebook = cboDefaultExportNoteNotebook.SelectedItem
        End If
        If cboDefaultImportNoteNotebook.SelectedItem IsNot Nothing Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.DEFAULT_IMPORTNOTE_NOTEBOOK, CType(cboDefaultImportNoteNotebook.SelectedItem, Notebook).Guid, ACTExpo.ApplicationSettings.Location.Database)
            DefaultImportNoteNotebook = cboDefaultImportNoteNotebook.SelectedItem
        End If
        ' Edits made through EditTemplate change Templates right away, but they are written to
        ' storage only here.
        SaveTemplates()
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnBrowse_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowse.Click
        With FolderBrowser
            ' The dialog starts at the current folder only if that folder exists.
            If System.IO.Directory.Exists(txtDataFolder.Text) Then
                .SelectedPath = txtDataFolder.Text
            End If
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                txtDataFolder.Text = .SelectedPath
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the editor with the template's current title and content. Changes are copied back into
    ''' Templates only when the editor returns OK, and the editor is disposed either way.
    ''' </summary>
    Private Sub EditTemplate(ByVal tt As ACTFunctions.TableType)
        Dim Edit As New frmEditor(tt, Templates(tt).Title, Templates(tt).Content)
        If Edit.ShowDialog = Windows.Forms.DialogResult.OK Then
            Templates(tt).Title = Edit.txtTitle.Text
            Templates(tt).Content = Edit.txtContent.Text
        End If
        Edit.Dispose()
    End Sub

    Private Sub btnContactTemplate_Click(sender As System.Object, e As System.EventArgs) Handles btnContactTemplate.Click
        EditTemplate(ACTFunctions.TableType.Contact)
    End Sub

    Private Sub btnCompanyTemplate_Click(sender As System.Object, e As System.EventArgs) Handles btnCompanyTemplate.Click
        EditTemplate(ACTFunctions.TableType.Company)
    End Sub

    Private Sub btnGroupTemplate_Click(sender As System.Object, e As System.EventArgs) Handles btnGroupTemplate.Click
        EditTemplate(ACTFunctions.TableType.Group)
    End Sub

    Private Sub btnOppTemplate_Click(sender As System.Object, e As System.EventArgs) Handles btnOppTemplate.Click
        EditTemplate(ACTFunctions.TableType.Opportunity)
    End Sub

    Private Sub btnActivityTemplate_Click(sender As System.Object, e As System.EventArgs) Handles btnActivityTemplate.Click
        EditTemplate(ACTFunctions.TableType.Activity)
    End Sub

    ''' <summary>
    ''' Every key press is swallowed, so the user can't type a path. The data folder can change only
    ''' through the Browse dialog.
    ''' </summary>
    Private Sub txtDataFolder_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtDataFolder.KeyDown
        e.Handled = True
        e.SuppressKeyPress = True
    End Sub

End Class
