' 098 OpenDocument, the old General Pack's: a click opens the document or folder named in the bound
' field (the contact layout binds it to Document), behind the pack's trial (clsLock).
Imports ActHost
Imports Fenmelix.OpenDocument.CustomComponent

''' <summary>
''' Runs serially with the other Documents classes and shares their single host.
''' </summary>
<Collection("Documents")>
Public Class OpenDocumentTests
    Private ReadOnly Fixture As DocumentsHost
    ''' <summary>
    ''' Each test instance gets its own new folder, so the scripts and folders of different tests
    ''' never collide.
    ''' </summary>
    Private ReadOnly Folder As String = IO.Directory.CreateDirectory(Mark()).FullName

    Public Sub New(ByVal fixture As DocumentsHost)
        Me.Fixture = fixture
        fixture.Host.App.ShowDetailView("Contact")
        PackTrialUsed(Nothing)
    End Sub

    Private ReadOnly Property Document As Act.Framework.Contacts.ContactFieldDescriptor
        Get
            ' Reads the contact column CUST_DOCUMENT, shown in the designer as "Document".
            Return Fixture.ContactField("CUST_DOCUMENT")
        End Get
    End Property

    Private ReadOnly Property Current As Act.Framework.Contacts.Contact
        Get
            ' The contact whose Document field the tests set and whose button is clicked.
            Return Fixture.Host.App.ApplicationState.CurrentContact
        End Get
    End Property

    ''' <summary>A new button as the layout holds it (its trial status is its own), on the contact layout.</summary>
    Private Function Placed() As OpenDocument
        ' The layout type must be Contact for a contact field descriptor to apply to this button.
        Dim button As New OpenDocument With {.LayoutType = MyControlDesigner.LayoutType.Contact, .ContactFieldDescriptor = Document}
        Fixture.Host.App.DetailViews("Contact").PlaceLayoutControl(button)
        Return button
    End Function

    <Fact>
    Public Sub ClickOpensTheDocumentOfTheFieldAsGivenOrInTheDefaultFolderWithTheDefaultExtension()
        ' The layout's own button is used here; its properties are set below through late binding
        ' with CObj.
        Dim button = Fixture.Host.LayoutControl(GetType(OpenDocument).FullName)
        Dim script = DocumentsHost.Script(Folder, "offer.sh")
        Document.SetValue(Current, script)
        Assert.Empty(Shown(Sub() Click(button)))
        ' The marker file proves that the click ran the script named by its full path in the
        ' field.
        Assert.True(WaitFor(Function() IO.File.Exists(script & ".done")))
        IO.File.Delete(script & ".done")
        ' A bare name is looked up in the default folder, with the default extension added.
        CObj(button).DefaultFolder = Folder : CObj(button).DefaultExtension = "sh"
        Document.SetValue(Current, "offer")
        Assert.Empty(Shown(Sub() Click(button)))
        Assert.True(WaitFor(Function() IO.File.Exists(script & ".done")))
        ' DefaultFolder reads back with a trailing "/" added.
        Assert.Equal(Folder & "/", CObj(button).DefaultFolder)
    End Sub

    <Fact>
    Public Sub ANameThatIsNoFileIsOpenedAsAFolderAndAnEmptyFieldIsSaid()
        ' A new button has no default extension, so "Offers" is looked up as it stands.
        Dim button = Placed()
        button.DefaultFolder = Folder
        Document.SetValue(Current, "Offers")
        ' No file of that name exists, so the name is opened as a folder, Folder & "/Offers",
        ' which does not exist either, and the message names it.
        Assert.Equal({"MessageBoxForm|Unable to find the specified folder: " & Folder & "/Offers. "}, Shown(Sub() Click(button)))
        Document.SetValue(Current, "")
        ' An empty field gives its own message before any lookup.
        Assert.Equal({"MessageBoxForm|There is no file or folder to open. The associated field contains no value."}, Shown(Sub() Click(button)))
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverTheClickSaysSoAndShowsTheRegistrationInstead()
        Dim script = DocumentsHost.Script(Folder, "late.sh")
        Document.SetValue(Current, script)
        Try
            PackTrialUsed(22)
            ' Once the trial is over, the expiry message comes first, then the registration
            ' window, and the script must not run.
            Assert.Equal({"MessageBoxForm|The trial version has expired.", "FormAboutReg"}, Shown(Sub() Click(Placed())))
            Assert.False(WaitFor(Function() IO.File.Exists(script & ".done"), 1))
        Finally
            ' The trial is reset in Finally so that later tests are not left past it.
            PackTrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub RightClickOffersTheManualAndAboutWithTheDaysLeft()
        ' With PackTrialUsed(5), the registration window below must report 16 days left.
        PackTrialUsed(5)
        Dim button = Placed()
        Assert.Equal({"User's manual", "-", "About..."}, Texts(RightClickMenu(button).MenuItems))
        Dim version As String = Nothing
        ' The handler reads lblVersion while the registration window is still open.
        Assert.Equal({"FormAboutReg"}, Shown(Sub() Invoke(button, "Register"), New Dictionary(Of String, Action(Of Form)) From {{"FormAboutReg", Sub(f) version = Find(Of Label)(f, "lblVersion").Text}}))
        Assert.Equal("Version: 5.5.1 - trial: 16 days left", version)
    End Sub

    <Fact>
    Public Sub PlacedInTheDesignerItAsksTheLayoutTypeAndATextField()
        Dim designer As LayoutDesigner = Nothing
        Dim offered As String() = Nothing
        ' Placing the button asks first for the layout type, then for the field; each handler
        ' answers its window and presses OK.
        Dim seen = Shown(Sub() designer = New LayoutDesigner(GetType(OpenDocument)), New Dictionary(Of String, Action(Of Form)) From {
            {"frmChooseLayoutType", Sub(f)
                                        Find(Of RadioButton)(f, "rbContact").Checked = True
                                        Find(Of Button)(f, "btnOK").PerformClick()
                                    End Sub},
            {"FrmFields", Sub(f)
                              Dim list = Find(Of ListBox)(f, "ListBox1")
                              ' The offered field names are kept so that the test can check after
                              ' the designer is done which fields were listed.
                              offered = list.Items.Cast(Of Object)().Select(Function(x) x.ToString()).ToArray()
                              list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Document")
                              Find(Of Button)(f, "btnOK").PerformClick()
                          End Sub}})
        Try
            Assert.Equal({"frmChooseLayoutType", "FrmFields"}, seen)
            Dim button = CType(designer.Control, OpenDocument)
            Assert.Equal(MyControlDesigner.LayoutType.Contact, button.LayoutType)
            Assert.Equal("Document", button.ContactFieldDescriptor.DisplayName)
            ' Only text fields are offered: no date of birth.
            Assert.DoesNotContain("Birth Date", offered)
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AUserWithAPasswordLogsOnInTheDesignersLogonWindowAndPicksAField()
        Dim app = Fixture.Host.App
        ' Another user, one with a password, is logged on, so the designer has to ask for that
        ' password.
        HostFixture.LogOnAs(app, "Allison Mikola", "secret")
        ' The add-on reads who is logged on at its first designer use in the session.
        GetType(OpenDocument).Assembly.GetType("Fenmelix.OpenDocument.Module1").GetField("sDatabasePath").SetValue(Nothing, "")
        Dim designer As LayoutDesigner = Nothing
        Try
            ' The logon window comes between the layout type window and the field window.
            Dim seen = Shown(Sub() designer = New LayoutDesigner(GetType(OpenDocument)), New Dictionary(Of String, Action(Of Form)) From {
                {"frmChooseLayoutType", Sub(f)
                                            Find(Of RadioButton)(f, "rbContact").Checked = True
                                            Find(Of Button)(f, "btnOK").PerformClick()
                                        End Sub},
                {"FormLogon", Sub(f)
                                  Find(Of TextBox)(f, "txtPassword").Text = "secret"
                                  Find(Of Button)(f, "btnOK").PerformClick()
                              End Sub},
                {"FrmFields", Sub(f)
                                  Dim list = Find(Of ListBox)(f, "ListBox1")
                                  list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Document")
                                  Find(Of Button)(f, "btnOK").PerformClick()
                              End Sub}})
            Assert.Equal({"frmChooseLayoutType", "FormLogon", "FrmFields"}, seen)
            Assert.Equal("Document", CType(designer.Control, OpenDocument).ContactFieldDescriptor.DisplayName)
        Finally
            ' The designer stays Nothing if its constructor threw, so it is only disposed when it
            ' exists.
            If designer IsNot Nothing Then designer.Surface.Dispose()
            ' The original user is logged on again with an empty password, so later tests run as
            ' before.
            HostFixture.LogOnAs(app, "Chris Huffman", "")
        End Try
    End Sub
End Class
