''' <summary>
''' Dialog that returns a file path in ReturnedLocation and saves the tracing, timer and delay
''' preferences to either the all-users or the per-user (Registry) location.
''' </summary>
Public Class FormBrowseForFile
    Inherits System.Windows.Forms.Form
    ' To be set by caller when this form is shown
    Private m_sFormTitle As String          ' what the title of the form should be set to
    Private m_icFormIcon As Icon            ' what Icon to set to the form
    Private m_sGroupBoxText As String       ' what text to put in the group box
    Private m_sOriginalLocation As String   ' the original location (to put in the textbox)
    Private m_sFilter As String             ' to be used as the FileDialog filter

    ' Read by the form that called this one. It should be set to the Location,
    ' probably modified by the user (if cancel is pressed then the new value should never be used)
    Public ReturnedLocation As String


    Private sFileInfo As IO.FileInfo    ' used as a helper
    Private bLoading As Boolean         ' to prevent an event from occurring while loading

    Private newAppSettingsLocation As ACTExpo.ApplicationSettings.Location

    ' Default constructor
    Public Sub New()
        MyBase.New()
        ' Call required method for Windows form designer
        InitializeComponent()
    End Sub

    ' Overloaded constructor for setting up data
    Public Sub New(FormTitle As String, FormIcon As Icon, GroupboxText As String, _
                       OriginalLocation As String, FileFilter As String)
        MyBase.New()
        ' Call required method for Windows form designer
        InitializeComponent()
        ' Setup our member variables
        m_sFormTitle = FormTitle
        m_icFormIcon = FormIcon
        m_sGroupBoxText = GroupboxText
        m_sOriginalLocation = OriginalLocation
        m_sFilter = FileFilter
    End Sub

    Private Sub FormLocation_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' This suppresses the tracing message while the stored value sets chkTracingOn.
        bLoading = True

        chkAllUsers.Checked = (Plugin.AppSettingsLocation = ACTExpo.ApplicationSettings.Location.All)

        ' save the current settings location
        newAppSettingsLocation = Plugin.AppSettingsLocation


        ' Setup the form based on the old location
        Me.Text = m_sFormTitle
        Me.Icon = m_icFormIcon
        grpLocation.Text = m_sGroupBoxText
        txtLocation.Text = m_sOriginalLocation
        ' set the returned location (optimist)
        ReturnedLocation = m_sOriginalLocation

        Try
            ' An invalid path throws here, which leaves sFileInfo as Nothing and makes Browse open
            ' in the dialog's default folder.
            sFileInfo = New IO.FileInfo(txtLocation.Text)
        Catch ex As Exception

        End Try

        chkTracingOn.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TRACING_ON)
        chkTimer.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TIMER_ON)

        txtDelay.Text = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DELAY)
        txtDelayStartup.Text = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DELAY_STARTUP)

        bLoading = False
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As System.EventArgs) Handles btnBrowse.Click
        With OpenDlg
            ' The start folder comes from the location given at load, not from text typed since.
            If sFileInfo IsNot Nothing AndAlso sFileInfo.Exists Then
                .InitialDirectory = sFileInfo.DirectoryName
            End If
            .CheckFileExists = True
            .Filter = m_sFilter
            If .ShowDialog() = DialogResult.OK Then
                txtLocation.Text = .FileName
            End If
        End With
    End Sub

    ''' <summary>
    ''' OK closes the form only by setting DialogResult, so a missing file or a failed TRACING_ON
    ''' write leaves the dialog open. In both cases nothing is saved and Plugin.AppSettingsLocation
    ''' keeps its old value.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
        ' Check to see that a file exists in the specified text box - if no show
        ' a warning and return the focus to txtLocation
        If Not (IO.File.Exists(txtLocation.Text)) Then
            MessageBox.Show("This file does not exist!", Plugin.ThisAddon.Name)
            txtLocation.Focus()
        Else

            ' chkAllUsers 
            If chkAllUsers.Checked Then
                newAppSettingsLocation = ACTExpo.ApplicationSettings.Location.All

                ' in case this was run under the HKCU before

                ' Treat TracingON in a special way: written for all users first, so the per-user
                ' store keeps its values when that fails
                If Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.TRACING_ON, chkTracingOn.Checked, ACTExpo.ApplicationSettings.Location.All) Then
                    ' The failed all-users write is reported by the save below.
                ElseIf Not Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.TRACING_ON, ACTExpo.ApplicationSettings.Location.Registry) Then
                    ' The TRACING_ON delete from the per-user store decides the switch. If it
                    ' fails, the user is told and saving continues in the per-user location.
                    ACTExpo.ApplicationSettings.ShowUnableToAccessErrorMessage(ACTExpo.ApplicationSettings.Location.Registry, Plugin.ThisAddon, "Can't change the preferences from Current User to All Users.")
                    newAppSettingsLocation = ACTExpo.ApplicationSettings.Location.Registry
                Else
                    newAppSettingsLocation = ACTExpo.ApplicationSettings.Location.All

                    ' These deletes run only after the TRACING_ON delete succeeded; their results
                    ' are not checked.
                    Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.TIMER_ON, ACTExpo.ApplicationSettings.Location.Registry)
                    Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.DELAY, ACTExpo.ApplicationSettings.Location.Registry)
                    Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.DELAY_STARTUP, ACTExpo.ApplicationSettings.Location.Registry)
                End If
            Else
                newAppSettingsLocation = ACTExpo.ApplicationSettings.Location.Registry
            End If

            ' TracingOn (if worked then continue with the rest)
            If Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.TRACING_ON, chkTracingOn.Checked, newAppSettingsLocation) Then
                ' The TRACING_ON write works as a test of the target store, and the remaining
                ' settings are written only if it succeeds.
                If newAppSettingsLocation = ACTExpo.ApplicationSettings.Location.All Then
                    ACTExpo.ApplicationSettings.ShowUnableToAccessErrorMessage(newAppSettingsLocation, Plugin.ThisAddon, "You may also try to uncheck the '" & chkAllUsers.Text & "' option.")
                Else
                    ACTExpo.ApplicationSettings.ShowUnableToAccessErrorMessage(newAppSettingsLocation, Plugin.ThisAddon)
                End If
            Else

                ' TimerON
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.TIMER_ON, chkTimer.Checked, newAppSettingsLocation)

                ' DELAY
                If IsNumeric(txtDelay.Text) Then
                    ' Non-numeric, zero, negative or too large text is skipped and the stored value stays.
                    ' For example, "250" is saved and applied as TimerDelay 250, while "0" changes
                    ' nothing.
                    If CDbl(txtDelay.Text) > 0 AndAlso CDbl(txtDelay.Text) <= Integer.MaxValue AndAlso CInt(txtDelay.Text) > 0 Then
                        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DELAY, txtDelay.Text, newAppSettingsLocation)
                        Plugin.TimerDelay = CInt(txtDelay.Text)
                    End If
                End If

                ' DELAY_STARTUP
                If IsNumeric(txtDelayStartup.Text) Then
                    If CDbl(txtDelayStartup.Text) > 0 AndAlso CDbl(txtDelayStartup.Text) <= Integer.MaxValue AndAlso CInt(txtDelayStartup.Text) > 0 Then
                        ' The startup delay is only stored; unlike DELAY, it is not applied to
                        ' Plugin here.
                        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DELAY_STARTUP, txtDelayStartup.Text, newAppSettingsLocation)
                    End If
                End If


                ' set the new location
                Plugin.AppSettingsLocation = newAppSettingsLocation

                ' Set the new location and close this form with a return value of DialogResult.OK
                ReturnedLocation = txtLocation.Text
                ' Close this form
                Me.DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        ' ReturnedLocation still holds the original location set at load.
        Me.Close()
    End Sub

    Private Sub chkTracingOn_CheckedChanged(sender As Object, e As EventArgs) Handles chkTracingOn.CheckedChanged
        If bLoading Then
            Exit Sub
        End If

        If Me.chkTracingOn.Checked Then
            MessageBox.Show("Tracing has been enabled. Please close and restart ACT!", Plugin.ThisAddon.RegistryKey, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
End Class
