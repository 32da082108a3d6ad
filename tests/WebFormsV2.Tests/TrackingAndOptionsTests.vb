' 013's tracking, save-and-resume, payment and add-on windows and its options, each opened from
' the main window's menu, their effect saved on the web-forms service's stand-in (or in the
' add-on's settings), and the plans and add-on subscriptions they are left to.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

<Collection("WebFormsV2")>
Public Class TrackingAndOptionsTests
    Private ReadOnly Host As WebFormsV2Host

    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

    ''' <summary>A control of a window by its member's name (the windows 013 lacked make theirs without names).</summary>
    Private Shared Function Ctl(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        ' Reads the window's member field by name instead of searching Controls. The cast throws
        ' if the member is not a T.
        Return CType(WebFormsV2Host.Field(f, name), T)
    End Function

    Private Shared Function Click(ByVal f As Form, ByVal button As String) As Boolean
        ' Same as the clicks in the other test files, but the button is found through its member
        ' field.
        Ctl(Of Button)(f, button).PerformClick()
        Return True
    End Function

    ''' <summary>A paid account (A regular, B pro) with one contact form.</summary>
    Private Function PaidForm(ByVal serviceType As String, ByRef user As CustomerUser) As AutoFormV2
        ' user comes back ByRef because the callers need its APIKey and CustomerID to read the
        ' service directly.
        user = Host.Paid(Host.Account(), serviceType)
        ' The field order matters later: the Stripe tests expect the e-mail combo's index 1 to
        ' give "E-mail".
        Return Host.NewForm(user, "Tracked V2", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name"), WebFormsV2Host.Field("TBL_CONTACT.EMAIL", "E-mail", TypeOfField.Email)})
    End Function

    ''' <summary>Opens the main window and clicks its menu item, answering the windows as given.</summary>
    Private Function FromMenu(ByVal item As String, Optional ByVal answers As Dictionary(Of String, Func(Of Form, Boolean)) = Nothing) As List(Of String)
        Return Host.Main(Sub(f) WebFormsV2Host.Menu(f, item), answers)
    End Function

    ''' <summary>
    ''' This is the exact entry the host records for the service's success box, shared by the
    ''' tracking tests.
    ''' </summary>
    Private Const Saved As String = "MessageBoxForm|Your changes have been successfully saved on the AutomaticWebForms.com server."

    <Fact>
    Public Sub GoogleAnalyticsCodeIsSavedOnTheService()
        Dim user As CustomerUser = Nothing
        Dim form = PaidForm("A", user)
        Dim opened = FromMenu("mnuGoogleAnalytics", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmGoogleAnalytics", Function(f)
                                       Ctl(Of TextBox)(f, "txtGoogleAnalytics").Text = "<script>gtag('config', 'G-TEST');</script>"
                                       Return Click(f, "btnOK")
                                   End Function}})
        Assert.Equal({Saved, "frmGoogleAnalytics", "frmMain"}, opened)
        ' Read back through the client with the form's ID and API key, not through the window.
        Assert.Equal("<script>gtag('config', 'G-TEST');</script>", Host.Client.GetFormTrackingData(form.ID, user.APIKey).GoogleAnalytics)
    End Sub

    <Fact>
    Public Sub GoogleAnalyticsIsRefusedToATrial()
        Dim user = Host.Account()
        Host.NewForm(user, "Trial V2", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        ' The trial account gets only the refusal box; no tracking window opens.
        Assert.Equal({"MessageBoxForm|This feature requires a paid subscription!", "frmMain"}, FromMenu("mnuGoogleAnalytics"))
    End Sub

    <Fact>
    Public Sub FacebookPixelsAreSavedBesideTheGoogleAnalyticsCode()
        Dim user As CustomerUser = Nothing
        Dim form = PaidForm("B", user)
        ' Seeding a Google Analytics code first checks that saving the pixels keeps it on the same
        ' tracking record.
        Host.Client.AddFormTrackingData(form.ID, user.APIKey, New TrackingData With {.GoogleAnalytics = "G-KEPT"})
        Dim opened = FromMenu("mnuFacebookPixels", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmfacebookPixels", Function(f)
                                      Ctl(Of TextBox)(f, "txtPixelMainPage").Text = "fbq('track', 'PageView');"
                                      Ctl(Of TextBox)(f, "txtPixelThankYou").Text = "fbq('track', 'Lead');"
                                      Return Click(f, "btnOK")
                                  End Function}})
        Assert.Equal({Saved, "frmfacebookPixels", "frmMain"}, opened)
        Dim tracking = Host.Client.GetFormTrackingData(form.ID, user.APIKey)
        Assert.Equal("fbq('track', 'PageView');", tracking.FacebookPixel.MainPage)
        Assert.Equal("fbq('track', 'Lead');", tracking.FacebookPixel.ThankYouPage)
        Assert.Equal("G-KEPT", tracking.GoogleAnalytics)
    End Sub

    <Fact>
    Public Sub FacebookPixelsAndSaveAndResumeAreLeftToTheProPlan()
        Dim user As CustomerUser = Nothing
        PaidForm("A", user)
        Const refused = "MessageBoxForm|This feature requires a subscription to our Pro plan!"
        ' The same account is refused on both menu items with one message, and neither window
        ' opens.
        Assert.Equal({refused, "frmMain"}, FromMenu("mnuFacebookPixels"))
        Assert.Equal({refused, "frmMain"}, FromMenu("mnuSaveAndResumeDetails"))
    End Sub

    <Fact>
    Public Sub SaveAndResumeSettingsAreSavedOnTheService()
        Dim user As CustomerUser = Nothing
        Dim form = PaidForm("B", user)
        Dim opened = FromMenu("mnuSaveAndResumeDetails", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmSaveAndResume", Function(f)
                                     Ctl(Of CheckBox)(f, "chkAllowed").Checked = True
                                     Ctl(Of TextBox)(f, "txtSaveButtonText").Text = "Save for later"
                                     Ctl(Of TextBox)(f, "txtFromEmail").Text = "forms@example.com"
                                     Return Click(f, "btnOK")
                                 End Function}})
        ' This success text differs from the Saved constant, so it is spelled out.
        Assert.Equal({"MessageBoxForm|Your Save and Resume settings have been successfully updated on AutomaticWebForms.com server!", "frmSaveAndResume", "frmMain"}, opened)
        Dim details = Host.Client.GetSaveAndResumeDetails(form.ID, user.APIKey)
        Assert.True(details.Allowed)
        Assert.Equal("Save for later", details.ButtonText)
        Assert.Equal("forms@example.com", details.FromEmail)
    End Sub

    <Fact>
    Public Sub SaveAndResumeNeedsAFromAddress()
        Dim user As CustomerUser = Nothing
        Dim form = PaidForm("B", user)
        Dim opened = FromMenu("mnuSaveAndResumeDetails", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmSaveAndResume", Function(f)
                                     Ctl(Of CheckBox)(f, "chkAllowed").Checked = True
                                     ' OK without a From address shows the message and keeps the
                                     ' window open; Cancel then closes it.
                                     Click(f, "btnOK")
                                     Return Click(f, "btnCancel")
                                 End Function}})
        Assert.Equal({"MessageBoxForm|You need to enter a From Email address!", "frmSaveAndResume", "frmMain"}, opened)
        ' Nothing was stored, so the service returns no details for the form.
        Assert.Null(Host.Client.GetSaveAndResumeDetails(form.ID, user.APIKey))
    End Sub

    <Fact>
    Public Sub PaymentSettingsAreRefusedWithoutTheAddon()
        Dim user As CustomerUser = Nothing
        PaidForm("B", user)
        ' The question offers the add-on's page: answered No.
        Dim asked As String = Nothing
        Dim opened = FromMenu("mnuPaymentSettings", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"MessageBoxForm", Function(f)
                                   ' The answer reads the box's private text by reflection and
                                   ' answers No itself. Handled this way, the box is not recorded,
                                   ' so the list holds only frmMain.
                                   asked = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                   f.DialogResult = DialogResult.No
                                   Return False
                               End Function}})
        Assert.Equal({"frmMain"}, opened)
        ' StartsWith is used because the question continues past this sentence.
        Assert.StartsWith("To use this option, you need to subscription to the Payment Add-on service.", asked)
    End Sub

    <Fact>
    Public Sub PaymentAndStripeSettingsAreSavedOnceTheAddonIsPaid()
        Dim user As CustomerUser = Nothing
        Dim form = PaidForm("B", user)
        ' Marks the add-on paid for this customer, expiring a year from today, so the payment
        ' window opens instead of the question.
        Host.Service.MakeAddonPaid(user.CustomerID, "P", Now.Date.AddYears(1))
        Dim opened = FromMenu("mnuPaymentSettings", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmPaymentSettings", Function(f)
                                       Ctl(Of CheckBox)(f, "chkEnabled").Checked = True
                                       Ctl(Of CheckBox)(f, "chkStripeEnabled").Checked = True
                                       Ctl(Of TextBox)(f, "txtButtonText").Text = "Pay now"
                                       ' The Stripe window opens from inside the payment window,
                                       ' so frmStripeSettings is listed before frmPaymentSettings.
                                       Click(f, "btnStripeSettings")
                                       Return Click(f, "btnOK")
                                   End Function},
            {"frmStripeSettings", Function(f)
                                      Ctl(Of RadioButton)(f, "rbTest").Checked = True
                                      ' Index 1 is asserted below to be the "E-mail" field.
                                      Ctl(Of ComboBox)(f, "cboStripeEmailField").SelectedIndex = 1
                                      Ctl(Of TextBox)(f, "txtPublishableKeyTest").Text = "pk_test_1"
                                      Ctl(Of TextBox)(f, "txtSecretKeyTest").Text = "sk_test_1"
                                      Ctl(Of TextBox)(f, "txtStripeSingleProductIdTest").Text = "prod_1"
                                      Return Click(f, "btnOK")
                                  End Function}})
        ' The success box comes from the Stripe window's OK, before that window closes.
        Assert.Equal({"MessageBoxForm|Your Stripe settings have been added successfully to portal.example.", "frmStripeSettings", "frmPaymentSettings", "frmMain"}, opened)
        Dim payment = Host.Client.GetPaymentSettings(form.ID, user.APIKey)
        Assert.True(payment.Enabled AndAlso payment.StripeEnabled)
        Assert.Equal("Pay now", payment.ButtonText)
        Dim stripe = Host.Client.GetStripeSettings(form.ID, user.APIKey)
        Assert.True(stripe.UseTest)
        Assert.Equal("sk_test_1", stripe.SecretKeyTest)
        Assert.Equal("E-mail", stripe.EmailField)
        Assert.Equal("prod_1", stripe.ProductDetailsTest.SingleProductStripeId)
    End Sub

    <Fact>
    Public Sub StripeTestModeNeedsTheTestKeys()
        Dim user As CustomerUser = Nothing
        Dim form = PaidForm("B", user)
        Host.Service.MakeAddonPaid(user.CustomerID, "P", Now.Date.AddYears(1))
        Dim opened = FromMenu("mnuPaymentSettings", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmPaymentSettings", Function(f)
                                       Ctl(Of CheckBox)(f, "chkStripeEnabled").Checked = True
                                       Click(f, "btnStripeSettings")
                                       Return True
                                   End Function},
            {"frmStripeSettings", Function(f)
                                      Ctl(Of RadioButton)(f, "rbTest").Checked = True
                                      Ctl(Of ComboBox)(f, "cboStripeEmailField").SelectedIndex = 1
                                      Ctl(Of TextBox)(f, "txtPublishableKeyTest").Text = "pk_test_1"
                                      ' OK is refused without the secret test key, and Cancel
                                      ' closes the Stripe window.
                                      Click(f, "btnOK")
                                      Return Click(f, "btnCancel")
                                  End Function}})
        Assert.Equal({"MessageBoxForm|You need to enter test api keys!", "frmStripeSettings", "frmPaymentSettings", "frmMain"}, opened)
        ' Nothing reached the service, so no Stripe settings exist for the form.
        Assert.Null(Host.Client.GetStripeSettings(form.ID, user.APIKey))
    End Sub

    <Fact>
    Public Sub StripeProductsOfADropdownsValuesAreSavedWithTheSettings()
        Dim user = Host.Paid(Host.Account(), "B")
        Dim plan = WebFormsV2Host.Field("TBL_CONTACT.USER1", "Plan", TypeOfField.DropdownLimitedToList_Text)
        ' The items are "~"-separated, giving Gold and Silver. The product list's row 0 is Gold,
        ' as asserted.
        plan.DropdownItems = "Gold~Silver"
        Dim form = Host.NewForm(user, "Products V2", {plan})
        Host.Service.MakeAddonPaid(user.CustomerID, "P", Now.Date.AddYears(1))
        Dim opened = FromMenu("mnuPaymentSettings", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmPaymentSettings", Function(f)
                                       Ctl(Of CheckBox)(f, "chkStripeEnabled").Checked = True
                                       Click(f, "btnStripeSettings")
                                       ' The payment window is cancelled, yet the Stripe settings
                                       ' are saved, because the Stripe window's own OK saves them.
                                       Return Click(f, "btnCancel")
                                   End Function},
            {"frmStripeSettings", Function(f)
                                      Ctl(Of CheckBox)(f, "chkStripeEmailPrefill").Checked = False
                                      Ctl(Of RadioButton)(f, "rbTest").Checked = True
                                      Ctl(Of TextBox)(f, "txtPublishableKeyTest").Text = "pk_test_1"
                                      Ctl(Of TextBox)(f, "txtSecretKeyTest").Text = "sk_test_1"
                                      ' The second tab holds the multiple-products choice and its
                                      ' button.
                                      Ctl(Of TabControl)(f, "TabControl1").SelectedIndex = 1
                                      Ctl(Of RadioButton)(f, "rbStripeMultipleProductsTest").Checked = True
                                      Click(f, "btnStripeMultipleProductsTest")
                                      Return Click(f, "btnOK")
                                  End Function},
            {"frmStripeMultipleProductList", Function(f)
                                                 ' SubItems(1) is the Stripe ID column. Only Gold's
                                                 ' row gets an ID.
                                                 Ctl(Of ListView)(f, "lvw").Items(0).SubItems(1).Text = "price_gold"
                                                 Click(f, "btnSave")
                                                 Return Click(f, "btnOK")
                                             End Function}})
        ' The product list closes before the Stripe save's message box is shown.
        Assert.Equal({"frmStripeMultipleProductList", "MessageBoxForm|Your Stripe settings have been added successfully to portal.example.", "frmStripeSettings", "frmPaymentSettings", "frmMain"}, opened)
        ' Single throws unless exactly one product was saved: Silver's row, left without an ID,
        ' isn't among them.
        Dim product = CType(Host.Client.GetStripeSettings(form.ID, user.APIKey).ProductDetailsTest, StripeProductDetails).ProductList.Single()
        Assert.Equal({"Plan", "Gold", "price_gold"}, {product.ProductField, product.ProductFieldValue, product.StripeProductId})
    End Sub

    <Fact>
    Public Sub StripeProductsEditedAgainKeepTheirQuantityField()
        Dim plan = WebFormsV2Host.Field("TBL_CONTACT.USER1", "Plan", TypeOfField.DropdownLimitedToList_Text)
        plan.DropdownItems = "Gold~Silver"
        ' No service is involved here. The form exists only in memory, and the list window is
        ' built directly with one saved product, Gold, whose quantity field is Seats.
        Dim form As New AutoFormV2 With {.FieldDetailsAndSchemas = {plan, WebFormsV2Host.Field("TBL_CONTACT.USER2", "Seats", TypeOfField.Numeric)}.ToList()}
        Dim gold As New StripeProduct With {.ProductField = "Plan", .ProductFieldValue = "Gold", .StripeProductId = "price_gold", .QuantityField = "Seats"}
        Dim list As New Fenmelix.AutomaticWebFormsV2.frmStripeMultipleProductList(form, New List(Of StripeProduct) From {gold}, True)
        WebFormsV2Host.Answer(Sub() list.ShowDialog(), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmStripeMultipleProductList", Function(f)
                                                 ' Giving Silver an ID makes a second product in the
                                                 ' list.
                                                 Ctl(Of ListView)(f, "lvw").Items(1).SubItems(1).Text = "price_silver"
                                                 Click(f, "btnSave")
                                                 Return Click(f, "btnOK")
                                             End Function}})
        ' The window's private result list holds two products, and both have Seats as their
        ' quantity field. Gold's is kept, and Silver's matches it.
        Assert.Equal({"Seats", "Seats"}, CType(WebFormsV2Host.Field(list, "returnedProductList"), List(Of StripeProduct)).Select(Function(p) p.QuantityField))
    End Sub

    <Fact>
    Public Sub AddonTransactionCodeIsRegisteredWithTheService()
        Dim user As CustomerUser = Nothing
        PaidForm("A", user)
        Dim opened = FromMenu("mnuSubscribeAddon", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmSubscribeAddon", Function(f)
                                      Ctl(Of TextBox)(f, "txtTransactionCode").Text = "TX-PAYMENT-1"
                                      Return Click(f, "btnOK")
                                  End Function}})
        ' The stand-in accepts no transaction code: the service's answer is shown and no add-on added.
        Assert.Equal({"frmSubscribeAddon", "MessageBoxForm|The transaction code is not valid.", "frmMain"}, opened)
        ' No subscription was recorded for the account.
        Assert.Empty(Host.Client.GetAddonSubscriptions(user.APIKey))
    End Sub

    <Fact>
    Public Sub AddonsAreRefusedToATrial()
        Dim user = Host.Account()
        Host.NewForm(user, "Trial V2", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        ' The trial account gets only this box; no add-on window opens.
        Assert.Equal({"MessageBoxForm|You need to subscribe to a paid plan first!", "frmMain"}, FromMenu("mnuSubscribeAddon"))
    End Sub

    <Fact>
    Public Sub SyncOptionsShowTheFormsOfTheMasterDatabase()
        Dim user = Host.Account()
        ' The plugin's core database name is kept so Finally can restore it. It is also the
        ' settings key the sync choice is stored under.
        Dim core = CStr(WebFormsV2Host.Member("Plugin", "CoreDatabaseName"))
        Host.NewForm(user, "Here V2", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        ' The master's form is added straight through the client under the database "Master". That
        ' matches "Master.pad" with its extension dropped.
        Host.Client.AddFormV2(user.CustomerID, user.APIKey, New AutoFormV2 With {.Name = "Master V2", .DatabaseName = "Master", .EntityTypeID = "1",
            .FieldDetailsAndSchemas = {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")}.ToList(), .Data = New AutoFormDataV2 With {.Title = "Master V2"}})
        Dim names As String() = Nothing
        Try
            Dim opened = Host.Main(Sub(f)
                                       WebFormsV2Host.Menu(f, "mnuSync")
                                       WebFormsV2Host.Reloaded(f)
                                       ' Read after the reload, through each item's late-bound
                                       ' Name, so the items' type needn't be known.
                                       names = WebFormsV2Host.Find(Of ComboBox)(f, "cboForms").Items.Cast(Of Object)().Select(Function(x) CStr(CallByName(x, "Name", CallType.Get))).ToArray()
                                   End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
                {"frmSyncOptions", Function(f)
                                       Ctl(Of TextBox)(f, "txtMasterDB").Text = "Master.pad"
                                       Return Click(f, "btnOK")
                                   End Function}})
            Assert.Equal({"frmSyncOptions", "frmMain"}, opened)
            ' Worked case: typing "Master.pad" stores "Master" under the core database name's key.
            Assert.Equal("Master", CStr(WebFormsV2Host.Settings.GetValue(core)))
            Assert.Equal({"Master V2"}, names)
        Finally
            ' Finally removes the stored choice and puts the core name back, so later tests see
            ' the account's own database.
            WebFormsV2Host.Settings.DeleteValue(core, False)
            WebFormsV2Host.SetMember("Plugin", "CoreDatabaseName", core)
        End Try
    End Sub

    <Fact>
    Public Sub MemoryOptionsAreKeptAndMakeTheServiceClient()
        Host.Account()
        ' before is Nothing when no size was stored. Finally then deletes the value instead of
        ' writing one.
        Dim before = WebFormsV2Host.Settings.GetValue("MaxMessSize")
        Try
            Dim opened = FromMenu("mnuMemoryManagement", New Dictionary(Of String, Func(Of Form, Boolean)) From {
                {"frmMemoryManagementOptions", Function(f)
                                                   Ctl(Of NumericUpDown)(f, "upMaxMessageSize").Value = 21
                                                   Return Click(f, "btnOK")
                                               End Function}})
            Assert.Equal({"frmMemoryManagementOptions", "frmMain"}, opened)
            Assert.Equal("21", CStr(WebFormsV2Host.Settings.GetValue("MaxMessSize")))
            Dim client = CType(WebFormsV2Host.Member("Plugin", "ServiceClient"), AutomaticFormServiceSoapClient)
            ' Worked value: 21 in the window gives 21 × 1,024,000 = 21,504,000 bytes as the
            ' rebuilt client's MaxReceivedMessageSize.
            Assert.Equal(21 * 1024000, CType(client.Endpoint.Binding, ServiceModel.BasicHttpBinding).MaxReceivedMessageSize)
        Finally
            WebFormsV2Host.ChecksEnded()
            If before Is Nothing Then WebFormsV2Host.Settings.DeleteValue("MaxMessSize", False) Else WebFormsV2Host.Settings.SetValue("MaxMessSize", before)
        End Try
    End Sub

    <Fact>
    Public Sub IntegratePutsTheCommandOnTheChosenViewsToolbar()
        Host.Account()
        Dim command = CType(WebFormsV2Host.Member("Plugin", "AddonCommandInterface"), Fenmelix.ACTExpo.Command)
        ' The contact-list toolbar state is kept so Finally can put it back after the test changes
        ' it.
        Dim listed = command.ShouldShowToolbarButton(Fenmelix.ACTExpo.ACTFunctions.ViewType.ContactList)
        Try
            Dim opened = FromMenu("mnuIntegrate", New Dictionary(Of String, Func(Of Form, Boolean)) From {
                {"FormIntegrate", Function(f)
                                      Ctl(Of CheckBox)(f, "chkContactList").Checked = True
                                      Return Click(f, "btnOK")
                                  End Function}})
            Assert.Equal({"FormIntegrate", "frmMain"}, opened)
            Assert.True(command.ShouldShowToolbarButton(Fenmelix.ACTExpo.ACTFunctions.ViewType.ContactList))
        Finally
            command.ShouldShowToolbarButton(Fenmelix.ACTExpo.ACTFunctions.ViewType.ContactList) = listed
        End Try
    End Sub
End Class
