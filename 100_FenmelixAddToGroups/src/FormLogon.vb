''' <summary>
''' Asks for the database and the password of the current user when the stored ones fail to log on
''' (Module1.LogonFM); ReturnedDB and ReturnedPassword hold the answer after OK.
''' </summary>
Public Class FormLogon
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtDatabase As New TextBox With {.Name = "txtDatabase", .Location = New Point(96, 40), .Width = 200}
    Friend WithEvents btnBrowse As New Button With {.Name = "btnBrowse", .Text = "...", .Location = New Point(300, 39), .Width = 28}
    ''' <summary>
    ''' Read-only, so the user name stays as passed in and only the database and password can
    ''' change.
    ''' </summary>
    Friend WithEvents txtUser As New TextBox With {.Name = "txtUser", .Location = New Point(96, 68), .Width = 232, .ReadOnly = True}
    Friend WithEvents txtPassword As New TextBox With {.Name = "txtPassword", .Location = New Point(96, 96), .Width = 232, .UseSystemPasswordChar = True}
    ''' <summary>
    ''' OK and Cancel close the dialog through their DialogResult, and the caller tests that result
    ''' before it reads ReturnedDB and ReturnedPassword.
    ''' </summary>
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(172, 132), .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(254, 132), .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal DatabaseName As String, ByVal DatabasePath As String, ByVal UserName As String)
        Text = cAppName & " - Log on"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(344, 170)
        Controls.Add(New Label With {.Text = "Log on to the database " & DatabaseName & ":", .Location = New Point(12, 12), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Database:", .Location = New Point(12, 43), .AutoSize = True})
        Controls.Add(New Label With {.Text = "User:", .Location = New Point(12, 71), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Password:", .Location = New Point(12, 99), .AutoSize = True})
        Controls.AddRange(New Control() {txtDatabase, btnBrowse, txtUser, txtPassword, btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
        ' Filled with the stored path, so pressing OK without editing returns that same path in
        ' ReturnedDB.
        txtDatabase.Text = DatabasePath
        txtUser.Text = UserName
    End Sub

    Public ReadOnly Property ReturnedDB As String
        Get
            ' Returns the box's current text, whether it was typed or picked with Browse.
            Return txtDatabase.Text
        End Get
    End Property

    Public ReadOnly Property ReturnedPassword As String
        Get
            Return txtPassword.Text
        End Get
    End Property

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        ' The file dialog opens on the path now in the box and shows only .pad files; Using
        ' disposes it once it closes.
        Using dlg As New OpenFileDialog With {.Filter = "Database (*.pad)|*.pad", .FileName = txtDatabase.Text}
            ' If the dialog is cancelled, the box keeps its previous text.
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtDatabase.Text = dlg.FileName
        End Using
    End Sub
End Class
