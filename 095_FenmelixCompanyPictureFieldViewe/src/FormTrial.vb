''' <summary>
''' Trial dialog that shows how many trial days are left and reports the user's choice to the caller
''' through DialogResult. The constructor only stores the settings. On Load, a clsLock built from
''' the software name and code supplies UsedDays, and the remaining count sets the label, the
''' progress bar, the lock's isLocked flag and whether Try is enabled. Register passes the shared
''' registration info to FormAboutReg; when that object reports registered, it saves the username
''' and code under the user's registry key and returns Yes. Cancel returns Cancel, Try returns OK
''' and a locked trial returns Abort.
''' </summary>
Public Class FormTrial

    Public Sub New(ByVal RegistrationInfo As FenmelixRegistrationInfo, ByVal SoftwareName As String, _
        ByVal SoftwareCode As String, ByVal MaximumDays As Integer, _
        ByVal ApplicationRegistryKey As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add Any initialization after the InitializeComponent() call

        m_iMaxDays = MaximumDays
        m_sSoftwareName = SoftwareName
        m_sSoftwareCode = SoftwareCode
        m_Reg = RegistrationInfo
        m_sAppKey = ApplicationRegistryKey

    End Sub

    Private m_iMaxDays As Integer
    Private m_sSoftwareName As String
    Private m_sSoftwareCode As String
    Private m_Reg As FenmelixRegistrationInfo
    Private m_sAppKey As Object
    Private Lock As clsLock

    Private Sub FormTrial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lDaysAvailable As Integer
        Me.Text = m_sSoftwareName
        Try
            Lock = New clsLock(m_sSoftwareName, m_sSoftwareCode)
        Catch ex As Exception
            If ex.GetType.ToString = "RegistrationException" Then
                MessageBox.Show(ex.Message & ControlChars.NewLine & ControlChars.NewLine & "The program will now shut down.", "Trial Version Locked", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Abort tells the caller the trial is locked so it can shut down; Exit Sub skips
                ' the day count below.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                Me.Close()
                Exit Sub
            Else
                MessageBox.Show(ex.ToString)
            End If
        End Try

        ' For example, 30 maximum days with 12 used leaves 18, shown as "18 days remaining" with
        ' the bar at 18; 31 used gives -1, which locks the trial.
        lDaysAvailable = m_iMaxDays - Lock.UsedDays

        ' set the dialog controls based on reaming days available
        If lDaysAvailable < 0 Then
            lblRemaining.Text = "0 day remaining"
            pgbDaysLeft.Value = 0
            Lock.isLocked = True
        ElseIf lDaysAvailable = 1 Then
            lblRemaining.Text = lDaysAvailable.ToString & " day remaining"
            pgbDaysLeft.Value = 1
            Lock.isLocked = False
        Else
            lblRemaining.Text = lDaysAvailable.ToString & " days remaining"
            pgbDaysLeft.Value = lDaysAvailable
            Lock.isLocked = False
        End If

        btnTry.Enabled = Not Lock.isLocked
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim SWRegister As FormAboutReg

        ' Call to the about and registration dialog 
        SWRegister = New FormAboutReg(m_sSoftwareName, cAppVersion, m_Reg, cTrialDays)

        ' Show the dialog
        If SWRegister.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' If the user clicked the register button do the following
            If m_Reg.Registered Then
                ' The program has been registered
                MessageBox.Show("Congratulations. You are now registered." & ControlChars.NewLine & "Please restart the program and enjoy it!")
                ' Add information to the registry
                Dim RegistryKey As Microsoft.Win32.RegistryKey
                RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(m_sAppKey & "\Registration")
                ' The value name is the username and its data is the registration code;
                ' CreateSubKey opens the key if it already exists.
                RegistryKey.SetValue(m_Reg.Username, m_Reg.RegCode)
                Me.DialogResult = Windows.Forms.DialogResult.Yes
            Else
                ' The registration attempt didn't succeed
                MessageBox.Show("The registration number entered is not valid for your current username.")
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult closes the modal dialog and reports the choice.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnTry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTry.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
