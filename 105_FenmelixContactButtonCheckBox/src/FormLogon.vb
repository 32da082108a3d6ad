''' <summary>
''' The fallback logon window of LogonFM and FrmFields: asks for the database, the user and the
''' password, and logs ACTFM on with them. OK closes it only once the logon succeeded; ReturnedDB
''' and ReturnedPassword then hold what was used.
''' </summary>
Public Class FormLogon
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtDatabase As New TextBox With {.Name = "txtDatabase", .Dock = DockStyle.Top}
    Friend WithEvents txtUser As New TextBox With {.Name = "txtUser", .Dock = DockStyle.Top}
    Friend WithEvents txtPassword As New TextBox With {.Name = "txtPassword", .Dock = DockStyle.Top, .UseSystemPasswordChar = True}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Dock = DockStyle.Bottom}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}

    Public ReturnedDB As String
    Public ReturnedPassword As String

    Public Sub New(ByVal DBName As String, ByVal DBPath As String, ByVal User As String)
        Text = "Log on to " & If(DBName = "", "your database", DBName)
        txtDatabase.Text = DBPath
        txtUser.Text = User
        Controls.AddRange(New Control() {txtPassword, txtUser, txtDatabase, btnOK, btnCancel})
        Height = 180
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Try
            If ACTFM.IsLoggedOn Then ACTFM.LogOff()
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
