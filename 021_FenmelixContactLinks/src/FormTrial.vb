Imports Microsoft.Win32
''' <summary>
''' Shows the remaining trial days and lets the user register, continue or cancel. The DialogResult
''' tells the caller which one was chosen.
''' </summary>
Public Class FormTrial
    Inherits System.Windows.Forms.Form

#Region " Code généré par le Concepteur Windows Form "

    Public Sub New(ByVal RegistrationInfo As FenmelixRegistrationInfo, ByVal SoftwareName As String, ByVal SoftwareCode As String, ByVal MaximumDays As Integer, ByVal ApplicationRegistryKey As String)
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        m_iMaxDays = MaximumDays
        m_sSoftwareName = SoftwareName
        m_sSoftwareCode = SoftwareCode
        m_Reg = RegistrationInfo
        m_sAppKey = ApplicationRegistryKey
    End Sub


#End Region

    Private m_iMaxDays As Integer
    Private m_sSoftwareName As String
    Private m_sSoftwareCode As String
    Private m_Reg As FenmelixRegistrationInfo
    Private m_sAppKey
    Private Lock As clsLock

    Private Sub FormTrial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = m_sSoftwareName
        Dim iJoursRestants As Integer

        Try
            Lock = New clsLock(m_sSoftwareName, m_sSoftwareCode)
        Catch ex As Exception
            If ex.GetType.ToString = "RegistrationException" Then
                MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "The program will now shut down.", "Trial Version Locked", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Abort tells the caller the trial is locked, as distinct from Cancel.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                Me.Close()
                Exit Sub
            Else
                MessageBox.Show(ex.ToString)
            End If
        End Try

        ' With 21 maximum days and 5 used, 16 remain. Zero still shows "0 days remaining" and
        ' stays unlocked; only a negative count locks. The count must not exceed the bar's Maximum
        ' of 21.
        iJoursRestants = m_iMaxDays - Lock.UsedDays
        If iJoursRestants < 0 Then
            Me.lblRemaining.Text = "0 day remaining"
            pgbDaysLeft.Value = 0
            Lock.isLocked = True
        ElseIf iJoursRestants = 1 Then
            Me.lblRemaining.Text = iJoursRestants.ToString & " day remaining"
            pgbDaysLeft.Value = 1
            Lock.isLocked = False
        Else
            Me.lblRemaining.Text = iJoursRestants.ToString & " days remaining"
            pgbDaysLeft.Value = iJoursRestants
            Lock.isLocked = False
        End If

        ' A locked trial leaves only Register and Cancel.
        Me.btnTry.Enabled = Not Lock.isLocked

    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim Box As New FormAboutReg(m_sSoftwareName, cAppVersion, m_Reg)
        Dim Result As Windows.Forms.DialogResult

        Result = Box.ShowDialog
        If Result = DialogResult.OK Then
            If m_Reg.Registered = True Then
                MessageBox.Show("Congratulations. You are now fully registered." & vbNewLine & "Please restart ACT! and enjoy your new add-on!")
                ' This is saved only after the registration dialog returns OK and reports
                ' registered. The username is the value name and the code is its data.
                Dim RegKey As RegistryKey = Registry.CurrentUser.CreateSubKey(m_sAppKey & "\Registration")
                RegKey.SetValue(m_Reg.Username, m_Reg.RegCode)
                ' Yes marks a completed registration, while OK from Continue trial means keep
                ' using the trial.
                Me.DialogResult = Windows.Forms.DialogResult.Yes
            Else
                MessageBox.Show("The registration number entered is not valid for your current username.")
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnTry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTry.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
