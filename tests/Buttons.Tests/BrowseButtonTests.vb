' 085 the pack's BrowseButton: a path kept in a contact field (the layout binds it to Document).
Imports ActHost
Imports Act.Framework.ComponentModel

''' <summary>
''' Tests the browse button that keeps a file path in a contact field. The launched instance is
''' bound to the custom Document field and shows the path stored in the current record as records
''' change. On this host a click only reports that the add-on needs a later host version, leaving
''' the field untouched. Placed on the contact layout in the designer, it asks for a field of that
''' layout's records and offers a verb that sets the default folder.
''' </summary>
<Collection("Host")>
Public Class BrowseButtonTests
    Implements IClassFixture(Of ButtonsFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal launched As ButtonsFixture)
        Dim fixture = launched.Host
        Me.Fixture = fixture
        fixture.App.Show()
        TrialUsed(Nothing)
    End Sub

    Private ReadOnly Property Document As DBFieldDescriptor
        Get
            ' Looks up the custom Document field by its table-qualified name.
            Return Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.CUST_DOCUMENT", True)
        End Get
    End Property

    Private Function Contact(ByVal index As Integer) As Act.Framework.Contacts.Contact
        Return Fixture.App.ApplicationState.CurrentContactList(index)
    End Function

    Private Shared Function FileName(ByVal button As Control) As String
        ' The path is held in a non-public FileName property, so the test reads it through
        ' reflection.
        Return CStr(button.GetType().GetProperty("FileName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(button))
    End Function

    Private ReadOnly Property Browse As Control
        Get
            Return Fixture.LayoutControl("Fenmelix.GeneralPack.BrowseButton.Component.BrowseButton")
        End Get
    End Property

    <Fact>
    Public Sub KeepsThePathOfTheCurrentRecordsField()
        Fixture.App.ShowDetailView("Contact")
        Document.SetValue(Contact(0), "Offers\a.pdf")
        Document.SetValue(Contact(1), "b.pdf")
        Fixture.App.ApplicationState.CurrentContact = Contact(1)
        ' The path follows the current record and is kept exactly as stored, including a relative
        ' folder part.
        Assert.Equal("b.pdf", FileName(Browse))
        Fixture.App.ApplicationState.CurrentContact = Contact(0)
        Assert.Equal("Offers\a.pdf", FileName(Browse))
    End Sub

    <Fact>
    Public Sub ClickOnAnEarlierHostThanTheAddonsSaysSoAndAsksNoFile()
        Fixture.App.ShowDetailView("Contact")
        Document.SetValue(Contact(0), "a.pdf")
        Fixture.App.ApplicationState.CurrentContact = Contact(0)
        ' Clicking shows only the host-version message and opens no file dialog.
        Dim seen = Shown(Sub() Click(Browse.Controls.OfType(Of Button)().Single()))
        Assert.Equal({"MessageBoxForm|This add-on is designed to work with Act! v.Act2023 or later. Please go to http://www.addon-vendor.example/download to download the corresponding version of Advanced Layout Tools."}, seen)
        ' The stored path is unchanged after the click.
        Assert.Equal("a.pdf", Document.GetValue(Contact(0)))
    End Sub

    <Fact>
    Public Sub PlacedOnALayoutInTheDesignerItAsksAFieldOfTheLayoutsRecordsForThePathAndItsVerbTheDefaultFolder()
        Dim designer As LayoutDesigner = Nothing
        ' Passing the contact detail view makes the designer place the control on that layout, so
        ' the field picker lists contact fields and Document can be chosen.
        Dim seen = Shown(Sub() designer = New LayoutDesigner(Browse.GetType(), Fixture.App.DetailViews("Contact")), New Dictionary(Of String, Action(Of Form)) From {
            {"FormFields", Sub(f)
                               Dim list = Find(Of ListBox)(f, "ListBox1")
                               list.SelectedItem = list.Items.Cast(Of DBFieldDescriptor)().Single(Function(x) x.DisplayName = "Document")
                               Find(Of Button)(f, "btnOK").PerformClick()
                           End Sub}})
        Assert.Equal({"FormFields"}, seen)
        ' The chosen field is kept as a descriptor, and its table name identifies it.
        Assert.Equal("TBL_CONTACT.CUST_DOCUMENT", CType(CObj(designer.Control).FieldDescriptor, DBFieldDescriptor).Name)
        ' A newly placed button shows "..." as its text.
        Assert.Equal("...", CObj(designer.Control).ButtonText)
        ' The folder verb is answered with the temp folder, which then becomes DefaultFolder.
        RunFolderVerb(designer, "Select Default Folder", IO.Path.GetTempPath())
        Assert.Equal(IO.Path.GetTempPath(), CObj(designer.Control).DefaultFolder)
        designer.Surface.Dispose()
    End Sub
End Class
