' 012's windows that edit a form on the web-forms service's stand-in from the main window: its
' style (saved, reverted), its pages, its double opt-in settings (Pro); and the options window
' whose sizes the add-on's service client is made with.
Imports Fenmelix.AutomaticWebForms.AutoForms

''' <summary>
''' Shares the collection's WebFormsHost with the other "WebForms" classes, never running in
''' parallel with them.
''' </summary>
<Collection("WebForms")>
Public Class FormEditTests
    Private ReadOnly Host As WebFormsHost

    Public Sub New(ByVal host As WebFormsHost)
        Me.Host = host
    End Sub

    ''' <summary>
    ''' Returns True so a handler can end with "Return Click(...)", as it does once its last button
    ''' is pressed.
    ''' </summary>
    Private Shared Function Click(ByVal f As Form, ByVal button As String) As Boolean
        WebFormsHost.Find(Of Button)(f, button).PerformClick()
        Return True
    End Function

    ''' <summary>
    ''' Reads the form back from the service, so assertions see what was saved, not the local copy.
    ''' </summary>
    Private Function Saved(ByVal user As CustomerUser, ByVal form As AutoForm) As AutoForm
        Return Host.Client.GetForm(form.ID, user.APIKey)
    End Function

    ''' <summary>Opens a window of the main window's menu for the form, answering it (and the windows it opens) as given.</summary>
    Private Function Edit(ByVal form As AutoForm, ByVal menu As String, ByVal answers As Dictionary(Of String, Func(Of Form, Boolean))) As List(Of String)
        ' Host.Main opens the main window, selects the form by name and opens the menu item. The
        ' answers cover every window opened from there.
        Return Host.Main(Sub(f)
                             WebFormsHost.SelectForm(f, form.Name)
                             WebFormsHost.Menu(f, menu)
                         End Sub, answers)
    End Function

    <Fact>
    Public Sub TheStyleWindowSavesTheStyleOnTheServiceAndRevertsIt()
        Dim user = Host.Account()
        Dim form = Host.NewForm(user, "Styled form", {WebFormsHost.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Dim applied, reverted As Integer
        Dim opened = Edit(form, "mnuEditFormStyle", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEditStyle", Function(f)
                                 WebFormsHost.Find(Of NumericUpDown)(f, "udTitleFontSize").Value = 30
                                 ' Apply must save the size of 30 at once, and Revert must bring
                                 ' the saved size back to 0. Both are read from the service inside
                                 ' the handler, before OK.
                                 Click(f, "btnApply")
                                 applied = Saved(user, form).Data.TitleFontSize
                                 Click(f, "btnRevert")
                                 reverted = Saved(user, form).Data.TitleFontSize
                                 WebFormsHost.Find(Of CheckBox)(f, "chkTextColor").Checked = True
                                 WebFormsHost.Find(Of TextBox)(f, "txtTextColor").Text = "#FF0000"
                                 Return Click(f, "btnOK")
                             End Function}})
        Assert.Equal({"frmEditStyle", "frmMain"}, opened)
        Assert.Equal({30, 0}, {applied, reverted})
        Dim style = Saved(user, form).Data
        Assert.Equal("#FF0000", style.TextColor)
        ' After OK the colour is saved but the size stays 0, so OK does not re-apply the reverted
        ' value.
        Assert.Equal(0, style.TitleFontSize)
    End Sub

    <Fact>
    Public Sub TheFormsFieldsAreSplitIntoPagesSavedOnTheService()
        Dim user = Host.Account()
        Dim form = Host.NewForm(user, "Two pages", {WebFormsHost.Field("TBL_CONTACT.FIRSTNAME", "First Name"), WebFormsHost.Field("TBL_CONTACT.LASTNAME", "Last Name"), WebFormsHost.Field("TBL_CONTACT.EMAIL", "E-mail")})
        Dim opened = Edit(form, "mnuPagesAndGroups", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEditPagesAndGroups", Function(f)
                                          ' The first page ends at the second field; the second page takes the rest.
                                          WebFormsHost.Find(Of ComboBox)(f, "cboLastField0").SelectedIndex = 2
                                          ' The second page's last-field list is set to its final
                                          ' entry, so that page runs to the end of the fields.
                                          Dim second = WebFormsHost.Find(Of ComboBox)(f, "cboLastField1")
                                          second.SelectedIndex = second.Items.Count - 1
                                          WebFormsHost.Find(Of TextBox)(f, "txtTitle0").Text = "Who you are"
                                          WebFormsHost.Find(Of TextBox)(f, "txtTitle1").Text = "How to reach you"
                                          WebFormsHost.Find(Of RadioButton)(f, "rbDisplayAsGroups").Checked = True
                                          Return Click(f, "btnOK")
                                      End Function}})
        Assert.Equal({"MessageBoxForm|Your changes have been successfully saved on the upload-host.example server.", "frmEditPagesAndGroups", "frmMain"}, opened)
        Dim pages = Saved(user, form)
        Assert.Equal({"Who you are", "How to reach you"}, pages.Pages.Select(Function(p) p.Title))
        ' With three fields, the pages must start at field indexes 0 and 2.
        Assert.Equal({0, 2}, pages.Pages.Select(Function(p) p.FirstFieldIndex))
        Assert.True(pages.Data.DisplayGroupingsAsGroup)
    End Sub

    <Fact>
    Public Sub DoubleOptInSettingsOfAProAccountAreSavedForTheForm()
        ' The account is made paid with "B" first, since double opt-in belongs to Pro accounts.
        Dim user = Host.Paid(Host.Account(), "B")
        Dim form = Host.NewForm(user, "Opt-in form", {WebFormsHost.Field("TBL_CONTACT.LASTNAME", "Last Name"), WebFormsHost.Field("TBL_CONTACT.EMAIL", "E-mail", TypeOfField.Email)})
        Dim opened = Edit(form, "mnuOptinSettings", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmOptinSettings", Function(f)
                                     ' Edit opens the submitter e-mail window, which its own entry
                                     ' answers before OK closes this one.
                                     Click(f, "btnEdit")
                                     Return Click(f, "btnOK")
                                 End Function},
            {"frmEmailToSubmitter", Function(f)
                                        WebFormsHost.Find(Of TextBox)(f, "txtFrom").Text = "list@example.com"
                                        ' The first entry of the e-mail field list must be the
                                        ' form's "E-mail" field, as asserted below.
                                        WebFormsHost.Find(Of ComboBox)(f, "cboEmailField").SelectedIndex = 0
                                        Return Click(f, "btnOK")
                                    End Function}})
        Assert.Equal({"frmEmailToSubmitter", "MessageBoxForm|Your opt-in settings have been successfully updated on AutomaticWebForms.com server!", "frmOptinSettings", "frmMain"}, opened)
        Dim optin = Host.Client.GetDoubleOptInSettings(form.ID, user.APIKey).Data
        Assert.Equal("list@example.com", optin.EmailToSubmitterData.FromAddress)
        Assert.Equal("E-mail", optin.EmailToSubmitterData.EmailField)
        ' The body is never typed, yet it must contain the [ConfirmationLink] placeholder.
        Assert.Contains("[ConfirmationLink]", optin.EmailToSubmitterData.Body)
    End Sub

    <Fact>
    Public Sub TheMemoryOptionsAreKeptAndMakeTheServiceClient()
        Host.Account()
        Dim opened = Host.Main(Sub(f) WebFormsHost.Menu(f, "mnuMemoryManagement"), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmMemoryManagementOptions", Function(f)
                                               WebFormsHost.Find(Of NumericUpDown)(f, "upMaxMessageSize").Value = 20
                                               Return Click(f, "btnOK")
                                           End Function}})
        Assert.Equal({"frmMemoryManagementOptions", "frmMain"}, opened)
        Assert.Equal("20", CStr(WebFormsHost.Settings.GetValue("MaxMessSize")))
        ' The option is kept as the text "20", and the client's binding gets 20 × 1024000 =
        ' 20480000 as its maximum received message size.
        Assert.Equal(20 * 1024000, CType(Host.Client.Endpoint.Binding, ServiceModel.BasicHttpBinding).MaxReceivedMessageSize)
    End Sub
End Class
