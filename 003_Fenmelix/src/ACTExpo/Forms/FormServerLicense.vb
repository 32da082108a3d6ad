' Shows the registration server's record for one license number in a text box and lets the user
' copy it. The constructor stores the number. The Load handler asks the server's SOAP client for
' that license and writes each field as its own line. The form closes itself when the call throws
' or returns nothing. The copy button puts the assembled text on the clipboard.
Namespace ACTExpo.Forms
Public Class FormServerLicense
    Private _licenseNumber As String
    Public Sub New(ByVal licenseNumber As String)
        InitializeComponent()
        _licenseNumber = licenseNumber
    End Sub

    Private Sub frmServerLicense_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim service As ExpoRegService.ExpoRegServiceSoapClient = RegistrationServer.GetServiceClient()
        Dim existingLicense As ExpoRegService.ExpoLicense = Nothing

        Try
            ' Any exception from this call is reported as a connection issue. Return is needed
            ' because Close does not end this handler, and without it the null branch below would
            ' also run.
            existingLicense = service.GetLicenseByNumber(_licenseNumber)
        Catch ex As Exception
            MessageBox.Show("Unable to connect to the registration server!", "Connection issue", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Return
        End Try

        If existingLicense IsNot Nothing Then
            TextBox1.Text += String.Format("License number: {0}{1}", _licenseNumber, vbCrLf)
            TextBox1.Text += String.Format("For username: {0}{1}", existingLicense.Username, vbCrLf)
            ' The reassignment line is written only when earlier usernames exist. For example, two
            ' old names "a" and "b" give "Reassigned from: a, b".
            If existingLicense.OldUsernames.Count > 0 Then
                TextBox1.Text += String.Format("Reassigned from: {0}{1}", Join(existingLicense.OldUsernames.ToArray, ", "), vbCrLf)
            End If
            ' Repeating {1} leaves a blank line between the license summary and the reference
            ' fields below it.
            TextBox1.Text += String.Format("Valid for Act! v.{0} or earlier{1}{1}", existingLicense.MaxValidVersion, vbCrLf)
            TextBox1.Text += String.Format("Reference Id: {0}{1}", existingLicense.Id, vbCrLf)
            TextBox1.Text += String.Format("Transaction code: {0}{1}", existingLicense.TransactionCode, vbCrLf)
            TextBox1.Text += String.Format("Email: {0}{1}", existingLicense.Email, vbCrLf)
            TextBox1.Text += String.Format("Registration date: {0}{1}", existingLicense.RegisteredDate.ToString(), vbCrLf)
        Else
            MessageBox.Show("Unable to find this license on the server! Please contact support@vendor.example.", "No result found", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End If
    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCopy.Click
        Try
            ' Any clipboard exception is swallowed, so a failed copy shows no error.
            Clipboard.SetText(TextBox1.Text)
        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
