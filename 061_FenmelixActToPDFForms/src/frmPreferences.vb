' Loads the default template and document folders, a force-currency flag and a pipe-separated list
' of frequent PDF documents from the add-in's application settings into a dialog, then writes them
' back when OK is pressed. btnOK_Click validates both folders, picks either the all-users or the
' current-user location into newAppSettingsLocation, saves every value there, copies the choice to
' Plugin.AppSettingsLocation and records it as a flag under the current user. The window size is
' restored in the constructor and saved in FormClosing, both per current user. The frequents list
' is edited by the add, delete and move handlers and turned back into one string by GetFrequents.
Imports Fenmelix.ActToPDFForms.Constants
Imports Fenmelix.ActToPDFForms.Exception
Imports Act.Framework
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ActException

Public Class frmPreferences

    ''' <summary>
    ''' Set only inside btnOK_Click; it decides which location every saved value goes to and is what
    ''' Plugin.AppSettingsLocation receives.
    ''' </summary>
    Private newAppSettingsLocation As ApplicationSettings.Location

    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.Width = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.PREF_WINDOW_WIDTH, ApplicationSettings.Location.CurrentUser))
        Me.Height = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.PREF_WINDOW_HEIGHT, ApplicationSettings.Location.CurrentUser))

    End Sub

    Private Sub frmPreferences_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.sfDefaultTemplateFolder.Text = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DEFAULTFORM_FOLDER)
        Me.sfDefaultDocumentFolder.Text = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DOCUMENT_FOLDER)
        Me.sfDefaultTemplateFolder.Description = "Locate the folder which will serve as your Default Template Folder"
        Me.sfDefaultDocumentFolder.Description = "Locate the folder which will serve as your Default Document Folder"
        Me.chkAllUsers.Checked = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.SETTINGS_ALLUSERS, ApplicationSettings.Location.CurrentUser)
        Me.chkForceCurrency.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.FORCE_CURRENCY)

        Dim frequentDocuments As String = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.FREQUENT_DOCUMENTS)
        ' Splitting an empty string would yield one empty item, so an empty setting leaves the
        ' list empty; "a.pdf|b.pdf" becomes two items.
        If frequentDocuments <> String.Empty Then
            Me.lstFrequents.Items.AddRange(frequentDocuments.Split("|"c))
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The document folder is checked before the template folder; on the first missing one its
        ' field gets focus and DialogResult stays unset, so the dialog remains open and nothing is
        ' saved.
        If Not IO.Directory.Exists(Me.sfDefaultDocumentFolder.Text) Then
            MessageBox.Show("The Default Document folder does not exist!", Plugin.ThisAddon.Name)
            Me.sfDefaultDocumentFolder.Focus()
            Return
        End If

        If Not IO.Directory.Exists(Me.sfDefaultTemplateFolder.Text) Then
            MessageBox.Show("The Default Form folder does not exist!", Plugin.ThisAddon.Name)
            Me.sfDefaultTemplateFolder.Focus()
            Return
        End If

        If Me.chkAllUsers.Checked Then
            'delete registry setting in CurrentUser
            Me.newAppSettingsLocation = ApplicationSettings.Location.AllUsers
            ' The folder is written to All Users first, so the current user keeps its values when
            ' All Users can't be written. If the current-user value cannot be removed, everything
            ' is saved for the current user instead.
            If Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DOCUMENT_FOLDER, Me.sfDefaultDocumentFolder.Text, ApplicationSettings.Location.AllUsers) Then
                ' The failed All Users write is reported by the save below.
            ElseIf Not Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.DOCUMENT_FOLDER, ApplicationSettings.Location.CurrentUser) Then
                ApplicationSettings.ShowUnableToAccessErrorMessage(ApplicationSettings.Location.CurrentUser, Plugin.ThisAddon, "Can't change the preferences from Current User to All Users.")
                Me.newAppSettingsLocation = ApplicationSettings.Location.CurrentUser
            Else
                'delete registry setting in current user - Can't use SetSetting cause settings are gathered by GetSettingFromAllSettings
                Me.newAppSettingsLocation = ApplicationSettings.Location.AllUsers
                ' These deletes are not checked; only the document-folder delete above decides
                ' whether the save falls back to the current user.
                Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.DEFAULTFORM_FOLDER, ApplicationSettings.Location.CurrentUser)
                Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.FORCE_CURRENCY, ApplicationSettings.Location.CurrentUser)
                Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.FREQUENT_DOCUMENTS, ApplicationSettings.Location.CurrentUser)
            End If
        Else
            ' With the option unchecked, values go to the current user and any all-users values
            ' are left as they are.
            Me.newAppSettingsLocation = ApplicationSettings.Location.CurrentUser
        End If

        'Save the selection and close the Dialog
        If Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DOCUMENT_FOLDER, Me.sfDefaultDocumentFolder.Text, Me.newAppSettingsLocation) Then
            If Me.newAppSettingsLocation = ApplicationSettings.Location.AllUsers Then
                ApplicationSettings.ShowUnableToAccessErrorMessage(Me.newAppSettingsLocation, Plugin.ThisAddon, "You may also try to uncheck the '" + chkAllUsers.Text + "' option.")
            Else
                ApplicationSettings.ShowUnableToAccessErrorMessage(Me.newAppSettingsLocation, Plugin.ThisAddon)
            End If

            Return
        End If
        ' The remaining writes are not checked, so a failure here still lets the dialog close with
        ' OK.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DEFAULTFORM_FOLDER, Me.sfDefaultTemplateFolder.Text, Me.newAppSettingsLocation)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.FORCE_CURRENCY, Me.chkForceCurrency.Checked, Me.newAppSettingsLocation)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.FREQUENT_DOCUMENTS, Me.GetFrequents(), Me.newAppSettingsLocation)

        Plugin.AppSettingsLocation = Me.newAppSettingsLocation
        'Dans tous les cas enregistrer où sont enregistre les paramètres
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.SETTINGS_ALLUSERS, Me.newAppSettingsLocation = ApplicationSettings.Location.AllUsers, ApplicationSettings.Location.CurrentUser)

        ' Setting DialogResult closes the modal dialog and returns OK to its caller.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnAddFrequent_Click(sender As Object, e As EventArgs) Handles btnAddFrequent.Click
        ' Only existing PDF files can be picked, starting in the stored default form folder rather
        ' than the path currently typed in the dialog.
        Me.OpenFileDialog1.CheckFileExists = True
        Me.OpenFileDialog1.Filter = "PDF File|*.PDF"
        Me.OpenFileDialog1.InitialDirectory = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DEFAULTFORM_FOLDER)
        If Me.OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            If Not Me.ListContain(Me.OpenFileDialog1.FileName) Then
                Me.lstFrequents.Items.Add(Me.OpenFileDialog1.FileName)
                Me.lstFrequents.SelectedIndex = Me.lstFrequents.Items.Count - 1
            Else
                MessageBox.Show("This document is already in the list!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Linear scan of the list, used by btnAddFrequent_Click so one path is never added twice.
    ''' </summary>
    Private Function ListContain(ByVal fileName As String) As Boolean
        For Each item As String In Me.lstFrequents.Items
            If item = fileName Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub btnDeleteFrequent_Click(sender As Object, e As EventArgs) Handles btnDeleteFrequent.Click
        ' With nothing selected the click does nothing.
        If Not Me.lstFrequents.SelectedItem Is Nothing Then
            Me.lstFrequents.Items.Remove(Me.lstFrequents.SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' This runs on every close, OK or Cancel, so the window size is saved even when the
    ''' preferences are cancelled.
    ''' </summary>
    Private Sub frmPreferences_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.PREF_WINDOW_WIDTH, CStr(Me.Width), ApplicationSettings.Location.CurrentUser)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.PREF_WINDOW_HEIGHT, CStr(Me.Height), ApplicationSettings.Location.CurrentUser)
    End Sub

    ''' <summary>
    ''' Mirrors the split done on load: items A, B and C become "A|B|C", and an empty list becomes
    ''' an empty string, which the load skips.
    ''' </summary>
    Private Function GetFrequents() As String
        Dim frequents As New List(Of String)
        For Each item As String In Me.lstFrequents.Items
            frequents.Add(item)
        Next
        Return Join(frequents.ToArray(), "|")
    End Function

    Private Sub mnuMoveUp_Click(sender As Object, e As EventArgs) Handles mnuMoveUp.Click
        ' The index is kept before the list changes, because Insert and RemoveAt move the
        ' selection and the moved item must be reselected at sel - 1.
        Dim sel As Integer = Me.lstFrequents.SelectedIndex

        ' The first item cannot move up, and nothing happens without a selection.
        If Me.lstFrequents.SelectedItem Is Nothing OrElse Me.lstFrequents.SelectedIndex <= 0 Then
            Return
        End If

        Me.lstFrequents.SuspendLayout()
        ' A copy of the item is inserted one slot earlier and the old entry is removed, so with
        ' three items and index 2 selected the item ends at index 1.
        Me.lstFrequents.Items.Insert(Me.lstFrequents.SelectedIndex - 1, Me.lstFrequents.SelectedItem)
        Me.lstFrequents.Items.RemoveAt(Me.lstFrequents.SelectedIndex)
        Me.lstFrequents.SelectedIndex = sel - 1
        Me.lstFrequents.ResumeLayout()

    End Sub

    Private Sub mnuMoveDown_Click(sender As Object, e As EventArgs) Handles mnuMoveDown.Click
        Dim sel As Integer = Me.lstFrequents.SelectedIndex

        ' The last item cannot move down, and nothing happens without a selection.
        If Me.lstFrequents.SelectedItem Is Nothing OrElse Me.lstFrequents.SelectedIndex >= (Me.lstFrequents.Items.Count - 1) Then
            Return
        End If

        Me.lstFrequents.SuspendLayout()
        ' The copy goes in at index + 2 so it lands after the next item: with A, B, C and A
        ' selected, the list becomes A, B, A, C, removing index 0 gives B, A, C, and index 1 is
        ' selected.
        Me.lstFrequents.Items.Insert(Me.lstFrequents.SelectedIndex + 2, Me.lstFrequents.SelectedItem)
        Me.lstFrequents.Items.RemoveAt(Me.lstFrequents.SelectedIndex)
        Me.lstFrequents.SelectedIndex = sel + 1
        Me.lstFrequents.ResumeLayout()
    End Sub

End Class
