' 127 ContactLinksButton: placed with the layout designer, bound to a contact field, Go is enabled
' only where the current contact's field holds links.
Imports Fenmelix.ContactLinksButton.CustomComponent

''' <summary>
''' Being in the "Host" collection makes xUnit run these tests one after another with the other
''' classes of that collection, so no two of them drive the shared launcher at once.
''' </summary>
<Collection("Host")>
Public Class ContactLinksButtonTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
    End Sub

    ''' <summary>Places a ContactLinksButton with the layout designer, answering its field picker with the
    ''' field, and saves it on the contact layout.</summary>
    Public Shared Function PlaceBound(ByVal app As Act.UI.ActApplication, ByVal field As String) As ContactLinksButton
        ' The designer is assigned inside the action given to Answer, because the field picker
        ' opens while the LayoutDesigner constructor runs; it is only read after Answer returns.
        Dim designer As ActHost.LayoutDesigner = Nothing
        Dim asked = Dialogs.Answer(Sub() designer = New ActHost.LayoutDesigner(GetType(ContactLinksButton)),
                                   New Dictionary(Of String, Action(Of Form)) From {{"ContactFieldDescriptorPickerForm", Sub(f)
                                                                                                                             Dim list = Dialogs.Find(Of ListBox)(f, "lstFields")
                                                                                                                             ' Single throws unless exactly one list item's text
                                                                                                                             ' equals the field name, so a missing or duplicated
                                                                                                                             ' field fails the placement instead of leaving
                                                                                                                             ' nothing picked.
                                                                                                                             list.SelectedItem = list.Items.Cast(Of Object)().Single(Function(i) i.ToString() = field)
                                                                                                                             Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                                                                                                         End Sub}})
        ' The picker must be the only dialog that opened; a trial reminder or any other window
        ' during placement fails the test.
        Assert.Equal({"ContactFieldDescriptorPickerForm"}, asked)
        ' SaveTo puts the placed control on the contact layout, and the result is cast back so
        ' callers get the bound button itself.
        Return CType(designer.SaveTo(app.DetailViews("Contact")), ContactLinksButton)
    End Function

    <Fact>
    Public Sub DesignerAsksForTheFieldAndGoIsEnabledOnlyWhereItHoldsLinks()
        Dim state = Fixture.App.ApplicationState
        Dim chris = state.CurrentContactList.Single(Function(c) c.FullName = "Chris Huffman")
        Dim allison = state.CurrentContactList.Single(Function(c) c.FullName = "Allison Mikola")
        Dim button = PlaceBound(Fixture.App, "Linked Contacts")
        Assert.Equal("Linked Contacts", button.ContactFieldDescriptor.DisplayName)
        Dim seen As New List(Of Boolean)
        ' Every GoButtonEnableChanged is recorded, so the check below also proves one event per
        ' contact switch rather than a repeated or missing one.
        AddHandler button.GoButtonEnableChanged, Sub(enabled) seen.Add(enabled)
        state.CurrentContact = allison
        Assert.False(button.btnDummyGo.Enabled)
        state.CurrentContact = chris
        Assert.True(button.btnDummyGo.Enabled)
        Assert.Equal({False, True}, seen)
    End Sub

    <Fact>
    Public Sub ButtonsTakeTheirForeColourAndFontThroughARebuildThatDisposesTheOldOnes()
        Dim font As New Font("Microsoft Sans Serif", 12.0!)
        Using links As New ContactLinksButton()
            ' Reading Handle creates the window, so the properties below are set on a control
            ' whose window already exists.
            Dim window = links.Handle
            links.GoB_ForeColor = Color.Red
            links.BackB_Font = font
            ' The current back button is kept to prove the resize replaces it with a new button
            ' and disposes this one.
            Dim replaced = links.btnDummyBack
            links.Width = 200
            Assert.True(replaced.IsDisposed)
            Assert.Equal(Color.Red, links.btnDummyGo.ForeColor)
            Assert.Same(font, links.btnDummyBack.Font)
            Assert.True(font.GetHeight() > 0)
        End Using
    End Sub
End Class
