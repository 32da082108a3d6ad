' A dialog that collects the addresses for a test send. The text box is filled from a per-user
' setting when the form loads and saved back when it closes. Enter in the box works like OK.
Imports Fenmelix.ACTExpo.ApplicationSettings

Public Class frmSendATest

    ''' <summary>
    ''' Set only when OK passes validation, so callers should read it only after an OK result.
    ''' </summary>
    Public emails As String

    Private Sub frmSendATest_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close, so text typed before Cancel is saved too.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.TEST_EMAILS, txtEmails.Text, Global.Fenmelix.ACTExpo.ApplicationSettings.Location.User)
    End Sub

    Private Sub frmSendATest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtEmails.Text = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.TEST_EMAILS, Global.Fenmelix.ACTExpo.ApplicationSettings.Location.User)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        txtEmails.Text = txtEmails.Text.Trim()
        If txtEmails.Text = String.Empty Then
            MessageBox.Show("You need to enter an e-mail address!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEmails.Focus()
            Return
        End If
        emails = txtEmails.Text
        ' Setting DialogResult closes a modal dialog; the empty-text branch returns before this,
        ' so the form stays open.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtEmails_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEmails.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The handler ignores its arguments, so passing Nothing is harmless.
            btnOK_Click(Nothing, Nothing)
        End If
    End Sub


End Class
