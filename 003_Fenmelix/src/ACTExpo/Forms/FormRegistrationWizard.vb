' Collects an account number and e-mail in a dialog whose controls are all built in code, then
' asks the subscription manager for the matching server account when OK is pressed. The found
' account is written to the add-on's locally stored account info, and only after that does the
' dialog close with OK. A caller that sees OK can therefore rely on the stored account being set.
Imports Fenmelix.ACTExpo.ExpoSubscription

Namespace ACTExpo.Forms
    ''' <summary>
    ''' Registers a subscription: asks the account number and e-mail, looks the account up on the
    ''' subscription server and, when found, stores it as the add-on's account (OK). The add-on is
    ''' then checked anew at the next access.
    ''' </summary>
    Public Class FormRegistrationWizard
        Inherits Form

        Private ReadOnly _Addon As FenmelixAddon
        Private ReadOnly _Log As Files.TraceLog
        Friend WithEvents txtAccountNumber As New TextBox With {.Name = "txtAccountNumber", .Location = New Point(110, 12), .Width = 170}
        Friend WithEvents txtEmail As New TextBox With {.Name = "txtEmail", .Location = New Point(110, 40), .Width = 170}
        ''' <summary>
        ''' No DialogResult is set on this button, so the dialog stays open until btnOK_Click sets
        ''' one, and a failed lookup leaves the user on the form to correct the input.
        ''' </summary>
        Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(124, 72)}
        Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(205, 72), .DialogResult = DialogResult.Cancel}

        Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal Addon As FenmelixAddon, ByVal Log As Files.TraceLog)
            _Addon = Addon
            _Log = Log
            Text = Addon.Name & " - Subscription"
            FormBorderStyle = FormBorderStyle.FixedDialog
            ClientSize = New Size(292, 107)
            Controls.Add(New Label With {.Text = "Account number:", .AutoSize = True, .Location = New Point(12, 15)})
            Controls.Add(New Label With {.Text = "E-mail:", .AutoSize = True, .Location = New Point(12, 43)})
            Controls.AddRange(New Control() {txtAccountNumber, txtEmail, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            Dim errorMessage As String = Nothing
            ' Both fields are trimmed first, and errorMessage is passed by reference so the lookup
            ' can return server detail.
            Dim account As SubscriptionAccount = SubscriptionManager.GetAccountFromServer(txtAccountNumber.Text.Trim(), txtEmail.Text.Trim(), errorMessage)
            If account Is Nothing Then
                ' The server detail is added on a new line only when errorMessage came back set.
                MessageBox.Show("This account can't be found on the subscription server." & If(errorMessage Is Nothing, "", vbNewLine & errorMessage), Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            ' The log is optional, and a Nothing log skips tracing.
            If _Log IsNot Nothing Then _Log.Write("Subscription account entered: " & account.AccountNumber)
            _Addon.LocallyStoredAccountInfo = account
            DialogResult = DialogResult.OK
        End Sub
    End Class
End Namespace
