''' <summary>
''' A two-step dialog: it first shows a choice panel, then a name-and-email form that is validated
''' before calling Plugin.ServiceClient.RegisterTrial. The dialog closes with OK only when that call
''' returns True. Both choice buttons open the same form, and the already-registered path only
''' changes the submit button's caption. The three Friend fields are passed as the last arguments of
''' that call.
''' </summary>
Public Class frmSubscription
	Friend ReturnedAPIKey As String
	Friend ReturnedCustomerID As String
	Friend ReturnedWasExistingUser As Boolean
	Private Sub frmSubscription_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		pnChoose.Visible = True
		pnNotRegistered.Visible = False
	End Sub
	Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
		' Checks run in order and stop at the first failure, focusing the offending box.
		If Me.txtFirstName.Text = String.Empty Then
			MessageBox.Show("You need to enter a first name!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
			Me.txtFirstName.Focus()
		ElseIf Me.txtLastName.Text = String.Empty Then
			MessageBox.Show("You need to enter a last name!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
			Me.txtLastName.Focus()
		ElseIf Me.txtEmail.Text = String.Empty Then
			MessageBox.Show("You need to enter an email address!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
			Me.txtEmail.Focus()
		ElseIf Not isValidEmailAddress(Me.txtEmail.Text) Then
			MessageBox.Show("You need to enter a valid email address!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
			' The whole address is selected so typing replaces it.
			Me.txtEmail.SelectionStart = 0
			Me.txtEmail.SelectionLength = txtEmail.Text.Length
			Me.txtEmail.Focus()
		Else
			' On a False result the dialog stays open, so the user can retry.
			If Plugin.ServiceClient.RegisterTrial(txtFirstName.Text, txtLastName.Text, txtEmail.Text, ReturnedCustomerID, ReturnedAPIKey, ReturnedWasExistingUser) Then
				Me.DialogResult = DialogResult.OK
			End If
		End If
	End Sub
	''' <summary>
	''' Malformed addresses make the MailMessage To list throw FormatException. Any other exception
	''' lands in the empty Catch, and the function then returns False by default.
	''' </summary>
	Public Function isValidEmailAddress(ByVal EmailAddress As String) As Boolean
		Try
			Dim A = New System.Net.Mail.MailMessage()
			A.[To].Add(EmailAddress)
			Return True
		Catch f As FormatException
			Return False
		Catch g As Exception
		End Try
	End Function

	Private Sub btnNewUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewUser.Click
		pnChoose.Visible = False
		pnNotRegistered.Visible = True
	End Sub
	Private Sub btnAlreadyRegistered_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlreadyRegistered.Click
		pnChoose.Visible = False
		pnNotRegistered.Visible = True
		' The click handler still calls RegisterTrial, whichever caption is shown.
		btnRegister.Text = "Lookup my registration information"
	End Sub
End Class
