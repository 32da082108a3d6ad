''' <summary>
''' Logon dialog: asks for the database file, the user name and the password, and logs ACTFM on
''' with them. OK closes it only once the logon succeeded; ReturnedDB and ReturnedPassword then hold
''' what was typed.
''' </summary>
Public Class FormLogon
    Inherits Form

    Public ReturnedDB As String
    Public ReturnedPassword As String

    Friend WithEvents txtDatabase As New TextBox With {.Name = "txtDatabase", .Width = 260}
    Friend WithEvents txtUser As New TextBox With {.Name = "txtUser", .Width = 260}
    Friend WithEvents txtPassword As New TextBox With {.Name = "txtPassword", .Width = 260, .UseSystemPasswordChar = True}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal DatabaseName As String, ByVal DatabasePath As String, ByVal UserName As String)
        Text = "Logon " & DatabaseName
        txtDatabase.Text = DatabasePath
        txtUser.Text = UserName
        Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
        panel.Controls.AddRange(New Control() {New Label With {.Text = "Database"}, txtDatabase, New Label With {.Text = "User name"}, txtUser, New Label With {.Text = "Password"}, txtPassword, btnOK, btnCancel})
        Controls.Add(panel)
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Try
            ACTFM.LogOn(txtDatabase.Text, txtUser.Text, txtPassword.Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message, cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        ReturnedDB = txtDatabase.Text
        ReturnedPassword = txtPassword.Text
        DialogResult = DialogResult.OK
    End Sub
End Class
