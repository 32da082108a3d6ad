' Looks up a subscription account by account number and email, then fetches the add-on's
' subscription for the given username. Load prefills both fields from the add-on's locally stored
' account. OK validates the input, queries SubscriptionManager, and saves the account and
' subscription on the add-on. It then marks the registration as expired or current and closes with
' OK. Every failure leaves the dialog open and shows either the server error from err or a
' not-found message.
Namespace ACTExpo.Forms
Public Class FormSubscriptionDetails
    ''' <summary>
    ''' Friend so the caller can read the found account after the dialog closes.
    ''' </summary>
    Friend ReturnedAccount As ExpoSubscription.SubscriptionAccount = Nothing

    Private _addon As FenmelixAddon
	Private _username As String = Nothing

	Public Sub New(ByVal addon As FenmelixAddon, ByVal username As String)
		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		_addon = addon
		_username = username
	End Sub

    Private Sub frmSubscriptionDetails_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        txtAccountNumber.Text = _addon.LocallyStoredAccountInfo.AccountNumber
        txtEmail.Text = _addon.LocallyStoredAccountInfo.Email
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' The untrimmed text is checked, so whitespace-only input passes here and is trimmed only
        ' for the server call.
        If txtAccountNumber.Text = String.Empty Then
            MessageBox.Show("Please enter your account number!", "Missing data", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtAccountNumber.Focus()
            Exit Sub
        ElseIf txtEmail.Text = String.Empty Then
            MessageBox.Show("Please enter an email address!", "Missing data", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEmail.Focus()
            Exit Sub
        End If

        ' Shared by both server calls and checked afterwards to tell a connection error from an
        ' empty result.
        Dim err As String = Nothing
        Try
            ' A thrown exception is swallowed, and ReturnedAccount keeps its previous value, which
            ' is Nothing on a first attempt.
            ReturnedAccount = SubscriptionManager.GetAccountFromServer(txtAccountNumber.Text.Trim, txtEmail.Text.Trim, err)
        Catch ex As Exception

        End Try

        If ReturnedAccount IsNot Nothing Then
            MessageBox.Show("Account found!", "Account Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' The account is stored before the subscription lookup, so it stays saved even if no
            ' subscription is found or the user then cancels.
            _addon.LocallyStoredAccountInfo = ReturnedAccount
            ' The server's email replaces the typed one when they differ. Refresh repaints the
            ' form before the next blocking call.
            If txtEmail.Text <> ReturnedAccount.Email Then
                txtEmail.Text = ReturnedAccount.Email
                Refresh()
            End If

            _addon.Subscription = SubscriptionManager.GetSubscriptionFromServer(ReturnedAccount.AccountNumber, _addon.Code, _username, New SerialNumber(_addon), err)
            If _addon.Subscription IsNot Nothing Then
                ' Expired and current both close with OK. The caller tells them apart through
                ' Registration.Information.
                If _addon.Subscription.HasExpired Then
                    _addon.Registration.Information = New Registration.RegistrationInfo(Fenmelix.ACTExpo.Registration.RegistrationInfo.RegistrationType.SubscriptionIsExpired)
                    DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    _addon.Registration.Information = New Registration.RegistrationInfo(Fenmelix.ACTExpo.Registration.RegistrationInfo.RegistrationType.SubscriptionIsCurrent)
                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                ' In VB, Nothing compares equal to String.Empty, so an err left as Nothing falls
                ' through to the not-found message.
                If err <> String.Empty Then
                    SubscriptionManager.DisplayErrorConnectingMessage(err)
                Else
                    MessageBox.Show(String.Format("No subscription found for username '{0}' under this account!", _username), "No subscription found", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        Else
            If err <> String.Empty Then
                SubscriptionManager.DisplayErrorConnectingMessage(err)
            Else
                MessageBox.Show("Unable to locate your account! Please check the data you entered.", "Account Not Found", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

End Class
End Namespace
