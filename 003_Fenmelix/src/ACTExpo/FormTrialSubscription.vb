' Shows how many trial days the add-on has left and lets the user continue the trial, subscribe,
' register or cancel, with each choice returned to the caller as a DialogResult. On load it reads
' the trial length and authorization state from the add-on's registration object, then fills the
' progress bar and label and disables Try once the trial is no longer authorized. Yes means
' continue the trial, OK means a license was obtained, and Cancel means neither.
Imports Act.Framework
Namespace ACTExpo
Public Class FormTrialSubscription

    Private _ACTAPPL As Act.UI.ActApplication   'ACT!'s parent application
    ''' <summary>
    ''' Declared as Object, so TrialDays, Name and Registration are resolved by late binding at run
    ''' time, and a cast to FenmelixAddon is needed where typed members are used.
    ''' </summary>
    Private _Addon As Object   'The FenmelixAddon
    Private _Log As ACTExpo.Files.TraceLog

    Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal Addon As FenmelixAddon, ByVal Log As ACTExpo.Files.TraceLog)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ACTAPPL = ACTAPPL
        _Addon = Addon
        _Log = Log
    End Sub

    Private Sub FormTrialSubscription_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Maximum is set before any Value assignment below, since a ProgressBar rejects a Value
        ' above its Maximum.
        pgbDaysLeft.Maximum = _Addon.TrialDays

        ' Replaces the literal 21 in the designer text with the real trial length, e.g. a
        ' TrialDays of 30 turns 21 into 30.
        Label2.Text = Label2.Text.Replace("21", _Addon.TrialDays)

        Me.Text = _Addon.Name

        Dim strSerialNumber As String = ""
        Dim nDaysleft As Integer
        ' The check fills nDaysleft and strSerialNumber through its ByRef arguments.
        If DirectCast(_Addon.Registration, Registration.AddonRegistration).IsAddonCurrentlyAuthorized(nDaysleft, strSerialNumber) Then
            If nDaysleft = 1 Then
                lblRemaining.Text = "1 day remaining"
                pgbDaysLeft.Value = 1
            Else
                lblRemaining.Text = nDaysleft.ToString & " days remaining"
                pgbDaysLeft.Value = nDaysleft
            End If
            btnTry.Enabled = True
        Else
            ' An empty strSerialNumber skips the expiry message box.
            If strSerialNumber <> String.Empty Then MessageBox.Show(strSerialNumber & vbNewLine & vbNewLine & "The trial period is now over.", "Trial Version Locked", MessageBoxButtons.OK, MessageBoxIcon.Error)

            lblRemaining.Text = "0 day remaining"
            pgbDaysLeft.Value = 0
            btnTry.Enabled = False
        End If

        Dim myAccount As ExpoSubscription.SubscriptionAccount = DirectCast(_Addon, FenmelixAddon).LocallyStoredAccountInfo

        ' A stored account number changes the button into a server license check.
        If myAccount.AccountNumber <> String.Empty Then
            btnAccount.Text = "Check for License on Fenmelix Server..."
        End If


    End Sub

    Private Sub btnAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccount.Click
        ' Only an OK from the details dialog closes this form with OK; any other result leaves it
        ' open.
        If ACTExpo.Registration.AddonRegistration.ShowFormSubscriptionDetails(_Addon, _ACTAPPL.ActFramework.CurrentUser.UserLogOn, _ACTAPPL, _Log) = System.Windows.Forms.DialogResult.OK Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub btnTry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTry.Click
        ' Yes keeps continuing the trial distinct from OK, which signals a license.
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim objWizardRegister As New Forms.FormRegistrationWizard(_ACTAPPL, _Addon, _Log)

        ' Any wizard result other than OK closes this form with Cancel.
        If objWizardRegister.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If

    End Sub

    Private Sub ViewSerialNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewSerialNumberToolStripMenuItem.Click
        Dim SN As New SerialNumber(_Addon)
        ' Yields two lines, the serial number and then the seat count, e.g. Seats:5.
        Dim sb As String = String.Format("Serial Number: {0}{1}Seats:{2}", SN.ActSerialNumber, ControlChars.NewLine, SN.Seats)
        My.Computer.Clipboard.SetText(sb)
        MessageBox.Show(String.Format("The following information has been copied to your clipboard.{0}{1}{2}", ControlChars.NewLine, ControlChars.NewLine, sb))
    End Sub
End Class
End Namespace
