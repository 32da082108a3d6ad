''' <summary>
''' A user name and password that opens a private form: a
''' new one, or the one edited; refused when a field is empty or the user name is taken.
''' </summary>
Public Class frmAddEditCredential
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only when OK passes both checks, so it stays Nothing after Cancel; it is always a new
    ''' object, never the credential passed in.
    ''' </summary>
    Friend ReturnedCredential As AutoForms.Credential
    Friend WithEvents txtUsername As New TextBox With {.Name = "txtUsername", .Location = New Point(100, 12), .Size = New Size(200, 20)}
    Friend WithEvents txtPassword As New TextBox With {.Name = "txtPassword", .Location = New Point(100, 40), .Size = New Size(200, 20)}
    Friend WithEvents chkActive As New CheckBox With {.Name = "chkActive", .Text = "Active", .Location = New Point(100, 66), .AutoSize = True, .Checked = True}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(144, 94), .Size = New Size(75, 25)}
    ''' <summary>
    ''' Its DialogResult closes the dialog with Cancel without any handler, leaving
    ''' ReturnedCredential as Nothing.
    ''' </summary>
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(225, 94), .Size = New Size(75, 25), .DialogResult = DialogResult.Cancel}
    Private ReadOnly _credential As AutoForms.Credential
    Private ReadOnly _others As List(Of AutoForms.Credential)

    Public Sub New(ByVal credential As AutoForms.Credential, ByVal existing As List(Of AutoForms.Credential))
        _credential = credential
        ' The edited credential is removed by reference, so keeping its own user name does not
        ' count as a duplicate; a missing list counts as empty, and when adding, only Nothing
        ' entries are dropped.
        _others = If(existing, New List(Of AutoForms.Credential)).Where(Function(c) c IsNot credential).ToList()
        Text = If(credential Is Nothing, "Add Credential", "Edit Credential")
        Controls.Add(New Label With {.Text = "User name:", .Location = New Point(12, 15), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Password:", .Location = New Point(12, 43), .AutoSize = True})
        Controls.AddRange({txtUsername, txtPassword, chkActive, btnOK, btnCancel})
        If credential IsNot Nothing Then
            txtUsername.Text = credential.Username : txtPassword.Text = credential.Password : chkActive.Checked = credential.isActive
        End If
        AcceptButton = btnOK : CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog : MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(312, 130)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' The user name is trimmed before the check but the password is not, so a password of
        ' spaces is accepted.
        If txtUsername.Text.Trim = String.Empty OrElse txtPassword.Text = String.Empty Then
            MessageBox.Show("You need to enter a user name and a password!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' The comparison is ordinal and ignores case, so "Admin" is refused when "admin " is
        ' already taken.
        If _others.Any(Function(c) String.Equals(c.Username, txtUsername.Text.Trim, StringComparison.OrdinalIgnoreCase)) Then
            MessageBox.Show("This user name is already used. Please choose another one.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ReturnedCredential = New AutoForms.Credential With {.Username = txtUsername.Text.Trim, .Password = txtPassword.Text, .isActive = chkActive.Checked}
        If _credential IsNot Nothing Then
            ' When editing, the keys of the original are copied so the new object replaces it
            ' rather than adding another.
            ReturnedCredential.ID = _credential.ID : ReturnedCredential.FormID = _credential.FormID : ReturnedCredential.FormSeriesID = _credential.FormSeriesID
        End If
        ' Setting DialogResult closes the modal dialog with OK.
        DialogResult = DialogResult.OK
    End Sub
End Class
