''' <summary>
''' About and registration dialog: the add-on's name and version, the user name that a registration
''' code is tied to, the trial days left when given, and a box for the code. OK writes the code into
''' the caller's registration object; Cancel leaves it unchanged.
''' </summary>
Public Class FormAboutReg
    Inherits Form

    Private ReadOnly m_reg As FenmelixRegistrationInfo

    Friend WithEvents lblAddonTitle As New Label With {.Name = "lblAddonTitle", .AutoSize = True}
    Friend WithEvents lblVersion As New Label With {.Name = "lblVersion", .AutoSize = True}
    Friend WithEvents lblTrial As New Label With {.Name = "lblTrial", .AutoSize = True}
    Friend WithEvents txtUsername As New TextBox With {.Name = "txtUsername", .ReadOnly = True, .Width = 260}
    Friend WithEvents txtCode As New TextBox With {.Name = "txtCode", .Width = 260}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal AddonTitle As String, ByVal AddonVersion As String, ByVal RegistrationInfo As FenmelixRegistrationInfo)
        m_reg = RegistrationInfo
        Text = "About " & AddonTitle
        lblAddonTitle.Text = AddonTitle
        lblVersion.Text = "Version: " & AddonVersion
        txtUsername.Text = RegistrationInfo.Username
        txtCode.Text = RegistrationInfo.RegCode
        lblTrial.Text = If(RegistrationInfo.Registered, "Registered", "Unregistered")
        Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
        panel.Controls.AddRange(New Control() {lblAddonTitle, lblVersion, lblTrial, New Label With {.Text = "User name"}, txtUsername, New Label With {.Text = "Registration code"}, txtCode, btnOK, btnCancel})
        Controls.Add(panel)
        CancelButton = btnCancel
    End Sub

    ''' <summary>DaysLeft: trial days left, negative once the trial is over.</summary>
    Public Sub New(ByVal AddonTitle As String, ByVal AddonVersion As String, ByVal RegistrationInfo As FenmelixRegistrationInfo, ByVal DaysLeft As Integer)
        Me.New(AddonTitle, AddonVersion, RegistrationInfo)
        If Not RegistrationInfo.Registered Then
            lblTrial.Text = If(DaysLeft < 0, "The trial period has expired.", "Trial version: " & DaysLeft & " day(s) left.")
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        m_reg.RegCode = txtCode.Text
        DialogResult = DialogResult.OK
    End Sub
End Class
