' Shows the add-on's trial status when the form loads. It asks the registration info whether use
' is still authorized and how many days are left, shows that count on a label and a progress bar,
' and enables the try button only while use is authorized. Try closes the dialog with Yes and
' Cancel closes it with Cancel. Register opens the registration dialog; if the registration info
' then reports the add-on as registered, it records the code, marks the add-on registered and
' authorized, and also closes with Yes.
Option Strict Off
Option Explicit On

Friend Class FormTrial

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Structure and variables"
    Private Lock As Common.Lock
#End Region
#Region "Methods of the form"
    Private Sub FormTrial_Load( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles MyBase.Load
        Me.Text = Plugin.ThisAddon.Name
        Dim nDaysLeft As Integer
        Dim sMessage As String = ""
        ' nDaysLeft and sMessage are read after this call, so the call must set them. sMessage
        ' starts empty so that no message box appears unless the check supplies a reason.
        If Plugin.ThisAddon.RegistrationInfo.IsCurrentlyAuthorized(nDaysLeft, sMessage) Then
            If nDaysLeft = 1 Then
                Me.lblRemaining.Text = "1 day remaining"
                Me.pgbDaysLeft.Value = 1
            Else
                Me.lblRemaining.Text = nDaysLeft.ToString & " days remaining"
                ' The progress bar's Value must lie between its Minimum and Maximum, or the
                ' ProgressBar throws ArgumentOutOfRangeException.
                Me.pgbDaysLeft.Value = nDaysLeft
            End If
            Me.btnTry.Enabled = True
        Else
            If sMessage <> String.Empty Then
                MessageBox.Show(sMessage & vbNewLine & vbNewLine & "The trial period is now over.", "Trial Version Locked", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            Me.lblRemaining.Text = "0 day remaining"
            Me.pgbDaysLeft.Value = 0
            ' With Try disabled, the dialog can only be closed through Register or Cancel.
            Me.btnTry.Enabled = False
        End If
    End Sub
#End Region
#Region "btnXXX handlers"
    Private Sub btnRegister_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles btnRegister.Click
        Dim frmAboutReg As New FormAboutReg
        If frmAboutReg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Registered is checked only after the registration dialog returns OK, so cancelling
            ' that dialog leaves this form open.
            If Plugin.ThisAddon.RegistrationInfo.Registered Then
                Plugin.ThisAddon.RegistrationInfo.RecordCode()
                Plugin.ThisAddon.IsCurrentlyRegistered = True
                Plugin.ThisAddon.IsCurrentlyAuthorized = True
                Me.DialogResult = System.Windows.Forms.DialogResult.Yes
            Else
                MessageBox.Show("The registration number entered is not valid for your current username.")
            End If
        End If
    End Sub

    Private Sub btnCancel_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnTry_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles btnTry.Click
        ' Try returns the same Yes result as a successful registration, so the result alone does
        ' not tell the two apart.
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    End Sub
#End Region
End Class
