''' <summary>
''' Shows the customer's subscription account and walks the user through registering when no account
''' is found. On load, the stored customer ID and API key are sent to the service client. The
''' resulting CustomerUser decides whether ToggleCustomerInfo shows the read-only account view or
''' opens the subscription login dialog. ValidateCustomerInfo looks up the entered credentials,
''' saves them to the database settings on success and switches to the account view, so the two
''' methods call each other. The validate button also acts as a copy button, depending on its
''' caption. The reset menu returns the form to the entry fields, filling them from the clipboard
''' when it can.
''' </summary>
Public Class frmSubscriptionInfo


    Private Sub frmSubscriptionInfo_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try
            ' Both values are read from the database-location settings that ValidateCustomerInfo
            ' writes. If the call throws, the exception is swallowed and CustomerUser keeps its
            ' earlier value.
            CustomerUser = ServiceClient.GetUser(ThisAddon.ApplicationSettings.GetSetting(AppSettings.CUSTOMERID, Fenmelix.ACTExpo.ApplicationSettings.Location.Database), ThisAddon.ApplicationSettings.GetSetting(AppSettings.APIKEY, Fenmelix.ACTExpo.ApplicationSettings.Location.Database))
        Catch ex As Exception

        End Try

        If Not CustomerUser Is Nothing Then
            ToggleCustomerInfo(True)
        Else
            ToggleCustomerInfo(False)
        End If
    End Sub

    ''' <summary>
    ''' Registered=True shows the labels and fills them from CustomerUser. Registered=False shows
    ''' the text boxes and opens the login dialog.
    ''' </summary>
    Private Sub ToggleCustomerInfo(ByVal Registered As Boolean)
        lbAPIKey.Visible = Registered
        txtAPIKey.Visible = Not Registered
        lbCustomerID.Visible = Registered
        txtCustomerNumber.Visible = Not Registered
        If Registered Then btnValidate.Text = "Copy"

        If Registered = False Then
            Dim frmLogin As New frmSubscription

            ' The login dialog supplies the key, the ID and whether the user already existed. Any
            ' result other than OK closes this form.
            If frmLogin.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                txtAPIKey.Text = frmLogin.ReturnedAPIKey
                txtCustomerNumber.Text = frmLogin.ReturnedCustomerID

                'We have all the info we need to register the user. 
                Dim inExistingCustomer As Boolean = frmLogin.ReturnedWasExistingUser
                ' On success this stores the credentials and calls ToggleCustomerInfo(True), which
                ' fills the account view before the GDPR check below runs.
                ValidateCustomerInfo(inExistingCustomer)

                'New users should sign the GDPR declaration unless they already did in the past.
                Dim gdprDetails As AutoForms.GdprDeclarationDetails = Nothing
                ' Only existing users are looked up on the server, so a new user always has
                ' gdprDetails as Nothing and is shown the declaration.
                If frmLogin.ReturnedWasExistingUser Then gdprDetails = ServiceClient.GetGdprDeclarationDetails(CustomerUser)

                If gdprDetails Is Nothing Then
                    'User has not yet signed the GDPR declaration
                    Dim frmGDPRDeclaration As New frmGDPRDeclaration
                    ' Declining the declaration closes this form.
                    If Not frmGDPRDeclaration.ShowDialog() = System.Windows.Forms.DialogResult.OK Then Me.Close()
                End If

            Else
                Me.Close()
            End If

        Else
            'Get Customer Status!
            CustomerUserStatus = GetCustomerStatus()

            lbAPIKey.Text = CustomerUser.APIKey
            lbCustomerID.Text = CustomerUser.CustomerID

            ' Empty company and phone values are shown as "N/A".
            If CustomerUser.Company <> String.Empty Then
                lbCompany.Text = CustomerUser.Company
            Else
                lbCompany.Text = "N/A"
            End If
            lbFirstname.Text = CustomerUser.FirstName
            lbLastname.Text = CustomerUser.LastName

            If CustomerUser.Phone <> String.Empty Then
                lbPhone.Text = CustomerUser.Phone
            Else
                lbPhone.Text = "N/A"
            End If

            lbEmail.Text = CustomerUser.Email
            lbStartDate.Text = CustomerUser.DateStart.Date

            ' Registration types at or above Standard show an import count instead of an end date.
            ' For example, an ImportCountLeft of 0 shows "0 form result (30 imported in the last
            ' 30 days)", and 1 shows "1 form result" with no plural s.
            If CustomerUserStatus.RegistrationType >= CustomerStatus.TypeOfPaidAccount.Standard Then
                lbEnds.Text = "Can import:"
                If CustomerUser.ImportCountLeft <= 0 Then
                    Dim usedImportCount As Integer = (30 - CustomerUser.ImportCountLeft)
                    lbEndDate.Text = String.Format("0 form result ({0} imported in the last 30 days)", usedImportCount.ToString)
                Else
                    lbEndDate.Text = String.Format("{0} form result{1}", CustomerUser.ImportCountLeft.ToString, IIf(Math.Abs(CustomerUser.ImportCountLeft) > 1, "s", ""))
                End If
            Else
                lbEndDate.Text = CustomerUser.DateEnd.Date
            End If

            ' The trial panel uses the same threshold as the import count above.
            If CustomerUserStatus.RegistrationType >= CustomerStatus.TypeOfPaidAccount.Standard Then
                pnTrialVersion.Visible = True
            Else
                pnTrialVersion.Visible = False
            End If

            lbMaximumCount.Text = CustomerUser.MaxDatabases.ToString

            ' In this view the button reads "Copy", so it is enabled only when there is a key and
            ' an ID to copy.
            btnValidate.Enabled = lbAPIKey.Text <> "" AndAlso lbCustomerID.Text <> ""

            ' The quota > 0 test keeps the percentage from dividing by zero. For example, 45 MB
            ' used of a 30 MB quota gives 150%, and the label turns red. A failed size query
            ' leaves the label unchanged.
            If CustomerUserStatus.AccountType = CustomerStatus.TypeOfPaidAccount.Pro AndAlso CustomerUser.AttachmentQuota > 0 Then
                Try
                    Dim attachmentsLast30DaysMB As Double = ServiceClient.GetAttachmentsSizeLast30Days(CustomerUser.APIKey)
                    Dim recordsAttachmentPercentage As Decimal = (100 * attachmentsLast30DaysMB / CustomerUser.AttachmentQuota)
                    If recordsAttachmentPercentage > 100 Then lbAttachments.ForeColor = Color.Red
                    lbAttachments.Text = String.Format("{0}% ({1} MB Used out of {2} MB Allowed)", Format(recordsAttachmentPercentage, "0"), Format(attachmentsLast30DaysMB, "0.00"), CustomerUser.AttachmentQuota)
                Catch ex As Exception

                End Try
            Else
                lbAttachments.Text = "N/A"
            End If

            ' The count is fetched from the service only while it still holds -1, so a value set
            ' by an earlier call is reused.
            If AllFormsUploadCount = -1 Then AllFormsUploadCount = ServiceClient.GetAllUploadedCount(CustomerUser.APIKey)
            Dim RemainingRecords As Integer = (CustomerUser.UploadRecordQuota - AllFormsUploadCount)
            ' Example: 250 uploads against a quota of 1000 displays "25% (250 Uploaded out of 1000
            ' Allowed)".
            Dim uploadPercentage As Decimal = 100 * AllFormsUploadCount / CustomerUser.UploadRecordQuota
            lbUploaded.Text = String.Format("{0}% ({1} Uploaded out of {2} Allowed)", Format(uploadPercentage, "0"), AllFormsUploadCount, CustomerUser.UploadRecordQuota)

            udKeep.Value = CustomerUser.KeepAfterImportPeriod
        End If
    End Sub

    Private Sub btnValidate_Click(sender As System.Object, e As System.EventArgs) Handles btnValidate.Click
        ' The caption is set to "Copy" by ToggleCustomerInfo and to "Validate" by mnuReset. It is
        ' compared in lower case.
        If CType(sender, Button).Text.ToLower = "validate" Then
            ValidateCustomerInfo(False)
        ElseIf CType(sender, Button).Text.ToLower = "copy" Then
            Clipboard.SetText(lbAPIKey.Text)
        End If
    End Sub

    ''' <summary>
    ''' Counts failed lookups for the life of the form.
    ''' </summary>
    Dim Count As Integer
    ''' <summary>
    ''' IsExistingCustomer only chooses the success message.
    ''' </summary>
    Private Sub ValidateCustomerInfo(ByVal IsExistingCustomer As Boolean)

        If txtCustomerNumber.Text = "" Then
            MessageBox.Show("Please enter the Customer ID.", ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK)
            txtCustomerNumber.Focus()
            Exit Sub
        End If

        If txtAPIKey.Text = "" Then
            MessageBox.Show("Please enter the API Key.", ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK)
            txtAPIKey.Focus()
            Exit Sub
        End If

        ' Without a service client the entered values are neither checked nor saved.
        If ServiceClient Is Nothing Then
            Exit Sub
        End If

        Try
            CustomerUser = ServiceClient.GetUser(txtCustomerNumber.Text, txtAPIKey.Text)
        Catch ex As Exception

        End Try

        If Not CustomerUser Is Nothing Then
            ' The values are saved to the database location so that the next Load finds this
            ' customer.
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.CUSTOMERID, CustomerUser.CustomerID, Fenmelix.ACTExpo.ApplicationSettings.Location.Database)
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.APIKEY, CustomerUser.APIKey, Fenmelix.ACTExpo.ApplicationSettings.Location.Database)
            If IsExistingCustomer = True Then
                MessageBox.Show("Registration information found on the subscriptions.example server.", ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            Else
                MessageBox.Show("You are now registered.", ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            End If
            ToggleCustomerInfo(True)
        Else
            Count += 1
            MessageBox.Show("We could not find your registration information on the subscriptions.example server!", ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            ' On the third failed lookup, DialogResult is set to Cancel, which ends the dialog
            ' when it was opened with ShowDialog.
            If Count = 3 Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        End If

    End Sub

    Private Sub txtCustomerNumber_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtCustomerNumber.TextChanged
        ' Validation needs both fields, so the button is enabled only when neither is empty.
        btnValidate.Enabled = txtCustomerNumber.Text <> "" AndAlso txtAPIKey.Text <> ""
    End Sub

    Private Sub txtAPIKey_TextChanged(sender As Object, e As System.EventArgs) Handles txtAPIKey.TextChanged
        btnValidate.Enabled = txtCustomerNumber.Text <> "" AndAlso txtAPIKey.Text <> ""
    End Sub

    ''' <summary>
    ''' Switches back to the editable fields without clearing CustomerUser or the stored settings.
    ''' </summary>
    Private Sub mnuReset_Click(sender As System.Object, e As System.EventArgs) Handles mnuReset.Click
        lbAPIKey.Visible = False
        lbCustomerID.Visible = False
        txtAPIKey.Visible = True
        txtCustomerNumber.Visible = True
        btnValidate.Text = "Validate"

        Try
            Dim tmp As String = Clipboard.GetText
            ' Clipboard text of the form "^^[123?abc" fills in customer ID "123" and API key
            ' "abc". Text with no "?" throws on result(1) after the ID is set, and the Catch keeps
            ' that partial fill.
            If tmp.StartsWith("^^[") Then
                tmp = tmp.Replace("^^[", "")
                Dim result() As String = Split(tmp, "?", , )
                txtCustomerNumber.Text = result(0)
                txtAPIKey.Text = result(1)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        ' Setting DialogResult to OK is what closes the modal form.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnUpdateKeep_Click(sender As Object, e As EventArgs) Handles btnUpdateKeep.Click
        ' CustomerUser is updated only after the server confirms the new keep period, so on
        ' failure the local value still matches the server.
        If ServiceClient.SetKeepPeriod(CustomerUser.CustomerID, CustomerUser.APIKey, udKeep.Value) = True Then
            CustomerUser.KeepAfterImportPeriod = udKeep.Value
            MessageBox.Show("The Keep period after importing has been updated successfully on the server!", ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        Else
            MessageBox.Show("Unable to update the Keep period on the server!", ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End If
    End Sub
End Class
