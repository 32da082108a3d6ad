''' <summary>
''' Edits a single USEOLE option with a checkbox. On load it reads the value through
''' GetSettingFromAllLocations, OK saves the checkbox state to the database location, and setting
''' DialogResult closes the modal form. Cancel closes it without saving.
''' </summary>
Public Class frmSettings

  Private Sub frmSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    chkUseOle.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.USEOLE)
  End Sub

  Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
    Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.USEOLE, chkUseOle.Checked, ACTExpo.ApplicationSettings.Location.Database)
    Me.DialogResult = Windows.Forms.DialogResult.OK
  End Sub

  Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub

End Class
