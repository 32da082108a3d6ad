' Shows seven memory and size limits kept in the add-on's file-stored application settings and
' lets the user edit them. The form's load handler copies each setting into its control, the OK
' handler writes every control back under the same keys, and Cancel closes without writing. The
' settings object reached through Plugin.ThisAddon is the state the form shares with the rest of
' the add-on.
Imports Fenmelix.ACTExpo

Public Class frmMemoryManagementOptions

    ''' <summary>
    ''' Each control is read from the same setting key that btnOK_Click later writes, so the
    ''' control-to-key pairing must match in both handlers, or a saved value would land under
    ''' another setting.
    ''' </summary>
    Private Sub frmPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Memory options
        upMaxMessageSize.Value = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_MESS_SIZE, ApplicationSettings.Location.File)
        upMaxPoolSize.Value = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_POOL_SIZE, ApplicationSettings.Location.File)
        upBytesPerRead.Value = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_BYTESPERREAD, ApplicationSettings.Location.File)
        upMaxArrayLength.Value = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_ARRAY_LENGTH, ApplicationSettings.Location.File)
        upMaxDepth.Value = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_DEPTH, ApplicationSettings.Location.File)
        upNameTableCharCount.Value = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_NAMETABLECHAR_COUNT, ApplicationSettings.Location.File)
        upStringContentLength.Value = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.MAX_STRINGCONTENT_LENGTH, ApplicationSettings.Location.File)
    End Sub

    ''' <summary>
    ''' All seven values are saved before DialogResult is set, because setting DialogResult closes a
    ''' form shown modally.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        'Memory options
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.MAX_MESS_SIZE, upMaxMessageSize.Value, ApplicationSettings.Location.File)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.MAX_POOL_SIZE, upMaxPoolSize.Value, ApplicationSettings.Location.File)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.MAX_BYTESPERREAD, upBytesPerRead.Value, ApplicationSettings.Location.File)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.MAX_ARRAY_LENGTH, upMaxArrayLength.Value, ApplicationSettings.Location.File)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.MAX_DEPTH, upMaxDepth.Value, ApplicationSettings.Location.File)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.MAX_NAMETABLECHAR_COUNT, upNameTableCharCount.Value, ApplicationSettings.Location.File)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.MAX_STRINGCONTENT_LENGTH, upStringContentLength.Value, ApplicationSettings.Location.File)

        MyBase.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Only DialogResult is set, so any edits in the controls are dropped and no setting is
    ''' written.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        MyBase.DialogResult = DialogResult.Cancel
    End Sub
End Class
