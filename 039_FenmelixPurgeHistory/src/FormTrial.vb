''' <summary>
''' Decides, when the form loads, whether the trial may go on, using the registration info's
''' authorization check to show the days left and to enable or disable the Try button. Try and a
''' successful registration both close the form with Yes, and Cancel closes it with Cancel.
''' Registering opens FormAboutReg and, when that returns OK with a valid registration, records the
''' code and sets the add-on's registered and authorized flags before closing.
''' </summary>
Friend Class FormTrial

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Dim Lock As Common.Lock

    Private Sub FormTrial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = Plugin.ThisAddon.Name

        Dim DaysRemaining As Integer
        Dim Message As String = ""

        ' DaysRemaining and Message are passed by reference and filled by the check; Message may
        ' stay empty.
        If Plugin.ThisAddon.RegistrationInfo.IsCurrentlyAuthorized(DaysRemaining, Message) Then

            If DaysRemaining = 1 Then
                Me.lblRemaining.Text = "1 day remaining"
                Me.pgbDaysLeft.Value = 1
            Else
                Me.lblRemaining.Text = DaysRemaining.ToString & " days remaining"
                ' The progress bar throws ArgumentOutOfRangeException if DaysRemaining falls
                ' outside its Minimum to Maximum range.
                Me.pgbDaysLeft.Value = DaysRemaining
            End If

            Me.btnTry.Enabled = True
        Else

            'if there's a reason for locking display it otherwise
            'just use the default no days left dialog

            If Message <> String.Empty Then
                ' The two carriage-return and line-feed pairs put a blank line between the reason
                ' and the closing notice.
                MessageBox.Show(Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "The trial period is now over.", "Trial Version Locked", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            Me.lblRemaining.Text = "0 day remaining"
            Me.pgbDaysLeft.Value = 0

            Me.btnTry.Enabled = False

        End If

    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click

        Dim aboutdlg As New FormAboutReg()
        Dim ret As DialogResult

        ret = aboutdlg.ShowDialog()

        If ret = DialogResult.OK Then

            'This is so the application will no longer display 
            'the trial warning when registered

            If Plugin.ThisAddon.RegistrationInfo.Registered Then
                Plugin.ThisAddon.RegistrationInfo.RecordCode()
                Plugin.ThisAddon.IsCurrentlyRegistered = True
                Plugin.ThisAddon.IsCurrentlyAuthorized = True
                ' Setting DialogResult closes the modal form and returns Yes, the same result as
                ' Try.
                Me.DialogResult = DialogResult.Yes
            Else
                MessageBox.Show("The registration number entered is not valid for your current username.")
            End If

        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnTry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTry.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
    End Sub

End Class
