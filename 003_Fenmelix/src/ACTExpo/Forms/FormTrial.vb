' On load, the days left are the add-on's TrialDays minus the days used that a new Lock reports,
' and they set the label, the progress bar and whether Continue trial is enabled. The caller reads
' DialogResult: Yes to continue the trial, OK only after a confirmed registration leaves the user
' registered, and Cancel otherwise.
Namespace ACTExpo.Forms
    ''' <summary>
    ''' Trial dialog of an add-on that isn't registered: the days left of its trial, "Continue trial"
    ''' (Yes) while days are left, "Register..." that opens the registration window (OK once the
    ''' user is registered), and Cancel.
    ''' </summary>
    Public Class FormTrial
        Inherits Form

        Private ReadOnly _ACTAPPL As Act.UI.ActApplication
        Private ReadOnly _Addon As FenmelixAddon
        Private ReadOnly _Log As Files.TraceLog
        Friend WithEvents lblRemaining As New Label With {.Name = "lblRemaining", .AutoSize = True, .Location = New Point(12, 12)}
        Friend WithEvents pgbDaysLeft As New ProgressBar With {.Name = "pgbDaysLeft", .Location = New Point(12, 36), .Width = 300}
        Friend WithEvents btnTry As New Button With {.Name = "btnTry", .Text = "Continue trial", .Location = New Point(12, 70), .Width = 100}
        Friend WithEvents btnRegister As New Button With {.Name = "btnRegister", .Text = "Register...", .Location = New Point(117, 70), .Width = 100}
        Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(222, 70), .Width = 90, .DialogResult = DialogResult.Cancel}

        Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal Addon As FenmelixAddon, ByVal Log As Files.TraceLog)
            _ACTAPPL = ACTAPPL
            _Addon = Addon
            _Log = Log
            Text = Addon.Name
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(326, 106)
            Controls.AddRange(New Control() {lblRemaining, pgbDaysLeft, btnTry, btnRegister, btnCancel})
            CancelButton = btnCancel
        End Sub

        Private Sub FormTrial_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            Dim DaysLeft As Integer = 0
            Try
                ' The value is clamped at zero for display, so TrialDays 30 with UsedDays 32 gives
                ' -2, which is shown as 0.
                DaysLeft = Math.Max(0, _Addon.TrialDays - New Lock(_Addon).UsedDays)
                ' The unclamped difference is used here, so the last day (30 - 30 = 0) keeps
                ' Continue trial enabled, while 30 - 31 = -1 disables it.
                btnTry.Enabled = _Addon.TrialDays - New Lock(_Addon).UsedDays >= 0
            Catch ex As RegistrationException
                ' A RegistrationException is treated as an ended trial: DaysLeft stays 0 and
                ' Continue trial is disabled.
                MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "The trial period is now over.", "Trial Version Locked", MessageBoxButtons.OK, MessageBoxIcon.Error)
                btnTry.Enabled = False
            End Try
            ' Maximum is at least 1, so a zero-day trial still gets a valid range, and Value is
            ' capped at Maximum to stay inside it.
            pgbDaysLeft.Maximum = Math.Max(_Addon.TrialDays, 1)
            pgbDaysLeft.Value = Math.Min(DaysLeft, pgbDaysLeft.Maximum)
            lblRemaining.Text = If(DaysLeft = 1, "1 day remaining", DaysLeft & " days remaining")
        End Sub

        Private Sub btnTry_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTry.Click
            DialogResult = DialogResult.Yes
        End Sub

        Private Sub btnRegister_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRegister.Click
            Dim aboutReg As New FormAboutReg(_ACTAPPL, _Addon, _Log)
            ' If the registration dialog is not confirmed, or the user is still not registered
            ' afterwards, this form stays open.
            If aboutReg.ShowDialog() = DialogResult.OK AndAlso _Addon.Registration.IsCurrentUserRegistered Then
                DialogResult = DialogResult.OK
            End If
        End Sub
    End Class
End Namespace
