' Shows a per-user preferences dialog: on load it reads the Preferences subkey under the app's
' registry key into its controls, the browse buttons and editor change those controls, and OK
' validates and writes them back. Every handler opens the shared Key with CreateSubKey, which
' creates the subkey if it is absent, and closes it before returning. OK also copies both folder
' paths to the Excel settings key, and the caller learns the outcome from DialogResult.
Imports Microsoft.Win32

Public Class frmPreferences
	Inherits System.Windows.Forms.Form

	Public ReturnedLocation As String

	Private Sub FormLocation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Preferences")
		' The second GetValue argument is the first-run default used when the value is missing, so
		' a new user starts with My Documents and the app's Templates folder.
		txtDefaultDocumentLocation.Text = Key.GetValue("DefaultDocumentLocation", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
		txtDefaultTemplateFolder.Text = Key.GetValue("DefaultTemplateLocation", Plugin.cAppPath & "\Templates")
		txtNamingConvention.Text = Key.GetValue("NamingConvention", "[TemplateName]")
		txtReplace.Text = Key.GetValue("Replace")

		' AttachToTab is stored as the string "0" or "1"; a missing value counts as "0" and
		' selects rbHistory.
		If Key.GetValue("AttachToTab", "0") = "0" Then
			rbHistory.Checked = True
			rbDocument.Checked = False
		Else
			rbHistory.Checked = False
			rbDocument.Checked = True
		End If
		Key.Close()
	End Sub

	Private Sub btnBrowseDocument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseDocument.Click
		With FolderBrowser
			.Description = "Locate the folder which will serve as your Default Document Folder"
			' SelectedPath is preset only for an existing folder, so the browser opens there;
			' otherwise it keeps its previous selection.
			If System.IO.Directory.Exists(txtDefaultDocumentLocation.Text) Then
				.SelectedPath = txtDefaultDocumentLocation.Text
			End If

			If .ShowDialog = DialogResult.OK Then
				txtDefaultDocumentLocation.Text = .SelectedPath
			End If
		End With
	End Sub

	Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseTemplate.Click
		With FolderBrowser
			.Description = "Locate the folder which will serve as your Default Template Folder"
			If System.IO.Directory.Exists(txtDefaultTemplateFolder.Text) Then
				.SelectedPath = txtDefaultTemplateFolder.Text
			End If

			If .ShowDialog = DialogResult.OK Then
				txtDefaultTemplateFolder.Text = .SelectedPath
			End If
		End With
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Preferences")

		' The checks run in order, so a valid document folder is already written when the template
		' check fails and exits.
		If System.IO.Directory.Exists(txtDefaultDocumentLocation.Text) Then
			Key.SetValue("DefaultDocumentLocation", txtDefaultDocumentLocation.Text)
		Else
			MessageBox.Show("The Default Document folder does not exist!", Plugin.cAppName)
			txtDefaultDocumentLocation.Focus()
			Key.Close()
			Exit Sub
		End If

		If System.IO.Directory.Exists(txtDefaultTemplateFolder.Text) Then
			Key.SetValue("DefaultTemplateLocation", txtDefaultTemplateFolder.Text)
		Else
			MessageBox.Show("The Default Template folder does not exist!", Plugin.cAppName)
			txtDefaultTemplateFolder.Focus()
			Key.Close()
			Exit Sub
		End If

		Key.SetValue("NamingConvention", txtNamingConvention.Text)
		Key.SetValue("Replace", txtReplace.Text)

		If rbDocument.Checked Then
			Key.SetValue("AttachToTab", "1")
		Else
			Key.SetValue("AttachToTab", "0")
		End If

		Key.Close()
		'Excel
		Key = Registry.CurrentUser.CreateSubKey(cSettingsPathForExcel)
		Key.SetValue("DefaultDocumentLocation", txtDefaultDocumentLocation.Text)
		Key.SetValue("DefaultTemplateLocation", txtDefaultTemplateFolder.Text)
		Key.Close()

		DialogResult = DialogResult.OK
		Close()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		DialogResult = DialogResult.Cancel
		Close()
	End Sub

	Private Sub btnEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditor.Click
		Dim frmEd As New frmEditor
		' The editor starts from the current text, and only OK copies its result back.
		frmEd.rtbSyntax.Text = txtNamingConvention.Text
		If frmEd.ShowDialog = DialogResult.OK Then
			txtNamingConvention.Text = frmEd.rtbSyntax.Text
		End If
	End Sub

End Class
