''' <summary>
''' Shows the team-level timer interval and counting mode in a dialog and saves both only when OK is
''' pressed.
''' </summary>
Public Class frmTimerOptions

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NumericUpDown1.Value = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.INTERVAL, ACTExpo.ApplicationSettings.Location.TEAM)

        ' Any result other than True selects the closest-minute option.
        If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.INTERVALSTARTED_COUNTED, ACTExpo.ApplicationSettings.Location.TEAM) = True Then
            rbStartedCounted.Checked = True
        Else
            rbClosestMinute.Checked = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.INTERVAL, NumericUpDown1.Value, ACTExpo.ApplicationSettings.Location.TEAM)
        ' Only the started-counted flag is stored; False means closest minute.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.INTERVALSTARTED_COUNTED, rbStartedCounted.Checked, ACTExpo.ApplicationSettings.Location.TEAM)

        ' Closes a dialog shown with ShowDialog, reporting OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Nothing is written, so stored settings stay unchanged.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
