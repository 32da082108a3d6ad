' 100 AddToGroups: its Tools command edits the current contact's static group memberships.
Imports Act.Framework.Groups

<Collection("Host")>
Public Class AddToGroupsTests
    Private Const Command As String = "act-ui://com.act/application/menu/tools/AddToGroups"

    ''' <summary>
    ''' Builds each node's Text, with its children in parentheses after it, joined by commas at
    ''' every level. For example, a parent with one child followed by a childless sibling gives
    ''' "A(B),C". An empty collection gives "".
    ''' </summary>
    Private Shared Function Tree(ByVal nodes As TreeNodeCollection) As String
        Return String.Join(",", nodes.Cast(Of TreeNode)().Select(Function(n) n.Text & If(n.Nodes.Count > 0, "(" & Tree(n.Nodes) & ")", "")))
    End Function

    ''' <summary>
    ''' Asks the host afresh for every group and keeps those holding a contact with exactly this
    ''' full name. Because it reads what OK stored rather than the window's list, the names come
    ''' back sorted and comma-joined.
    ''' </summary>
    Private Shared Function GroupsOf(ByVal fixture As HostFixture, ByVal contactName As String) As String
        Dim groups = fixture.App.ActFramework.Groups.GetGroups(Nothing)
        Return String.Join(",", groups.Where(Function(g) g.GetContacts(Nothing).Any(Function(c) c.FullName = contactName)).Select(Function(g) g.Name).OrderBy(Function(n) n))
    End Function

    <Fact>
    Public Sub CommandShowsGroupTreeAndContactGroupsAndOkStoresDroppedAndRemovedGroups()
        ' A new user: no window size kept from an earlier run (the part stores it 20 px short of the
        ' height, for the host's menu bar, which the stand-in's window doesn't add).
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\AddToGroups\Application").DeleteValue("Width", False)
        Using fixture As New HostFixture()
            ' The command has to be registered under the Tools menu before RunCommand can open its
            ' window.
            Assert.Contains(fixture.App.Explorer.CommandBarCollection("Connected Menus").ControlCollection("act-ui://com.act/application/menu/tools").SubItems, Function(c) c.Urn = Command)
            Dim tree As String = Nothing, listed As String = Nothing
            ' Run is given the window's name, the action to take on it once shown, and the action
            ' that opens it.
            Dialogs.Run("frmMain", Sub(f)
                                       Dim tvw = Dialogs.Find(Of TreeView)(f, "tvwGroups")
                                       Dim lst = Dialogs.Find(Of ListBox)(f, "lstIn")
                                       tree = AddToGroupsTests.Tree(tvw.Nodes)
                                       listed = String.Join(",", lst.Items.Cast(Of Group)().Select(Function(g) g.Name))
                                       ' Remove and the drop change only the window's list; the
                                       ' stored memberships are checked after OK.
                                       lst.SelectedItem = lst.Items.Cast(Of Group)().Single(Function(g) g.Name = "Newsletter")
                                       Dialogs.Find(Of Button)(f, "btnRemove").PerformClick()
                                       Dialogs.Drop(lst, tvw.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Vendors").Tag)
                                       Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                   End Sub, Sub() fixture.App.RunCommand(Command))
            ' Key Accounts sits under Customers in the tree, and the list first held the contact's
            ' three groups. After OK, Newsletter is gone and Vendors is added for the current
            ' contact, while the other contact checked keeps only Customers.
            Assert.Equal("Customers(Key Accounts),Newsletter,Vendors", tree)
            Assert.Equal("Customers,Key Accounts,Newsletter", listed)
            Assert.Equal("Customers,Key Accounts,Vendors", GroupsOf(fixture, "Chris Huffman"))
            Assert.Equal("Customers", GroupsOf(fixture, "Brian Dunn"))
        End Using
    End Sub

    <Fact>
    Public Sub WithNoGroupsInTheDatabaseTheWindowOpensOnAnEmptyTree()
        Using fixture As New HostFixture()
            ' The framework's private Store field and its Tables DataSet are reached by
            ' reflection, so the group table can be emptied before the command runs.
            Dim store = GetType(Act.Framework.ActFramework).GetField("Store", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(fixture.App.ActFramework)
            CType(store.GetType().GetField("Tables", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(store), DataSet).Tables("TBL_GROUP").Clear()
            Dim tree As String = Nothing
            Dialogs.Run("frmMain", Sub(f) tree = AddToGroupsTests.Tree(Dialogs.Find(Of TreeView)(f, "tvwGroups").Nodes), Sub() fixture.App.RunCommand(Command))
            ' A tree with no nodes joins to the empty string.
            Assert.Equal("", tree)
        End Using
    End Sub
End Class
