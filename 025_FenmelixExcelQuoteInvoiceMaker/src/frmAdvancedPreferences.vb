' Edits advanced add-on preferences in a dialog. The Load handler copies stored values from
' ThisAddon.ApplicationSettings into the controls, and OK checks them and writes them back to
' AppSettingsLocation. The bLoading flag stays True during Load, so setting the radio buttons does
' not play the preview sound in rbSound_CheckedChanged. The icon label and text-visibility choices
' go to an IconSettings.ini file instead of the application settings. Cancel sets DialogResult
' without saving anything.
Imports System.IO
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Files
Imports Windows = System.Windows

Public Class frmAdvancedPreferences

    Dim bLoading As Boolean

    Private Sub frmAdvancedPreferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bLoading = True

        Me.txtCloseTimerDelay.Text = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CLOSETIMER_DELAY)
        Me.chkDoNotForce.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CLOSE_DONOTFORCE)
        Me.txtTempFolder.Text = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION)
        Me.chkAlwaysDisplayCountryCodes.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SHOW_COUNTRYCODE)

        ' The two radio buttons are set as an explicit pair, so exactly one is checked whatever
        ' the stored value.
        If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SHOW_ATTACH_CONFIRMATION) Then
            Me.rbShowConfirmation.Checked = True
            Me.rbSound.Checked = False
        Else
            Me.rbShowConfirmation.Checked = False
            Me.rbSound.Checked = True
        End If

        Me.txtIcon.Text = OppTabCommandText
        Me.chkIconWithoutText.Checked = OppTabShowIconWithoutText

        bLoading = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Only values strictly between 3000 and 20001 are saved, for example 3001 to 20000.
        ' "3000", non-numeric text or an empty box leaves the stored delay unchanged, with no
        ' message.
        If IsNumeric(txtCloseTimerDelay.Text) AndAlso CDbl(txtCloseTimerDelay.Text) > 3000 AndAlso CDbl(txtCloseTimerDelay.Text) < 20001 Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.CLOSETIMER_DELAY, txtCloseTimerDelay.Text, AppSettingsLocation)
        End If

        ThisAddon.ApplicationSettings.SetSetting(AppSettings.CLOSE_DONOTFORCE, chkDoNotForce.Checked, AppSettingsLocation)

        ' A non-empty folder always gets a trailing backslash before saving. Clearing the box
        ' deletes the setting rather than storing an empty path.
        If txtTempFolder.Text <> String.Empty Then
            If Microsoft.VisualBasic.Right(txtTempFolder.Text, 1) <> "\" Then
                txtTempFolder.Text &= "\"
            End If
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.TEMP_FOLDER_LOCATION, txtTempFolder.Text, AppSettingsLocation)
        Else
            ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.TEMP_FOLDER_LOCATION, AppSettingsLocation)
        End If

        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SHOW_ATTACH_CONFIRMATION, rbShowConfirmation.Checked, AppSettingsLocation)

        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SHOW_COUNTRYCODE, chkAlwaysDisplayCountryCodes.Checked, AppSettingsLocation)

        ' An empty label falls back to this default, so the comparison below and the ini file
        ' never see an empty text.
        If Me.txtIcon.Text = String.Empty Then Me.txtIcon.Text = "Create Quote or Invoice"

        ' The ini file is written, and icons and menus are reinitialized, only when the text or
        ' the without-text choice differs from the current values.
        If Me.txtIcon.Text <> OppTabCommandText OrElse Me.chkIconWithoutText.Checked <> OppTabShowIconWithoutText Then
            ' The ini object is created on first use, in the folder stored under TEMPLATE_FOLDER.
            If OppTabIconSettings Is Nothing Then OppTabIconSettings = New OldIniFile(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER) & "\IconSettings.ini")
            If OppTabIconSettings IsNot Nothing Then
                OppTabIconSettings.SetKeyValue("Command", "Text", Me.txtIcon.Text)
                If chkIconWithoutText.Checked Then
                    ' ShowText is inverted from the checkbox: checked, meaning icon only, stores
                    ' "0".
                    OppTabIconSettings.SetKeyValue("Command", "ShowText", "0")
                Else
                    OppTabIconSettings.SetKeyValue("Command", "ShowText", "1")
                End If
                InitializeIconsAndRightClickMenus()
            End If
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If txtTempFolder.Text <> "" Then dlgFolder.SelectedPath = txtTempFolder.Text Else dlgFolder.SelectedPath = System.IO.Path.GetTempPath()
        ' The backslash is appended here to match the form kept by btnOK_Click.
        If dlgFolder.ShowDialog() = Windows.Forms.DialogResult.OK Then txtTempFolder.Text = dlgFolder.SelectedPath & "\"
    End Sub

    Private Sub rbSound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSound.CheckedChanged
        If Not bLoading Then
            If rbSound.Checked Then
                ' The resource name is the assembly's simple name, the part of FullName before the
                ' first comma, followed by ".radar.wav".
                Sounds.PlaySound(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(",")(0) & ".radar.wav"))
            End If
        End If
    End Sub

End Class
