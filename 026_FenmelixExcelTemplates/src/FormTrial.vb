' Shows the trial dialog. On load it builds a clsLock for the product, turns its used-day count
' into a days-remaining label and progress bar, and disables Try once the trial has run out.
' Register opens FormAboutReg; if the entered code validates, it is stored under the current
' user's registry and the form closes with Yes. Try records the chosen edition in Plugin.Version
' and closes with OK, Cancel closes with Cancel, and a registration failure on load closes with
' Abort, so the caller acts on the DialogResult.
Imports Microsoft.Win32
Imports Fenmelix.Fenmelix

Public Class FormTrial
    Inherits System.Windows.Forms.Form

    Private m_iMaxDays As Integer
    Private m_sSoftwareName As String
    Private m_sSoftwareCode As String
    Private m_RegQIM As FenmelixRegistrationInfo
    Private m_RegET As FenmelixRegistrationInfo
    ''' <summary>
    ''' Holds the registry path below HKEY_CURRENT_USER as a string; the constructor is its only
    ''' setter.
    ''' </summary>
    Private m_sAppKey As Object
    ''' <summary>
    ''' Created in the Load handler; its UsedDays drives the remaining-days count and its isLocked
    ''' is set from that count.
    ''' </summary>
    Private Lock As clsLock

    Public Sub New(ByVal RegistrationInfoET As FenmelixRegistrationInfo, ByVal RegistrationInfoQIM As FenmelixRegistrationInfo, _
                    ByVal SoftwareName As String, ByVal SoftwareCode As String, _
                        ByVal MaximumDays As Integer, ByVal ApplicationRegistryKey As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_iMaxDays = MaximumDays
        m_sSoftwareName = SoftwareName
        m_sSoftwareCode = SoftwareCode
        m_RegET = RegistrationInfoET
        m_RegQIM = RegistrationInfoQIM
        m_sAppKey = ApplicationRegistryKey
    End Sub

    Private Sub FormTrial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = m_sSoftwareName
        Try
            Lock = New clsLock(m_sSoftwareName, m_sSoftwareCode)
        Catch ex As Exception
            ' Matched by the type name's text, so any exception whose full type name contains
            ' RegistrationException aborts the dialog; any other exception is only shown and
            ' loading carries on.
            If ex.GetType.ToString.IndexOf("RegistrationException") > -1 Then
                MessageBox.Show(ex.Message + vbCrLf + "The program will now shut down.", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                Me.Close()
                Exit Sub
            Else
                MessageBox.Show(ex.ToString)
            End If
        End Try

        ' Calculate how many days are left
        Dim Remaining As Integer = m_iMaxDays - Lock.UsedDays

        ' Example: 30 allowed days with 28 used gives 2, shown as "2 days remaining". Exactly 0
        ' falls to the last branch and stays unlocked; only a negative count locks.
        If Remaining < 0 Then
            Me.lblRemaining.Text = "0 day remaining"
            Me.pgbDaysLeft.Value = 0
            Lock.isLocked = True
        ElseIf Remaining = 1 Then
            Me.lblRemaining.Text = Remaining.ToString + " day remaining"
            Me.pgbDaysLeft.Value = 1
            Lock.isLocked = False
        Else
            Me.lblRemaining.Text = Remaining.ToString + " days remaining"
            Me.pgbDaysLeft.Value = Remaining
            Lock.isLocked = False
        End If

        ' Try stays enabled for any remaining count of zero or more.
        Me.btnTry.Enabled = Not Lock.isLocked
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles btnRegister.Click

        Dim FormReg As FormAboutReg

        ' Both choices pass the ET record; only the first argument, 0 or 1, tells the dialog which
        ' edition was picked.
        If Me.rbET.Checked Then
            FormReg = New FormAboutReg(0, Plugin.cAppVersion, m_RegET)
        Else
            FormReg = New FormAboutReg(1, Plugin.cAppVersion, m_RegET)
        End If

        If FormReg.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' The edition is decided by the code read back from the ET record after the dialog. A
            ' 17-character code is copied with its username into the QIM record and validated
            ' there; any other length is validated against the ET record.
            If Me.m_RegET.RegCode.Length = 17 Then
                Me.m_RegQIM.RegCode = Me.m_RegET.RegCode
                Me.m_RegQIM.Username = Me.m_RegET.Username

                If Me.m_RegQIM.Registered Then
                    ' Legal registration ?
                    System.Windows.Forms.MessageBox.Show("Congratulations. You have now registered Excel Templates w/ Quote/Invoice Maker." & vbCrLf & _
                        "Please restart the program and enjoy it!")

                    ' Stores the code as a value named after the username under the application
                    ' key's Registration subkey, creating the subkey if it is absent.
                    Dim regKey As RegistryKey = Registry.CurrentUser.CreateSubKey(m_sAppKey & "\Registration")
                    regKey.SetValue(Me.m_RegQIM.Username, Me.m_RegQIM.RegCode)

                    ' We want this form to return Yes at the end,
                    ' - Trial version has to be switched to registered version
                    Me.DialogResult = Windows.Forms.DialogResult.Yes
                Else
                    ' not legal registration
                    System.Windows.Forms.MessageBox.Show("The registration number entered is not valid for your current username.")
                End If
            Else
                If Me.m_RegET.Registered Then
                    ' Legal registration ?
                    System.Windows.Forms.MessageBox.Show("Congratulations. You have now registered Excel Templates for ACT!." & vbCrLf & _
                        "Please restart the program and enjoy it!")

                    Dim regKey As RegistryKey = Registry.CurrentUser.CreateSubKey(m_sAppKey & "\Registration")
                    regKey.SetValue(Me.m_RegET.Username, Me.m_RegET.RegCode)


                    ' We want this form to return Yes at the end,
                    ' - Trial version has to be switched to registered version
                    Me.DialogResult = Windows.Forms.DialogResult.Yes
                Else
                    ' not legal registration
                    System.Windows.Forms.MessageBox.Show("The registration number entered is not valid for your current username.")
                End If
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnTry_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles btnTry.Click
        ' Sets shared state in Plugin before closing, so the caller can read the chosen edition
        ' once ShowDialog returns OK.
        If Me.rbQIM.Checked Then
            Plugin.Version = Plugin.VersionType.QIM
        Else
            Plugin.Version = Plugin.VersionType.ET
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
