''' <summary>
''' The registration window the trial window opens: the user's name in the host, and the registration
''' code typed; OK hands both to the add-on's registration, which checks them.
''' </summary>
Friend Class FormAboutReg
    Inherits Form

    Private ReadOnly txtCode As New TextBox With {.Name = "txtCode", .Location = New Point(12, 56), .Width = 300}

    Public Sub New()
        Text = "Register " & Plugin.ThisAddon.Name
        ClientSize = New Size(330, 130)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Dim user = Plugin.ACTAPPL.ActFramework.CurrentUser.UserLogOn
        Controls.Add(New Label With {.Text = "Your ACT! username is: " & user, .Location = New Point(12, 12), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Enter your registration code:", .Location = New Point(12, 36), .AutoSize = True})
        Controls.Add(txtCode)
        Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(156, 92), .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(237, 92), .DialogResult = DialogResult.Cancel}
        AddHandler btnOK.Click, Sub()
                                    Plugin.ThisAddon.RegistrationInfo.Username = user
                                    Plugin.ThisAddon.RegistrationInfo.RegCode = txtCode.Text
                                End Sub
        Controls.AddRange({btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
    End Sub
End Class
