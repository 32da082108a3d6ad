''' <summary>
''' Registration dialog: the user types the registration code, which OK hands to the registration
''' info of the current user (FormTrial then checks and records it).
''' </summary>
Friend Class FormAboutReg
    Inherits Form

    Private ReadOnly txtCode As New TextBox With {.Name = "txtCode", .Location = New Point(12, 34), .Width = 260}

    Public Sub New()
        Text = Plugin.ThisAddon.Name & " - Registration"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(284, 100)
        Controls.Add(New Label With {.Text = "Registration code:", .Location = New Point(12, 12), .AutoSize = True})
        Controls.Add(txtCode)
        Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(116, 66), .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(197, 66), .DialogResult = DialogResult.Cancel}
        AddHandler btnOK.Click, Sub()
                                    Plugin.ThisAddon.RegistrationInfo.Username = Plugin.ACTAPPL.ActFramework.CurrentUser.UserLogOn
                                    Plugin.ThisAddon.RegistrationInfo.RegCode = txtCode.Text.Trim()
                                End Sub
        Controls.AddRange({btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
    End Sub
End Class
