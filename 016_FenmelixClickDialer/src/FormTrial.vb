' A trial-status dialog that reports its outcome through DialogResult. Yes means the add-on may
' run, either because the user continued the trial or because registration succeeded, and Cancel
' means the user declined. On load it asks the add-on's registration info whether use is still
' authorized. That answer sets the remaining-days label and progress bar, and the Try button is
' enabled only while authorized. Register opens FormAboutReg modally and accepts the registration
' only when that dialog returns OK and the registration info then reports Registered.
Partial Friend Class FormTrial

    Private Lock As Common.Lock

    Private Sub FormTrial_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Plugin.ThisAddon.Name
        'Show the remaining days in the trial, if any.
        Dim DaysLeft As Integer
        Dim Reason As String = ""
        ' DaysLeft and Reason are read after this call, so the call is expected to fill them in
        ' whether or not it grants access.
        If Plugin.ThisAddon.RegistrationInfo.IsCurrentlyAuthorized(DaysLeft, Reason) Then
            'Display days left in Trial period.
            If DaysLeft = 1 Then
                Me.lblRemaining.Text = "1 day remaining"
                Me.pgbDaysLeft.Value = 1
            Else
                Me.lblRemaining.Text = DaysLeft.ToString & " days remaining"
                ' Setting a ProgressBar Value outside its Minimum to Maximum range throws, so
                ' DaysLeft has to fit the range set on the bar.
                Me.pgbDaysLeft.Value = DaysLeft
            End If
            Me.btnTry.Enabled = True
        Else
            'Display reason code and allow user to register.
            If Reason <> String.Empty Then
                ' The expiry box appears only when a reason came back; an empty reason just shows
                ' zero days.
                MessageBox.Show(Reason + vbCrLf + vbCrLf + "The trial period is now over.", "Trial Version Locked", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Me.lblRemaining.Text = "0 day remaining"
            Me.pgbDaysLeft.Value = 0
            Me.btnTry.Enabled = False
        End If
    End Sub

    Private Sub btnRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim RegDlg As New FormAboutReg
        If RegDlg.ShowDialog() = DialogResult.OK Then
            If Plugin.ThisAddon.RegistrationInfo.Registered Then
                Plugin.ThisAddon.RegistrationInfo.RecordCode()
                Plugin.ThisAddon.IsCurrentlyRegistered = True
                ' This is the same result as Try, so the caller goes on the same way for a
                ' registered user as for a trial user.
                Me.DialogResult = DialogResult.Yes
            Else
                MessageBox.Show("The registration number entered is not valid for your current username.")
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnTry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTry.Click
        Me.DialogResult = DialogResult.Yes
    End Sub
End Class
