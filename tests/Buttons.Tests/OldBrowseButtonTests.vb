' 014 BrowseButton, the old General Pack's (on 085's BrowseButtonCtl): the path of a chosen file in
' a contact field (the layout binds it to Document), behind the pack's trial (clsLock).
Imports ActHost
Imports Fenmelix.BrowseButton.CustomComponent

<Collection("Host")>
Public Class OldBrowseButtonTests
    Implements IClassFixture(Of ButtonsFixture)

    Private ReadOnly Fixture As HostFixture
    ''' <summary>
    ''' The instance is new for each test, so every test gets its own folder from Mark().
    ''' </summary>
    Private ReadOnly Folder As String = IO.Directory.CreateDirectory(Mark()).FullName

    Public Sub New(ByVal launched As ButtonsFixture)
        Dim fixture = launched.Host
        Me.Fixture = fixture
        fixture.App.Show()
        fixture.App.ShowDetailView("Contact")
        PackTrialUsed(Nothing)
        ' An empty offer.pdf is enough for the file dialog to be answered with a real file.
        IO.File.WriteAllText(IO.Path.Combine(Folder, "offer.pdf"), "")
    End Sub

    Private ReadOnly Property Document As Act.Framework.Contacts.ContactFieldDescriptor
        Get
            Return Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.CUST_DOCUMENT", True)
        End Get
    End Property

    Private Function Contact(ByVal index As Integer) As Act.Framework.Contacts.Contact
        Return Fixture.App.ApplicationState.CurrentContactList(index)
    End Function

    ''' <summary>A button as the layout holds it (its trial status is its own), placed on the contact layout.</summary>
    Private Function Placed() As BrowseButton
        ' LayoutType Contact is what connects the button to the contact list. The no-list test
        ' below leaves it unset.
        Dim button As New BrowseButton With {.LayoutType = MyControlDesigner.LayoutType.Contact, .ContactFieldDescriptor = Document, .DefaultFolder = Folder}
        Fixture.App.DetailViews("Contact").PlaceLayoutControl(button)
        Return button
    End Function

    ''' <summary>Clicks the button and answers the file dialog with the path.</summary>
    Private Function ClickChoosing(ByVal button As BrowseButton, ByVal path As String) As List(Of String)
        ' The click goes to the BrowseButton's single inner Button, which opens the dialog.
        Return Shown(Sub() Click(button.Controls.OfType(Of Button)().Single()), New Dictionary(Of String, Action(Of Form)) From {{"DialogForm", Sub(f) ChooseFile(f, path)}})
    End Function

    <Fact>
    Public Sub ClickWritesTheChosenFileIntoTheFieldRelativeToTheDefaultFolder()
        Fixture.App.ApplicationState.CurrentContact = Contact(1)
        Dim button = Placed()
        Assert.Equal({"DialogForm"}, ClickChoosing(button, IO.Path.Combine(Folder, "offer.pdf")))
        ' The chosen path under the default folder is stored relative to it: Folder/offer.pdf
        ' becomes "offer.pdf".
        Assert.Equal("offer.pdf", Document.GetValue(Contact(1)))
        ' The default folder reads back with a trailing "/" added. For example, a folder of /tmp/x
        ' would read "/tmp/x/".
        Assert.Equal(Folder & "/", button.DefaultFolder)
        ' A file outside the default folder keeps its whole path.
        ClickChoosing(button, "/etc/hostname")
        ' A file outside the default folder keeps its whole path in the field.
        Assert.Equal("/etc/hostname", Document.GetValue(Contact(1)))
        ' Browsing for a folder keeps the chosen folder the same way.
        button.BrowseFor = Fenmelix.BrowseButton.BrowseButtonCtl.BType.Folder
        ' The folder dialog is a non-public property. The handler below sets its non-public
        ' selectedPath field directly, then confirms with OK.
        Dim dialog = CType(button.GetType().GetProperty("FolderBrowserDialog1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(button), FolderBrowserDialog)
        Shown(Sub() Click(button.Controls.OfType(Of Button)().Single()), New Dictionary(Of String, Action(Of Form)) From {
            {"DialogForm", Sub(f)
                               GetType(FolderBrowserDialog).GetField("selectedPath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(dialog, IO.Path.Combine(Folder, "Offers"))
                               f.DialogResult = DialogResult.OK
                           End Sub}})
        ' The chosen folder Folder/Offers is stored relative as "Offers", just as files are.
        Assert.Equal("Offers", Document.GetValue(Contact(1)))
    End Sub

    <Fact>
    Public Sub WithNoListConnectedTheClickOpensNothingAndWritesNothing()
        ' The field is preset so the test can show the click leaves it untouched.
        Document.SetValue(Contact(1), "b.pdf")
        Fixture.App.ApplicationState.CurrentContact = Contact(1)
        ' The layout type left Unknown (its chooser closed) connects the button to no list.
        Dim button As New BrowseButton With {.ContactFieldDescriptor = Document, .DefaultFolder = Folder}
        ' A button placed with its layout type unset opens no dialog, and the field keeps "b.pdf".
        Fixture.App.DetailViews("Contact").PlaceLayoutControl(button)
        Assert.Empty(ClickChoosing(button, IO.Path.Combine(Folder, "offer.pdf")))
        Assert.Equal("b.pdf", Document.GetValue(Contact(1)))
    End Sub

    <Fact>
    Public Sub OnACompanyLayoutItShowsAndWritesTheCurrentCompanysField()
        Fixture.App.ShowDetailView("Company")
        Dim industry = Fixture.App.ActFramework.Companies.GetCompanyFieldDescriptor("TBL_COMPANY.INDUSTRY", True)
        Dim company = Fixture.App.ApplicationState.CurrentCompany
        ' The company's industry value is kept here so Finally can put it back.
        Dim before = industry.GetValue(company)
        Dim button As New BrowseButton With {.LayoutType = MyControlDesigner.LayoutType.Company, .CompanyFieldDescriptor = industry, .DefaultFolder = Folder}
        Fixture.App.DetailViews("Company").PlaceLayoutControl(button)
        Try
            ' FileName is a non-public property, expected to show the current company's field
            ' value as soon as the button is placed.
            Assert.Equal(before, button.GetType().GetProperty("FileName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(button))
            ClickChoosing(button, IO.Path.Combine(Folder, "offer.pdf"))
            Assert.Equal("offer.pdf", industry.GetValue(company))
        Finally
            ' The value, the placed button and the contact view are all restored, because other
            ' tests read these through the shared host.
            industry.SetValue(company, before)
            Fixture.App.DetailViews("Company").PanelDetail.Controls.Remove(button)
            Fixture.App.ShowDetailView("Contact")
        End Try
    End Sub

    <Fact>
    Public Sub ShowsTheFieldsFileOfTheCurrentContact()
        ' This is the button the layout itself holds, not one placed by the test.
        Dim button = Fixture.LayoutControl(GetType(BrowseButton).FullName)
        Document.SetValue(Contact(0), "a.pdf")
        Document.SetValue(Contact(1), "b.pdf")
        Fixture.App.ApplicationState.CurrentContact = Contact(1)
        ' FileName follows the current contact: switching from contact 1 to contact 0 changes it
        ' from "b.pdf" to "a.pdf".
        Assert.Equal("b.pdf", button.GetType().GetProperty("FileName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(button))
        Fixture.App.ApplicationState.CurrentContact = Contact(0)
        Assert.Equal("a.pdf", button.GetType().GetProperty("FileName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(button))
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverTheClickShowsTheRegistrationInsteadOfTheFileDialog()
        Try
            PackTrialUsed(22)
            Document.SetValue(Contact(1), "b.pdf")
            Fixture.App.ApplicationState.CurrentContact = Contact(1)
            ' With the pack's trial over, the click shows FormAboutReg and no file dialog, so the
            ' field keeps "b.pdf".
            Assert.Equal({"FormAboutReg"}, ClickChoosing(Placed(), IO.Path.Combine(Folder, "offer.pdf")))
            Assert.Equal("b.pdf", Document.GetValue(Contact(1)))
        Finally
            PackTrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub PlacedInTheDesignerItAsksTheLayoutTypeAndTheFieldAndItsVerbTheDefaultFolder()
        Dim designer As LayoutDesigner = Nothing
        ' Building the designer is what opens the two dialogs. Shown answers them in order: group
        ' layout first, then the Category field.
        Dim seen = Shown(Sub() designer = New LayoutDesigner(GetType(BrowseButton)), New Dictionary(Of String, Action(Of Form)) From {
            {"frmChooseLayoutType", Sub(f)
                                        Find(Of RadioButton)(f, "rbGroup").Checked = True
                                        Find(Of Button)(f, "btnOK").PerformClick()
                                    End Sub},
            {"FrmFields", Sub(f)
                              Dim list = Find(Of ListBox)(f, "ListBox1")
                              list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Category")
                              Find(Of Button)(f, "btnOK").PerformClick()
                          End Sub}})
        Try
            Assert.Equal({"frmChooseLayoutType", "FrmFields"}, seen)
            Dim button = CType(designer.Control, BrowseButton)
            Assert.Equal(MyControlDesigner.LayoutType.Group, button.LayoutType)
            Assert.Equal("Category", button.GroupFieldDescriptor.DisplayName)
            ' Text_ defaults to "...", and the designer offers exactly one verb.
            Assert.Equal("...", button.Text_)
            Assert.Equal({"Select Default Folder"}, designer.Verbs.Cast(Of ComponentModel.Design.DesignerVerb)().Select(Function(v) v.Text).ToArray())
            RunFolderVerb(designer, "Select Default Folder", Folder)
            Assert.Equal(Folder, button.DefaultFolder)
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub
End Class
