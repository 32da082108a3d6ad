' Binds two check boxes to the ENABLE and HIERLEVEL settings. The constructor loads each box from
' whichever location holds its setting, and OK writes both back to the current-user location
' before closing. Cancel closes the dialog through its DialogResult without saving.
Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's settings window (the command's menu item): shows the navigation bars or not, and
''' with the level of the record in its hierarchy or not. OK saves both for the current user.
''' </summary>
Public Class frmMain
    Inherits Form

    Friend WithEvents chkEnable As New CheckBox With {.Name = "chkEnable", .Text = "Show the navigation bar on company and group views", .Location = New Point(12, 12), .AutoSize = True}
    Friend WithEvents chkLevel As New CheckBox With {.Name = "chkLevel", .Text = "Show the level of the company or group", .Location = New Point(12, 38), .AutoSize = True}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(176, 72)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(258, 72), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = ThisAddon.Name
        ClientSize = New Size(345, 107)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange(New Control() {chkEnable, chkLevel, btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
        chkEnable.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ENABLE)
        chkLevel.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.HIERLEVEL)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' modCompanyListNavBar checks HIERLEVEL each time it creates its buttons, so a change to
        ' the level option shows only the next time the bar is built.
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.ENABLE, chkEnable.Checked, ApplicationSettings.Location.CurrentUser)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.HIERLEVEL, chkLevel.Checked, ApplicationSettings.Location.CurrentUser)
        ' Setting DialogResult closes the modal dialog and tells the caller that OK was pressed.
        DialogResult = DialogResult.OK
    End Sub
End Class
