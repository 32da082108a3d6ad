' 090 Favorites: the Favorites menu adds the current record or lookup to the favorites of its kind,
' lists them and goes back to one, organizes them in folders and sets the options.
Imports Fenmelix.ACTExpo
Imports Fenmelix.Favorites
Imports Records.Tests.RecordsHost

<Collection("Records")>
Public Class FavoritesTests
    Private Const Menu As String = "act-ui://com.act/application/menu/favorites/"
    Private ReadOnly Fixture As RecordsHost

    Public Sub New(ByVal fixture As RecordsHost)
        Me.Fixture = fixture
        fixture.App.ShowDetailView("Contact")
        fixture.App.ApplicationState.CurrentContact = fixture.App.ApplicationState.CurrentContactList(1)
    End Sub

    Private Shared Function Saved() As Bookmark()
        Return Bookmarks.GetBookmarks(ACTFunctions.TableType.Contacts).ToArray()
    End Function

    Private Shared Sub Clear()
        Bookmarks.SaveBookmarks(New BookmarkList, ACTFunctions.TableType.Contacts)
    End Sub

    ''' <summary>Runs a Favorites command, answering its window; returns the window's type.</summary>
    Private Function Run(ByVal command As String, ByVal respond As Action(Of Form)) As String
        Dim seen As List(Of String) = Nothing
        seen = Answer(Sub() Assert.True(Fixture.App.RunCommand(Menu & command)), respond)
        Return seen.Single().Split("|"c)(0)
    End Function

    <Fact>
    Public Sub AddsTheContactShownToItsFavoritesAtTheTopOrInAFolder()
        Clear()
        Dim folder As New Bookmark("Clients", Bookmark.BookmarkType.Folder, ACTFunctions.TableType.Contacts)
        Dim list As New BookmarkList From {folder}
        list.Save(ACTFunctions.TableType.Contacts)
        Dim offered As String() = Nothing
        Assert.Equal("frmAddRecordToFavorites", Run("addrecord", Sub(f)
                                                                     Dim folders = Find(Of ComboBox)(f, "cboFolders")
                                                                     offered = folders.Items.Cast(Of Object)().Select(Function(x) If(TypeOf x Is Bookmark, CType(x, Bookmark).Text, x.ToString())).ToArray()
                                                                     folders.SelectedIndex = 1
                                                                     Find(Of Button)(f, "btnOK").PerformClick()
                                                                 End Sub))
        Assert.Equal({"Contact Favorites", "Clients"}, offered)
        Dim inFolder = Saved().Single().Children.Single()
        Assert.Equal(Bookmark.BookmarkType.Record, inFolder.Type)
        Assert.Equal(Fixture.App.ApplicationState.CurrentContact.ID, inFolder.ID)
        Assert.Equal("Allison Mikola", inFolder.Text)
        Run("addrecord", Sub(f) Find(Of Button)(f, "btnOK").PerformClick())
        Assert.Equal({"Clients", "Allison Mikola"}, Saved().Select(Function(b) b.Text).ToArray())
        Clear()
    End Sub

    ''' <summary>A favorite listed in the menu of the contacts' favorites.</summary>
    Private Function Listed(ByVal caption As String) As Act.UI.Core.CommandBarControl
        Dim root = Fixture.App.Explorer.CommandBarCollection("Connected Menus").ControlCollection(Menu.TrimEnd("/"c))
        Dim kind = root.SubItems.Single(Function(c) c.Caption = "Contact Favorites")
        Return kind.SubItems.Single(Function(c) c.Caption = caption)
    End Function

    <Fact>
    Public Sub TheMenuListsTheFavoritesAndOneShowsItsRecord()
        Clear()
        Run("addrecord", Sub(f) Find(Of Button)(f, "btnOK").PerformClick())
        Dim state = Fixture.App.ApplicationState
        state.CurrentContact = state.CurrentContactList(0)
        Fixture.App.ShowListView("Contact")
        Assert.True(Fixture.App.RunCommand(Listed("Allison Mikola").Urn))
        Assert.Equal("Allison Mikola", state.CurrentContact.FullName)
        Assert.IsAssignableFrom(Of Act.UI.IContactDetailView)(Fixture.App.CurrentView)
        Clear()
    End Sub

    <Fact>
    Public Sub ALookupsFavoriteBecomesTheCurrentLookupAfterAsking()
        Clear()
        Dim state = Fixture.App.ApplicationState
        Dim everyone = state.CurrentContactList
        state.CurrentContactList = Fixture.App.ActFramework.Contacts.GetContactsByID(Nothing, {everyone(0).ID, everyone(2).ID})
        Try
            Run("addlookup", Sub(f)
                                 Find(Of RadioButton)(f, "rbStaticLookup").Checked = True
                                 Find(Of TextBox)(f, "txtText").Text = "Pair"
                                 Find(Of Button)(f, "btnOK").PerformClick()
                             End Sub)
            state.CurrentContactList = everyone
            Assert.Equal({"MessageBoxForm|Favorites"}, Answer(Sub() Fixture.App.RunCommand(Listed("Pair").Urn), Sub(m) m.DialogResult = DialogResult.Yes))
            Assert.Equal({everyone(0).ID, everyone(2).ID}, state.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().Select(Function(c) c.ID).ToArray())
            Assert.IsAssignableFrom(Of Act.UI.IContactListView)(Fixture.App.CurrentView)
        Finally
            state.CurrentContactList = everyone
            Fixture.App.ShowDetailView("Contact")
            Clear()
        End Try
    End Sub

    <Fact>
    Public Sub AboutInTheOptionsShowsTheRegistration()
        Dim seen = Answer(Sub() Assert.True(Fixture.App.RunCommand(Menu & "options")),
                          Sub(f)
                              If TypeOf f Is frmOptions Then CType(f.GetType().GetProperty("mnuAbout", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ToolStripMenuItem).PerformClick()
                              f.Close()
                          End Sub)
        Assert.Equal("frmOptions", seen(0).Split("|"c)(0))
        Assert.Equal(2, seen.Count)
    End Sub

    <Fact>
    Public Sub OptionsNameContactsLastNameFirstWithTheCompanyAndKeepWhatIsShown()
        Assert.Equal("frmOptions", Run("options", Sub(f)
                                                      Find(Of RadioButton)(f, "rbLastNameFirst").Checked = True
                                                      Find(Of CheckBox)(f, "chkAppendCompanyName").Checked = True
                                                      Find(Of CheckBox)(f, "chkShowGroupFavorites").Checked = False
                                                      Find(Of Button)(f, "btnOK").PerformClick()
                                                  End Sub))
        Try
            Dim named As String = Nothing
            Run("addrecord", Sub(f)
                                 named = Find(Of TextBox)(f, "txtText").Text
                                 f.Close()
                             End Sub)
            Assert.Equal("Mikola, Allison (Demo Corp)", named)
            Run("options", Sub(f)
                               Assert.False(Find(Of CheckBox)(f, "chkShowGroupFavorites").Checked)
                               Assert.True(Find(Of RadioButton)(f, "rbLastNameFirst").Checked)
                               f.Close()
                           End Sub)
        Finally
            Run("options", Sub(f)
                               Find(Of RadioButton)(f, "rbFullName").Checked = True
                               Find(Of CheckBox)(f, "chkAppendCompanyName").Checked = False
                               Find(Of CheckBox)(f, "chkShowGroupFavorites").Checked = True
                               Find(Of Button)(f, "btnOK").PerformClick()
                           End Sub)
        End Try
    End Sub

    Private Sub CountLookups(ByVal count As Boolean)
        Run("options", Sub(f)
                           Find(Of CheckBox)(f, "chkAppendCountContact").Checked = count
                           Find(Of Button)(f, "btnOK").PerformClick()
                       End Sub)
    End Sub

    <Fact>
    Public Sub AddsTheCurrentLookupWithItsRecordsAndCountedWhenSetTo()
        Clear()
        Try
            CountLookups(True)
            Dim selectable As Boolean = True
            Assert.Equal("frmAddLookupToFavorites", Run("addlookup", Sub(f)
                                                                         selectable = Find(Of RadioButton)(f, "rbSelectedRecords").Enabled
                                                                         Find(Of RadioButton)(f, "rbStaticLookup").Checked = True
                                                                         Find(Of TextBox)(f, "txtText").Text = "Everyone"
                                                                         Find(Of Button)(f, "btnOK").PerformClick()
                                                                     End Sub))
            ' A detail view has no selected rows.
            Assert.False(selectable)
            Dim b = Saved().Single()
            Dim count = Fixture.App.ApplicationState.CurrentContactList.Count
            Assert.Equal(Bookmark.BookmarkType.Lookup, b.Type)
            Assert.Equal($"Everyone ({count})", b.Text)
            Dim lookupFile = XDocument.Load(Fenmelix.Favorites.Lookups.FileOf(b))
            Assert.Equal(Fixture.App.ApplicationState.CurrentContactList.Keys.Select(Function(g) g.ToString()), lookupFile.Descendants("IDList").Elements().Select(Function(x) x.Value))
        Finally
            CountLookups(False)
            Clear()
        End Try
    End Sub

    <Fact>
    Public Sub OrganizeRenamesTheFavoritesAndTheirRootAndAddsFolders()
        Clear()
        Dim list As New BookmarkList From {New Bookmark("Old name", Bookmark.BookmarkType.Record, ACTFunctions.TableType.Contacts)}
        list.Save(ACTFunctions.TableType.Contacts)
        Try
            Assert.Equal("frmArrange", Run("organize", Sub(f)
                                                           Dim tree = Find(Of TreeView)(f, "tvw")
                                                           Dim name = Find(Of TextBox)(f, "txtBookmarkName")
                                                           Assert.Equal("Contact Favorites", tree.Nodes(0).Text)
                                                           name.Tag = tree.Nodes(0).Nodes(0)
                                                           name.Text = "New name"
                                                           Raise(name, "OnValidated", EventArgs.Empty)
                                                           tree.SelectedNode = tree.Nodes(0).Nodes(0)
                                                           Find(Of Button)(f, "btnAddFolder").PerformClick()
                                                           name.Tag = tree.Nodes(0)
                                                           name.Text = "People I like"
                                                           Raise(name, "OnValidated", EventArgs.Empty)
                                                           Find(Of Button)(f, "btnOK").PerformClick()
                                                       End Sub))
            Assert.Equal({"New Folder|Folder", "New name|Record"}, Saved().Select(Function(b) b.Text & "|" & b.Type.ToString()).ToArray())
            Assert.Equal("People I like", Fenmelix.Favorites.Plugin.CurrentDatabaseFavoriteMenu(ACTFunctions.TableType.Contacts).Text)
        Finally
            Run("organize", Sub(f)
                                Dim name = Find(Of TextBox)(f, "txtBookmarkName")
                                name.Tag = Find(Of TreeView)(f, "tvw").Nodes(0)
                                name.Text = "Contact Favorites"
                                Raise(name, "OnValidated", EventArgs.Empty)
                                Find(Of Button)(f, "btnOK").PerformClick()
                            End Sub)
            Clear()
        End Try
    End Sub

    <Fact>
    Public Sub OrganizeKeepsANestedFoldersColourAndEveryFolderUnderTheTop()
        Clear()
        Dim inner As New Bookmark("Inner", Bookmark.BookmarkType.Folder, ACTFunctions.TableType.Contacts)
        inner.Style.Color = Color.Red.ToArgb()
        Dim outer As New Bookmark("Outer", Bookmark.BookmarkType.Folder, ACTFunctions.TableType.Contacts) With {.Children = New BookmarkList From {inner}}
        Dim list As New BookmarkList From {outer}
        list.Save(ACTFunctions.TableType.Contacts)
        Dim roots As Integer
        Try
            Run("organize", Sub(f)
                                Dim tree = Find(Of TreeView)(f, "tvw")
                                ' The top node dragged onto an empty area of the tree, which leaves nothing selected.
                                tree.SelectedNode = Nothing
                                Raise(tree, "OnDragDrop", New DragEventArgs(New DataObject(tree.Nodes(0)), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
                                roots = tree.Nodes.Count
                                Find(Of Button)(f, "btnAddFolder").PerformClick()
                                Find(Of Button)(f, "btnOK").PerformClick()
                            End Sub)
            Assert.Equal(1, roots)
            Assert.Equal({"Outer", "New Folder"}, Saved().Select(Function(b) b.Text).ToArray())
            Assert.Equal(Color.Red.ToArgb(), Saved()(0).Children.Single().Style.Color)
        Finally
            Clear()
        End Try
    End Sub
End Class
