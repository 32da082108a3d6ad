''' <summary>
''' Collects addresses for a test send. The box is filled on load from a user-scope setting and
''' saved back on every close, OK or Cancel. OK requires non-empty trimmed text and exposes it
''' through the public emails field.
''' </summary>
Public Class frmSendATest
    ''' <summary>
    ''' Set only after the empty check passes, so it stays Nothing after Cancel.
    ''' </summary>
    Public emails As String

    Private Sub frmSendATest_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on Cancel too, so typed addresses are remembered either way.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.TEST_EMAILS, txtEmails.Text, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
    End Sub
    Private Sub frmSendATest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtEmails.Text = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.TEST_EMAILS, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        txtEmails.Text = txtEmails.Text.Trim
        If txtEmails.Text = String.Empty Then
            MessageBox.Show("You need to enter an e-mail address!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEmails.Focus()
            Return
        End If
        emails = txtEmails.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub txtEmails_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEmails.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter runs the OK validation; the Nothing arguments are never read by btnOK_Click.
            btnOK_Click(Nothing, Nothing)
        End If
    End Sub
End Class
