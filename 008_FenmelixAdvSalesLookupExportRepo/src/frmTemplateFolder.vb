' Lets the user pick a template folder in a folder browser, putting the chosen path into the
' default-folder text box.
Imports System
Imports System.IO
Imports System.Windows.Forms

Public Class frmTemplateFolder

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        With FolderBrowser
            .Description = "Select your template folder"
            ' A typed path that does not exist is not used as the dialog's starting folder.
            If Directory.Exists(txtDefaultFolder.Text) Then
                .SelectedPath = txtDefaultFolder.Text
            End If
            ' Cancelling leaves the text box unchanged.
            If (.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                txtDefaultFolder.Text = .SelectedPath
            End If
        End With

    End Sub

End Class
