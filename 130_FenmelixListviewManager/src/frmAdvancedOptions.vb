' Dialog for editing three advanced options. It loads each value with GetSettingFromAllLocations
' and, on OK, saves all three to the location given to the constructor. It then applies the
' move-up choice to the opportunity filter bar at once. Cancel saves nothing.
Imports Fenmelix.ACTExpo

Public Class frmAdvancedOptions
    Public _location As ApplicationSettings.Location

    Public Sub New(ByVal location As ApplicationSettings.Location)
        InitializeComponent()
        _location = location
    End Sub

    Private Sub frmAdvancedOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        chkRefreshOppview.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(REFRESH_OPPVIEW)
        ' The timer setting is stored as a string, so CDec converts it, e.g. "0" becomes 0.
        udTimer.Value = CDec(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(REFRESH_TIMER))
        chkMoveUpOpp.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(MOVEUP_OPPVIEW)
        ' Moving the title up is only offered when a filter arena control exists.
        chkMoveUpOpp.Enabled = FilterArenaControl IsNot Nothing
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ThisAddon.ApplicationSettings.SetSetting(REFRESH_OPPVIEW, chkRefreshOppview.Checked, _location)
        ThisAddon.ApplicationSettings.SetSetting(REFRESH_TIMER, CStr(udTimer.Value), _location)
        ThisAddon.ApplicationSettings.SetSetting(MOVEUP_OPPVIEW, chkMoveUpOpp.Checked, _location)

        ' Adds or removes the filter bar title straight away rather than waiting for a reload.
        If chkMoveUpOpp.Checked Then
            RemoveTitleFromOppFilterBar()
        Else
            AddTitleBackToOppFilterBar()
        End If
        ' Setting DialogResult closes the dialog when it is shown modally.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
