' Lets the user edit the Stripe payment settings of one AutoFormV2 and saves them through
' ServiceClient. The form is built with the AutoFormV2. On Load it fetches any saved settings,
' fills the email-field combo from the form's fields, copies the saved values into the controls,
' and keeps live and test product lists only for products whose fields still exist. The two
' product lists are edited in a child dialog. On OK only the mode that is selected (live or test)
' is validated. Both modes are then packed into newSettings and either added or updated on the
' service.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class frmStripeSettings
	''' <summary>
	''' Stays Nothing when the service returns no saved settings; btnOK_Click then uses this to
	''' choose AddStripeSettings over UpdateStripeSettings.
	''' </summary>
	Dim currentStripeSettings As StripeSettings
	Dim _currentForm As AutoFormV2
    ''' <summary>
    ''' Working copies of the live and test product lists. They are replaced only when the
    ''' product-list dialog returns OK, and are saved by reference in GetEditedSettings.
    ''' </summary>
    Dim tempProductListLive As New List(Of StripeProduct)
    Dim tempProductListTest As New List(Of StripeProduct)
    ''' <summary>
    ''' Filled only after validation passes on OK, so a caller can read the saved settings once the
    ''' dialog returns OK.
    ''' </summary>
    Friend newSettings As New StripeSettings

	Private Sub frmAddonPaymentSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' _currentForm must already be set by the constructor, because both the service call and
		' PopulateFields read it.
		currentStripeSettings = ServiceClient.GetStripeSettings(_currentForm.ID, Plugin.CustomerUser.APIKey)
		' Must run before the email-field loop below, which searches the combo items this call
		' adds.
		PopulateFields()

		If Not currentStripeSettings Is Nothing Then
			chkStripeAskForBilling.Checked = currentStripeSettings.BillingAddressCollection
			chkStripeEmailPrefill.Checked = currentStripeSettings.EmailPrefill
			txtPublishableKey.Text = currentStripeSettings.PublishableKey
			txtSecretKey.Text = currentStripeSettings.SecretKey
            txtPublishableKeyTest.Text = currentStripeSettings.PublishableKeyTest
            txtSecretKeyTest.Text = currentStripeSettings.SecretKeyTest
            rbTest.Checked = currentStripeSettings.UseTest
            ' Tab index 1 holds the test controls and index 0 the live ones; btnOK_Click uses the
            ' same indexes.
            If currentStripeSettings.UseTest = True Then TabControl1.SelectTab(1)
            txtButtonText.Text = currentStripeSettings.ButtonText
            txtSuccessUrl.Text = currentStripeSettings.SuccessUrl
            txtCancelUrl.Text = currentStripeSettings.CancelUrl
            If Not currentStripeSettings.ProductDetailsLive Is Nothing Then
                rbStripeMultipleProductsLive.Checked = Not currentStripeSettings.ProductDetailsLive.IsSingleProduct
                txtStripeSingleProductIdLive.Text = currentStripeSettings.ProductDetailsLive.SingleProductStripeId
            End If
            If Not currentStripeSettings.ProductDetailsTest Is Nothing Then
                rbStripeMultipleProductsTest.Checked = Not currentStripeSettings.ProductDetailsTest.IsSingleProduct
                txtStripeSingleProductIdTest.Text = currentStripeSettings.ProductDetailsTest.SingleProductStripeId
            End If

            ' In VB a Nothing string compares equal to String.Empty, so a missing EmailField also
            ' skips the search. A saved name with no matching field leaves the combo unselected,
            ' and OK then rejects it if prefill is checked.
            If currentStripeSettings.EmailField <> String.Empty Then
                For intA = 0 To cboStripeEmailField.Items.Count - 1

                    ' The cast holds because PopulateFields adds only FieldDetailsAndSchema items.
                    Dim fieldDetail As FieldDetailsAndSchema = CType(cboStripeEmailField.Items(intA), FieldDetailsAndSchema)
                    If fieldDetail.DisplayName = currentStripeSettings.EmailField Then
                        cboStripeEmailField.SelectedIndex = intA
                        Exit For
                    End If
                Next
            End If
            ' Drops products whose field was removed from the form. For example, saved products
            ' for "Size" and "Colour" on a form that now has only "Size" leave one product.
            If Not currentStripeSettings.ProductDetailsLive Is Nothing Then
                tempProductListLive = GetCleanedProductList(currentStripeSettings.ProductDetailsLive.ProductList)
            End If
            If Not currentStripeSettings.ProductDetailsTest Is Nothing Then
                tempProductListTest = GetCleanedProductList(currentStripeSettings.ProductDetailsTest.ProductList)
            End If

        End If
	End Sub
    ''' <summary>
    ''' Keeps each product whose ProductField equals the DisplayName of some form field, in the
    ''' original order. Exit For stops a product being added twice when two fields share a name.
    ''' productList must not be Nothing, since For Each over Nothing throws.
    ''' </summary>
    Private Function GetCleanedProductList(productList As List(Of StripeProduct)) As List(Of StripeProduct)
        Dim newProductList As New List(Of StripeProduct)
        For Each stripeProduct In productList
            For Each field In _currentForm.FieldDetailsAndSchemas
                If stripeProduct.ProductField = field.DisplayName Then
                    newProductList.Add(stripeProduct)
                    Exit For
                End If
            Next
        Next
        Return newProductList
    End Function

    Public Sub New(ByVal form As AutoFormV2)
		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		_currentForm = form

	End Sub
	''' <summary>
	''' Clears the combo first, so calling this again does not duplicate the items.
	''' </summary>
	Private Sub PopulateFields()
		cboStripeEmailField.Items.Clear()

		For Each field In _currentForm.FieldDetailsAndSchemas
			cboStripeEmailField.Items.Add(field)

		Next
		' With DisplayMember set, the combo's Text is the field's DisplayName, which is what
		' GetEditedSettings saves and what Load matches against.
		cboStripeEmailField.DisplayMember = "DisplayName"

    End Sub
	''' <summary>
	''' Every text value is trimmed. Both the live and test product details are built whatever mode
	''' is selected, so switching mode does not discard the other mode's settings.
	''' </summary>
	Private Function GetEditedSettings() As StripeSettings
		Dim editedSettings As New StripeSettings
		editedSettings.BillingAddressCollection = chkStripeAskForBilling.Checked
		editedSettings.EmailPrefill = chkStripeEmailPrefill.Checked
		editedSettings.EmailField = cboStripeEmailField.Text.Trim
		editedSettings.PublishableKey = txtPublishableKey.Text.Trim
        editedSettings.SecretKey = txtSecretKey.Text.Trim
        editedSettings.PublishableKeyTest = txtPublishableKeyTest.Text.Trim
        editedSettings.SecretKeyTest = txtSecretKeyTest.Text.Trim
        editedSettings.UseTest = rbTest.Checked
        editedSettings.ButtonText = txtButtonText.Text.Trim
        editedSettings.SuccessUrl = txtSuccessUrl.Text.Trim
        editedSettings.CancelUrl = txtCancelUrl.Text.Trim
		editedSettings.ProductDetailsLive = New StripeProductDetails With {.ProductList = Me.tempProductListLive,
            .IsSingleProduct = rbStripeSingleProductLive.Checked,
            .SingleProductStripeId = txtStripeSingleProductIdLive.Text.Trim}
        editedSettings.ProductDetailsTest = New StripeProductDetails With {.ProductList = Me.tempProductListTest,
            .IsSingleProduct = rbStripeSingleProductTest.Checked,
            .SingleProductStripeId = txtStripeSingleProductIdTest.Text.Trim}
        Return editedSettings
	End Function
	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' The checks run in order and stop at the first failure, moving focus or the tab to the
		' control concerned.
		If chkStripeEmailPrefill.Checked AndAlso cboStripeEmailField.SelectedItem Is Nothing Then
			MessageBox.Show("You need to select the Email Address field or uncheck the 'Prefill Email Address with' checkbox!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
			cboStripeEmailField.Focus()
			Exit Sub
        End If
        ' Only the active mode is validated; the inactive mode's keys and products are saved
        ' unchecked.
        If rbTest.Checked Then
            If txtPublishableKeyTest.Text.Trim = String.Empty OrElse txtSecretKeyTest.Text.Trim = String.Empty Then
                MessageBox.Show("You need to enter test api keys!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl1.SelectTab(1)
                Exit Sub
            End If
            If rbStripeMultipleProductsTest.Checked AndAlso tempProductListTest.Count = 0 Then
                MessageBox.Show("You have selected the multiple product option but haven't added any product!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl1.SelectTab(1)
                ' Opens the product-list dialog straight away. Nothing is passed for sender and e
                ' because the handler does not use them.
                btnStripeMultipleProductsTest_Click(Nothing, Nothing)
                Exit Sub
            End If
            If rbStripeSingleProductTest.Checked AndAlso txtStripeSingleProductIdTest.Text.Trim = String.Empty Then
                MessageBox.Show("You need to enter a single product id since you selected the single product option!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl1.SelectTab(1)
                txtStripeSingleProductIdTest.Focus()
                Exit Sub
            End If
        Else
            If txtPublishableKey.Text.Trim = String.Empty OrElse txtSecretKey.Text.Trim = String.Empty Then
                MessageBox.Show("You need to enter live api keys!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl1.SelectTab(0)
                Exit Sub
            End If
            If rbStripeMultipleProductsLive.Checked AndAlso tempProductListLive.Count = 0 Then
                MessageBox.Show("You have selected the multiple product option but haven't added any product!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl1.SelectTab(0)
                btnStripeMultipleProductsLive_Click(Nothing, Nothing)
                Exit Sub
            End If
            If rbStripeSingleProductLive.Checked AndAlso txtStripeSingleProductIdLive.Text.Trim = String.Empty Then
                MessageBox.Show("You need to enter a single product id since you selected the single product option!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl1.SelectTab(0)
                txtStripeSingleProductIdLive.Focus()
                Exit Sub
            End If
        End If



        newSettings = GetEditedSettings()
		' Add or update depends only on whether settings existed at Load, not on what the user
		' changed.
		If Not currentStripeSettings Is Nothing Then
            If ServiceClient.UpdateStripeSettings(_currentForm.ID, Plugin.CustomerUser.APIKey, newSettings) = True Then
                MessageBox.Show("Your Stripe settings have been updated successfully on portal.example.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Setting DialogResult on a modal form closes it. On failure it is left unset, so
                ' the form stays open and the user can retry.
                Me.DialogResult = DialogResult.OK
            Else
				MessageBox.Show("Unable to update your Stripe settings on portal.example", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else

            If ServiceClient.AddStripeSettings(_currentForm.ID, Plugin.CustomerUser.APIKey, newSettings) = True Then
                MessageBox.Show("Your Stripe settings have been added successfully to portal.example.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DialogResult = DialogResult.OK
            Else
				MessageBox.Show("Unable to add your Stripe settings to portal.example", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
	End Sub

	Private Sub chkStripeEmailPrefill_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStripeEmailPrefill.CheckedChanged
		' Also fires when Load sets Checked to a different value, so the combo's enabled state
		' follows the loaded setting.
		cboStripeEmailField.Enabled = chkStripeEmailPrefill.Checked
    End Sub

    Private Sub btnStripeMultipleProductsLive_Click(sender As Object, e As EventArgs) Handles btnStripeMultipleProductsLive.Click
        ' The dialog gets the current list; if it is cancelled the old list is kept.
        Dim frm As New frmStripeMultipleProductList(_currentForm, Me.tempProductListLive, False)
        If frm.ShowDialog = DialogResult.OK Then
            tempProductListLive = frm.returnedProductList
        End If
    End Sub
    Private Sub btnStripeMultipleProductsTest_Click(sender As Object, e As EventArgs) Handles btnStripeMultipleProductsTest.Click
        Dim frm As New frmStripeMultipleProductList(_currentForm, Me.tempProductListTest, True)
        If frm.ShowDialog = DialogResult.OK Then
            tempProductListTest = frm.returnedProductList
        End If
    End Sub


End Class
