''' <summary>
''' The add-on's data folder (where its settings file is kept): ReturnedLocation holds the folder
''' chosen when closed with OK, which needs an existing folder.
''' </summary>
Public Class frmPreferences
    Inherits Form

    ''' <summary>
    ''' Stays Nothing unless OK passes the existence check, so a caller that reads it after Cancel
    ''' gets Nothing.
    ''' </summary>
    Public ReturnedLocation As String
    Friend WithEvents txtDataFolder As New TextBox With {.Location = New Point(12, 12), .Width = 300}
    Friend WithEvents btnBrowse As New Button With {.Text = "...", .Location = New Point(318, 10), .Width = 30}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(192, 44)}
    ''' <summary>
    ''' Cancel closes the dialog through its DialogResult alone. OK has none set, so the form stays
    ''' open until btnOK_Click sets the result itself.
    ''' </summary>
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Location = New Point(273, 44), .DialogResult = DialogResult.Cancel}

    Public Sub New(currentLocation As String)
        Text = "Preferences"
        ClientSize = New Size(360, 80)
        Controls.AddRange({txtDataFolder, btnBrowse, btnOK, btnCancel})
        CancelButton = btnCancel
        txtDataFolder.Text = currentLocation
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using dialog As New FolderBrowserDialog With {.SelectedPath = txtDataFolder.Text}
            ' A cancelled browse leaves the box as it was.
            If dialog.ShowDialog() = DialogResult.OK Then txtDataFolder.Text = dialog.SelectedPath
        End Using
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Typed paths are checked as well as browsed ones. An empty box fails Directory.Exists, so
        ' OK never returns an empty location.
        If Not IO.Directory.Exists(txtDataFolder.Text) Then
            MessageBox.Show("The Data folder does not exist!", Text)
            Return
        End If
        ReturnedLocation = txtDataFolder.Text
        DialogResult = DialogResult.OK
    End Sub
End Class
