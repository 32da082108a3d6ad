''' <summary>
''' Trial dialog. A Yes result means the add-on may run, either because the trial is still valid or
''' because registration succeeded; Cancel means it may not.
''' </summary>
Friend Class FormTrial
    Dim Lock As Common.Lock

    Private Sub FormTrial_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Plugin.ThisAddon.Name                         ' Set text to name of addon
        Dim remDays As Integer
        Dim message As String = ""
        If Plugin.ThisAddon.RegistrationInfo.IsCurrentlyAuthorizedForTrial(remDays, message) Then
            ' One day gets singular wording. The bar's Maximum is 21, so remDays must stay within
            ' 0..21 or setting Value throws.
            If remDays = 1 Then
                Me.lblRemaining.Text = "1 day remaining"
                Me.pgbDaysLeft.Value = 1
            Else
                Me.lblRemaining.Text = remDays.ToString & " days remaining"
                Me.pgbDaysLeft.Value = remDays
            End If
            Me.btnTry.Enabled = True
        Else ' We have a trial over
            ' An empty message shows no popup; the dialog still shows 0 days.
            If message <> String.Empty Then
                MessageBox.Show(message & ControlChars.NewLine & ControlChars.NewLine & _
                "The trial period is now over.", "Trial Version Locked", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Me.lblRemaining.Text = "0 day remaining"
            Me.pgbDaysLeft.Value = 0
            ' With Continue disabled, Yes can only come from a successful registration.
            Me.btnTry.Enabled = False
        End If
    End Sub
    ' "Register now" button pressed
    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim fReg As New FormAboutReg
        If fReg.ShowDialog = DialogResult.OK Then           ' Show Registration dialog.
            If Plugin.ThisAddon.RegistrationInfo.Registered Then
                Plugin.ThisAddon.RegistrationInfo.RecordCode()     ' Record code if Registration number OK
                ' Returns the same result as Continue trial, so the caller runs the add-on either
                ' way.
                Me.DialogResult = DialogResult.Yes
            Else
                MessageBox.Show("The registration number entered is not valid for your current username.")
            End If
        End If
    End Sub
    ' "Cancel" button is pressed
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
    ' "Continue trial" clicked.
    Private Sub btnTry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTry.Click
        Me.DialogResult = DialogResult.Yes ' This result indicates to the Plugin class that the trial version is OK
    End Sub
End Class
