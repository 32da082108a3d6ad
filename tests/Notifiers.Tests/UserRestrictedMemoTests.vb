' 041 UserRestrictedMemoFieldInfoBar: a memo field of the current record that only the listed users
' (or, with no list, administrators) may edit; the list picked in a users checklist; text written back.
Imports ActHost
Imports Microsoft.Win32
Imports Fenmelix.AdvancedLayoutControls
Imports Fenmelix.UserRestrictedMemoFieldInfoBar.CustomComponent

<Collection("Host")>
Public Class UserRestrictedMemoTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        ' Runs before every test, so no trial age carries over between tests.
        TrialUsed(Nothing)
    End Sub

    Private ReadOnly Property Launched As UserRestrictedMemoFieldInfoBar
        Get
            Return CType(Fixture.LayoutControl(GetType(UserRestrictedMemoFieldInfoBar).FullName), UserRestrictedMemoFieldInfoBar)
        End Get
    End Property

    Private Function Show(ByVal index As Integer) As Act.Framework.Contacts.Contact
        Dim state = Fixture.App.ApplicationState
        ' Moving to another of the first three contacts first forces the reload, and the contact
        ' now current is returned to the caller.
        state.CurrentContact = state.CurrentContactList((index + 1) Mod 3)
        state.CurrentContact = state.CurrentContactList(index)
        Return state.CurrentContact
    End Function

    ''' <summary>Types a key into the box; True when the box let it through.</summary>
    Private Shared Function Typed(ByVal box As TextBox) As Boolean
        Dim e As New KeyPressEventArgs("a"c)
        ' OnKeyPress is protected, so it is invoked by reflection; the box refuses the key by
        ' setting Handled.
        GetType(TextBox).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {e})
        Return Not e.Handled
    End Function

    <Fact>
    Public Sub OnlyListedUsersOrWithoutAListAdministratorsMayEdit()
        Show(1)
        ' Pins the field text that the launched control loaded for contact 1.
        Assert.Equal("https://example.com/a;C:\Docs\brief.txt", Launched.Text)
        Dim refused As Boolean
        Dim seen = Answer(Sub() refused = Not Typed(Launched))
        Assert.True(refused)
        ' The refused key also opens exactly one window.
        Assert.Single(seen)
        Dim open As New UserRestrictedMemoFieldInfoBar With {.LayoutType = MyControlDesigner.LayoutType.Contact,
            .ContactFieldDescriptor = Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.CUST_LINKS", True)}
        Fixture.App.DetailViews("Contact").PlaceLayoutControl(open)
        Try
            ' With no list, the logged-on administrator may type, and no window opens.
            Assert.Empty(Answer(Sub() Assert.True(Typed(open))))
        Finally
            open.Parent.Controls.Remove(open) : open.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AStandardUserTheLayoutsListNamesMayEdit()
        ' Writes a standard role and a display name under the current-user key read by the layout
        ' tools.
        Dim current = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\Advanced Layout Tools\Current")
        current.SetValue("UserR", Crypto.EncryptString("Standard")) : current.SetValue("UserDisplayName", "Allison Mikola")
        ' The layout sets the list before the control is connected to the user.
        Dim box As New UserRestrictedMemoFieldInfoBar With {.AuthorizedUsers = "|ALLISON MIKOLA|", .LayoutType = MyControlDesigner.LayoutType.Contact,
            .ContactFieldDescriptor = Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.CUST_LINKS", True)}
        Try
            Fixture.App.DetailViews("Contact").PlaceLayoutControl(box)
            ' Placing the control keeps the list set before the connection.
            Assert.Equal("|ALLISON MIKOLA|", box.AuthorizedUsers)
            Assert.Empty(Answer(Sub() Assert.True(Typed(box))))
        Finally
            ' Puts the administrator role and name back, even when an assertion failed.
            current.SetValue("UserR", Crypto.EncryptString("Administrator")) : current.SetValue("UserDisplayName", "Chris Huffman")
            ' Parent?. covers the case where placing the control threw before it got a parent.
            box.Parent?.Controls.Remove(box) : box.Dispose()
            ' The launched control reads the logged-on user again.
            Dim layout = Fixture.App.DetailViews("Contact").ListComponent
            layout.Connect(layout.MutableEntityList)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateValueWritesTheTextBack()
        Dim allison = Show(1)
        Dim links = Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.CUST_LINKS", True)
        Dim before = links.GetValue(allison)
        Try
            Launched.Text = "line one" & vbCrLf & "line two"
            Launched.UpdateValue()
            ' The line break is written back unchanged.
            Assert.Equal("line one" & vbCrLf & "line two", links.GetValue(allison))
        Finally
            links.SetValue(allison, before)
        End Try
    End Sub

    <Fact>
    Public Sub AnAdministratorPicksTheAuthorisedUsers()
        Dim box As New UserRestrictedMemoFieldInfoBar
        Dim offered As String() = Nothing
        ' Setting EditAuthorizedUsers to True opens the users checklist.
        Dim seen = Answer(Sub() box.EditAuthorizedUsers = True,
                          [When]("frmSelectUsers", Sub(f)
                                                       Dim list = Find(Of CheckedListBox)(f, "ListBox1")
                                                       offered = list.Items.Cast(Of Act.Framework.Users.User)().Select(Function(u) u.DisplayName).ToArray()
                                                       ' Index 2 is the third user offered.
                                                       list.SetItemChecked(2, True)
                                                       Find(Of Button)(f, "btnOK").PerformClick()
                                                   End Sub))
        Assert.Equal({"frmSelectUsers"}, seen)
        Assert.Equal({"Chris Huffman", "Allison Mikola", "Brian Dunn"}, offered)
        ' One checked user gives one upper-cased name between pipes.
        Assert.Equal("|BRIAN DUNN|", box.AuthorizedUsers)
    End Sub

    <Fact>
    Public Sub AUserWithAPasswordLogsOnInTheLogonWindowAndPicksTheAuthorisedUsers()
        Dim app = Fixture.App
        ' This user has a password, so editing the list must first pass the logon window.
        HostFixture.LogOnAs(app, "Allison Mikola", "secret")
        Dim box As New UserRestrictedMemoFieldInfoBar With {.AuthorizedUsers = "|ALLISON MIKOLA|", .LayoutType = MyControlDesigner.LayoutType.Contact,
            .ContactFieldDescriptor = app.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.CUST_LINKS", True)}
        Try
            app.DetailViews("Contact").PlaceLayoutControl(box)
            Dim offered As String() = Nothing
            Dim seen = Answer(Sub() box.EditAuthorizedUsers = True,
                              [When]("FormLogon", Sub(f)
                                                      Find(Of TextBox)(f, "txtPassword").Text = "secret"
                                                      Find(Of Button)(f, "btnOK").PerformClick()
                                                  End Sub),
                              [When]("frmSelectUsers", Sub(f)
                                                           Dim list = Find(Of CheckedListBox)(f, "ListBox1")
                                                           offered = list.Items.Cast(Of Act.Framework.Users.User)().Select(Function(u) u.DisplayName).ToArray()
                                                           ' Checks by display name rather than position, so
                                                           ' the choice does not depend on the order of the
                                                           ' list.
                                                           For i = 0 To list.Items.Count - 1
                                                               If offered(i) = "Brian Dunn" Then list.SetItemChecked(i, True)
                                                           Next
                                                           Find(Of Button)(f, "btnOK").PerformClick()
                                                       End Sub))
            Assert.Equal({"FormLogon", "frmSelectUsers"}, seen)
            Assert.Equal({"Chris Huffman", "Allison Mikola", "Brian Dunn"}, offered)
            ' The chosen name is added after the existing one; each name keeps its own pipes,
            ' which gives "||" between them.
            Assert.Equal("|ALLISON MIKOLA||BRIAN DUNN|", box.AuthorizedUsers)
        Finally
            box.Parent?.Controls.Remove(box) : box.Dispose()
            ' Logs back on as the administrator, who has no password.
            HostFixture.LogOnAs(app, "Chris Huffman", "")
        End Try
    End Sub

    <Fact>
    Public Sub RightClickOffersHelpWithManualAndAbout()
        Show(0)
        Dim menu = MenuOf(Launched, Launched)
        ' The right-click menu starts with Help, a submenu that holds the manual and About items.
        Dim help = menu.MenuItems(0)
        Assert.Equal("Help", help.Text)
        Assert.Equal({"User's manual", "-", "About..."}, help.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray())
        Assert.Equal({"FormAboutReg"}, Answer(Sub() help.MenuItems(2).PerformClick()))
    End Sub

    <Fact>
    Public Sub PlacedInTheDesignerItAsksTheLayoutTypeAndTheFieldAndReleasesBothWindows()
        Dim d As LayoutDesigner = Nothing
        Dim shown As New List(Of Form)
        Dim seen = Answer(Sub() d = New LayoutDesigner(GetType(UserRestrictedMemoFieldInfoBar)),
                          [When]("frmChooseLayoutType", Sub(f)
                                                            shown.Add(f)
                                                            Find(Of RadioButton)(f, "rbGroup").Checked = True
                                                            Find(Of Button)(f, "btnOK").PerformClick()
                                                        End Sub),
                          [When]("FrmFields", Sub(f)
                                                  shown.Add(f)
                                                  Dim list = Find(Of ListBox)(f, "ListBox1")
                                                  list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) x.ToString() = "Description")
                                                  Find(Of Button)(f, "btnOK").PerformClick()
                                              End Sub))
        Try
            Assert.Equal({"frmChooseLayoutType", "FrmFields"}, seen)
            Assert.Equal("Description", CType(d.Control, UserRestrictedMemoFieldInfoBar).GroupFieldDescriptor.DisplayName)
            ' Both dialogs must be disposed once the designer has read their answers.
            Assert.All(shown, Sub(f) Assert.True(f.IsDisposed))
        Finally
            d.Surface.Dispose()
        End Try
    End Sub
End Class
