' Dialog for choosing the monitor or classic update method, preselected from the saved setting and
' returned through UpdateThroughMonitor.
Imports Fenmelix.ACTExpo

Public Class frmTroubleshooting
    ''' <summary>
    ''' Stays False unless OK is clicked, so read it only after an OK result.
    ''' </summary>
    Friend UpdateThroughMonitor As Boolean

    Private Sub frmTroubleshooting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.UPDATEMETHOD_ISMONITOR) Then
            rbMonitor.Checked = True
            rbClassic.Checked = False
        Else
            rbMonitor.Checked = False
            rbClassic.Checked = True
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        UpdateThroughMonitor = rbMonitor.Checked
        ' Assigning DialogResult closes the form when it is shown with ShowDialog.
        DialogResult = DialogResult.OK

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel

    End Sub
End Class
