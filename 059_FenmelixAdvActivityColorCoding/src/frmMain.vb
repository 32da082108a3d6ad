''' <summary>
''' Main window of the add-on. On load it copies the stored color-coding mode into the on/off
''' checkbox and three radio buttons, then attaches change handlers so that later clicks save the
''' chosen mode as an Active code in the ini file and rerun Initialize. Menu items open the
''' settings, preferences, existing-activities, integration, update and registration windows.
''' isSetup keeps the existing-activities window and OK blocked until dicColors holds a color.
''' </summary>
Public Class frmMain
    Private Sub frmInterface_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = ThisAddOn.Name
        ' Assigning the enum to Checked converts it to Boolean, so any mode whose value is nonzero
        ' ticks the box.
        chkOn.Checked = currentColorCodeType

        rbActivityType.Checked = (currentColorCodeType = frmSettings.ColorCodeTypeEnum.Activity_Type)

        rbPriority.Checked = (currentColorCodeType = frmSettings.ColorCodeTypeEnum.Priority)

        rbUsers.Checked = (currentColorCodeType = frmSettings.ColorCodeTypeEnum.User)

        ' With no active mode, Priority is preselected so that turning the checkbox on has a
        ' choice to replay. Panel1 is enabled here only when a mode is active.
        If currentColorCodeType = frmSettings.ColorCodeTypeEnum.Inactive Then
            rbPriority.Checked = True
        Else
            Panel1.Enabled = True
        End If

        ' Handlers are attached after the controls are set, so the assignments above neither write
        ' the ini file nor call Initialize.
        AddHandler chkOn.CheckedChanged, AddressOf chkOn_CheckedChanged
        AddHandler rbActivityType.CheckedChanged, AddressOf rb_CheckedChanged
        AddHandler rbUsers.CheckedChanged, AddressOf rb_CheckedChanged

        mnuOrderNow.Visible = Not ThisAddOn.Registration.IsCurrentUserRegistered


    End Sub

    Private Function isSetup() As Boolean
        Dim bAllow As Boolean = True

        ' An empty dicColors means no color mapping exists yet, so callers abort.
        If dicColors.Count = 0 Then
            MessageBox.Show("You have not set up any color yet! Click the Settings button first.", ThisAddOn.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            bAllow = False
        End If

        Return bAllow
    End Function

    Private Sub mnuExistingActivities_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExistingActivities.Click
        If isSetup = False Then Exit Sub
        Dim frm As New frmExisting
        frm.ShowDialog()
    End Sub

    Private Sub mnuPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreferences.Click
        Dim frmPref As New frmPreferences
        frmPref.txtDataFolder.Text = sDataPath
        ' sDataPath changes only when the dialog returns OK; cancelling keeps the old path.
        If frmPref.ShowDialog() = Windows.Forms.DialogResult.OK Then
            sDataPath = frmPref.ReturnedLocation
        End If
    End Sub

    Private Sub mnuOrderNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOrderNow.Click
        ThisAddOn.ShowOrderPage()
    End Sub

    Private Sub mnuOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineHelp.Click
        ThisAddOn.Registration.ShowAboutWindow()
    End Sub

    Private Sub mnuCheckUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckUpdate.Click
        Dim objUpdate As New Fenmelix.ACTExpo.Update(ThisAddOn)
        objUpdate.CheckForUpdate()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        ThisAddOn.Registration.ShowAboutWindow()
    End Sub

    Private Sub btnSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettings.Click
        Dim frm As New frmSettings
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Ignores sender and reads all three buttons, so chkOn_CheckedChanged can replay it with
    ''' Nothing arguments. It stores 3 for activity type, 1 for priority and 2 for users, then calls
    ''' Initialize.
    ''' </summary>
    Private Sub rb_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If rbActivityType.Checked = True Then
            ini.SetKeyValue("Active", "Active", 3)
            Call Initialize()
        ElseIf rbPriority.Checked = True Then
            currentColorCodeType = frmSettings.ColorCodeTypeEnum.Priority
            ini.SetKeyValue("Active", "Active", 1)
            Call Initialize()
        ElseIf rbUsers.Checked = True Then
            ini.SetKeyValue("Active", "Active", 2)
            Call Initialize()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If isSetup = False Then Exit Sub
        ' Setting DialogResult closes a modally shown form, which is why OK is refused while no
        ' colors are set.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub mnuIntegrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIntegrate.Click
        Dim addonInterface2 As ACTExpo.Forms.FormIntegrate
        addonInterface2 = New ACTExpo.Forms.FormIntegrate(ThisAddOn, AddonCommandInterface, Me.Icon, ThisAddOn.RegistryKey)
        addonInterface2.ShowDialog()
    End Sub

    Private Sub chkOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Enabled = chkOn.Checked
        mnuColorCode.Enabled = chkOn.Checked

        ' Turning off stores code 0. Turning on replays the radio handler, so the selected mode is
        ' saved again.
        If chkOn.Checked = False Then
            ini.SetKeyValue("Active", "Active", 0)
            Call Initialize()
        Else
            Call rb_CheckedChanged(Nothing, Nothing)
        End If
    End Sub
End Class
