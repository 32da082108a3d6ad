' 104 AdvLookupbyGroups: a contact lookup from included and excluded groups, the special lookups,
' the lookup schemes and the preferences. The stand-in has no OLE/DB server, so the preference
' "Do not use OLE/DB" makes the part work on the host's lists.
<Collection("Host")>
Public Class AdvLookupByGroupsTests
    Private Const Name As String = "Advanced Lookup by Groups"
    ''' <summary>
    ''' The lookup schemes are saved here, and the last one is kept as Last_ActDemo.ALG.
    ''' </summary>
    Private Shared ReadOnly SchemeFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "alg-tests")

    ''' <summary>Each test starts as on a new computer, its 21-day trial not begun (the add-on's code
    ''' is 129; the trial lock keeps its dates under these keys).</summary>
    Public Sub New()
        ' The same trial reset as for the other add-on, but keyed with its own code, 129.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion").DeleteValue(Fenmelix.ACTExpo.Crypto.EncryptString("FirstRun129"), False)
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Classes\Software\Microsoft\Windows\CurrentVersion\").DeleteValue(Fenmelix.ACTExpo.Crypto.EncryptString("LastRun129"), False)
    End Sub

    ''' <summary>
    ''' Walks the main menu one caption per level, ignoring &amp; access-key marks, and clicks only
    ''' the last item. Single throws if a caption is missing or repeated at its level.
    ''' </summary>
    Private Shared Sub Click(ByVal f As Form, ByVal ParamArray path As String())
        Dim items = f.MainMenuStrip.Items
        Dim item As ToolStripMenuItem = Nothing
        For Each caption In path
            item = items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text.Replace("&", "") = caption)
            items = item.DropDownItems
        Next
        item.PerformClick()
    End Sub

    ''' <summary>Sets the preferences: the scheme folder, no OLE/DB, never prompt to save.</summary>
    Private Shared Sub SetPreferences(ByVal f As Form)
        ' The folder is created before it is typed into the preferences.
        IO.Directory.CreateDirectory(SchemeFolder)
        Dialogs.Run("frmPreferences", Sub(p)
                                          Dialogs.Find(Of TextBox)(p, "txtFolder").Text = SchemeFolder
                                          Dialogs.Find(Of CheckBox)(p, "chkDoNotUseOLE").Checked = True
                                          Dialogs.Find(Of CheckBox)(p, "chkNeverSave").Checked = True
                                          Dialogs.Find(Of Button)(p, "btnOK").PerformClick()
                                      End Sub, Sub() Click(f, "Options", "Preferences..."))
    End Sub

    ''' <summary>Answers the lookup dialog: replace, add or narrow, shown in the contact list.</summary>
    Private Shared Sub Answer(ByVal choice As String, ByVal run As Action, Optional ByVal shown As List(Of Form) = Nothing)
        ' The choice names the radio button, so "Replace" checks rbReplace. Checking
        ' chkContactList shows the result in the contact list. The optional list collects the
        ' dialog so its disposal can be checked later.
        Dialogs.Run("frmSelectLookup", Sub(s)
                                           If shown IsNot Nothing Then shown.Add(s)
                                           Dialogs.Find(Of RadioButton)(s, "rb" & choice).Checked = True
                                           Dialogs.Find(Of CheckBox)(s, "chkContactList").Checked = True
                                           Dialogs.Find(Of Button)(s, "btnOK").PerformClick()
                                       End Sub, run)
    End Sub

    Private Shared Sub Pick(ByVal f As Form, ByVal text As String, ByVal button As String)
        Dim tvw = Dialogs.Find(Of TreeView)(f, "tvwGroups")
        ' Flattens the tree with each parent before its children, so First picks the topmost match
        ' in display order. StartsWith lets a caption match a node whose text carries more after
        ' it.
        Dim all As Func(Of TreeNodeCollection, IEnumerable(Of TreeNode)) = Function(n) n.Cast(Of TreeNode)().SelectMany(Function(x) {x}.Concat(all(x.Nodes)))
        tvw.SelectedNode = all(tvw.Nodes).First(Function(n) n.Text.StartsWith(text))
        Dialogs.Find(Of Button)(f, button).PerformClick()
    End Sub

    ''' <summary>Runs the command as a user in trial: "Continue trial" in the licence check's window.</summary>
    Private Shared Function InTrial(ByVal fixture As HostFixture, ByVal urn As String) As Action
        ' The trigger is returned rather than run, so it can be handed to Dialogs.Run as the
        ' action that opens frmMain. Each call passes through the trial window again.
        Return Sub() Dialogs.Run("FormTrialSubscription", Sub(t) Dialogs.Find(Of Button)(t, "btnTry").PerformClick(), Sub() fixture.App.RunCommand(urn))
    End Function

    Private Shared Function Names(ByVal contacts As IEnumerable(Of Act.Framework.Contacts.Contact)) As String
        ' Only first names are kept, sorted and comma-joined.
        Return String.Join(",", contacts.Select(Function(c) c.FullName.Split(" "c)(0)).OrderBy(Function(n) n))
    End Function

    Private Shared Function Items(ByVal f As Form, ByVal list As String) As String
        ' Group items are shown by their Name, and text entries such as "[ All contacts ]" by
        ' ToString.
        Return String.Join(",", Dialogs.Find(Of ListBox)(f, list).Items.Cast(Of Object)().Select(Function(i) If(TypeOf i Is Act.Framework.Groups.Group, CType(i, Act.Framework.Groups.Group).Name, i.ToString())))
    End Function

    <Fact>
    Public Sub CommandBuildsLookupFromIncludedLessExcludedGroupsAndKeepsSchemeAndPreferences()
        Using fixture As New HostFixture()
            Dim urn = Dialogs.CommandUrn(fixture.App, Name)
            Assert.NotNull(urn)
            Dim shown As New List(Of Form)
            Dialogs.Run("frmMain", Sub(f)
                                       shown.Add(f)
                                       SetPreferences(f)
                                       Pick(f, "Customers", "btnAddIn")
                                       Pick(f, "Newsletter", "btnAddOut")
                                       ' The lookup is Customers less Newsletter, replacing the
                                       ' current lookup, and it leaves a single contact.
                                       Answer("Replace", Sub() Dialogs.Find(Of Button)(f, "btnLookup").PerformClick(), shown)
                                   End Sub, InTrial(fixture, urn))
            Assert.Equal("Brian", Names(fixture.App.ApplicationState.CurrentContactList))
            ' The window and its lookup dialog, once closed, are disposed.
            Assert.True(shown.Count = 2 AndAlso shown.All(Function(x) x.IsDisposed))
            ' The current view becomes the contact list because chkContactList was checked.
            Assert.IsType(Of Act.UI.ContactViews.ContactListView)(fixture.App.CurrentView)
            Dim reopened As String = Nothing
            Dim noOle As Boolean
            Dialogs.Run("frmMain", Sub(f)
                                       ' Reopening the window shows the last lists again, read
                                       ' from the scheme kept in the scheme folder.
                                       reopened = Items(f, "lstIn") & "|" & Items(f, "lstOut")
                                       Dialogs.Run("frmPreferences", Sub(p) noOle = Dialogs.Find(Of CheckBox)(p, "chkDoNotUseOLE").Checked, Sub() Click(f, "Options", "Preferences..."))
                                   End Sub, InTrial(fixture, urn))
            Assert.Equal("Customers|Newsletter", reopened)
            Assert.True(noOle)
            Assert.True(IO.File.Exists(IO.Path.Combine(SchemeFolder, "Last_ActDemo.ALG")))
        End Using
    End Sub

    ''' <summary>The contacts the window's lists give, on the host's lists (no OLE/DB): each case is
    ''' the included entries, the excluded ones, and whether each side intersects.</summary>
    <Fact>
    Public Sub IncludedGroupsCombineOrIntersectAndExcludedOnesAreTakenOut()
        Using fixture As New HostFixture()
            Dim app = fixture.App
            ' Each group is returned as Object, so the item arrays can mix groups with the special
            ' text entries for AddRange.
            Dim group = Function(n As String) CObj(app.ActFramework.Groups.GetGroups(Nothing).Single(Function(g) g.Name = n))
            ' The current lookup is set to every contact but one, so "[ Current Lookup ]" differs
            ' from "[ All contacts ]".
            Dim others = app.ActFramework.Contacts.GetContacts(Nothing).Where(Function(c) c.FullName <> "Chris Huffman").Select(Function(c) c.ID).ToArray()
            app.ApplicationState.SetCurrentContactList(app.ActFramework.Contacts.GetContactsByID(Nothing, others), Nothing)
            Dim results As New List(Of String)
            Dialogs.Run("frmMain", Sub(f)
                                       SetPreferences(f)
                                       Dim lookup = Function(inItems As Object(), outItems As Object(), intersectIn As Boolean, intersectOut As Boolean) As String
                                                        Dim lstIn = Dialogs.Find(Of ListBox)(f, "lstIn"), lstOut = Dialogs.Find(Of ListBox)(f, "lstOut")
                                                        lstIn.Items.Clear() : lstIn.Items.AddRange(inItems)
                                                        lstOut.Items.Clear() : lstOut.Items.AddRange(outItems)
                                                        Dialogs.Find(Of RadioButton)(f, If(intersectIn, "rbIntersectIn", "rbCombineIn")).Checked = True
                                                        Dialogs.Find(Of RadioButton)(f, If(intersectOut, "rbIntersectOut", "rbCombineOut")).Checked = True
                                                        ' GetLookupIDs is called late-bound through CObj and
                                                        ' returns the lookup's IDs without running the
                                                        ' lookup dialog.
                                                        Return Names(app.ActFramework.Contacts.GetContactsByID(Nothing, CType(CObj(f).GetLookupIDs(), Guid())))
                                                    End Function
                                       Dim all = "[ All contacts ]", current = "[ Current Lookup ]"
                                       results.Add(lookup({group("Customers"), group("Newsletter")}, {}, False, False))
                                       results.Add(lookup({group("Customers"), group("Newsletter")}, {}, True, False))
                                       results.Add(lookup({all}, {group("Customers"), group("Newsletter")}, False, False))
                                       results.Add(lookup({all}, {group("Customers"), group("Newsletter")}, False, True))
                                       results.Add(lookup({all, current}, {}, True, False))
                                       results.Add(lookup({all}, {current}, False, False))
                                       results.Add(lookup({group("Key Accounts"), current}, {}, False, False))
                                   End Sub, InTrial(fixture, Dialogs.CommandUrn(app, Name)))
            ' In order: the union of two groups gives two contacts and their intersection gives
            ' one. All contacts less that union leaves the groupless one, while less the
            ' intersection leaves two. All intersected with the current lookup is the current two,
            ' and all less the current lookup leaves the one left out. Key Accounts combined with
            ' the current lookup gives all three.
            Assert.Equal({"Brian,Chris", "Chris", "Allison", "Allison,Brian", "Allison,Brian", "Chris", "Allison,Brian,Chris"}, results.ToArray())
        End Using
    End Sub

    ''' <summary>Each special lookup, its result replacing, narrowing or added to the current lookup.</summary>
    <Fact>
    Public Sub SpecialLookupsReplaceNarrowOrAddToTheCurrentLookup()
        Using fixture As New HostFixture()
            Dim app = fixture.App
            Dim urn = Dialogs.CommandUrn(app, Name)
            ' Each call opens a new window, sets the preferences, picks the Lookups caption and
            ' answers the dialog. The current lookup carries from one call to the next, so each
            ' expectation builds on the one before.
            Dim special = Function(caption As String, choice As String) As String
                              Dialogs.Run("frmMain", Sub(f)
                                                         SetPreferences(f)
                                                         Answer(choice, Sub() Click(f, "Lookups", caption))
                                                     End Sub, InTrial(fixture, urn))
                              Return Names(app.ApplicationState.CurrentContactList)
                          End Function
            Assert.Equal("Allison", special("Contacts in no group", "Replace"))
            Assert.Equal("Brian,Chris", special("Reverse the current lookup", "Replace"))
            Assert.Equal("Chris", special("Contacts in more than one group", "Narrow"))
            ' Adding back the groupless contact to the previous one-contact result gives two.
            Assert.Equal("Allison,Chris", special("Contacts in no group", "Add"))
            Assert.Equal("Brian,Chris", special("Contacts in at least one group", "Replace"))
        End Using
    End Sub

    ''' <summary>Schemes saved as .ALG files; the File menu lists the five last used, latest first,
    ''' and opening one from it fills the lists and their options.</summary>
    <Fact>
    Public Sub RecentSchemesListTheFiveLatestFirstAndOpenIntoTheLists()
        Using fixture As New HostFixture()
            Dim groups = fixture.App.ActFramework.Groups.GetGroups(Nothing)
            Dim id = Function(n As String) groups.Single(Function(g) g.Name = n).ID
            ' AddMRU is non-public and shared, so it is found by reflection in whichever loaded
            ' assembly defines the type.
            Dim addMRU = AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType("Fenmelix.AdvLookupbyGroups.MRU")).First(Function(t) t IsNot Nothing).GetMethod("AddMRU", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            IO.Directory.CreateDirectory(SchemeFolder)
            ' s2 is used twice, so it moves to the top and is not repeated. With six distinct
            ' names and five places, s1 falls off.
            For Each n In {"s1", "s2", "s3", "s4", "s5", "s6", "s2"}
                Dim file = IO.Path.Combine(SchemeFolder, n & ".ALG")
                ' Only s3 excludes Vendors rather than Newsletter, so opening it can be told apart
                ' from the others. The assertion below shows the second included ID loading as "[
                ' Current Lookup ]", listed first.
                Dim scheme As New Fenmelix.AdvLookupbyGroups.Scheme With {.InGroupsList = New List(Of Guid) From {id("Customers"), New Guid(New String("1"c, 32))}, .OutGroupsList = New List(Of Guid) From {id(If(n = "s3", "Vendors", "Newsletter"))}, .IntersectIn = True}
                ' Save is expected to return True once the file is written.
                Assert.True(Fenmelix.AdvLookupbyGroups.SchemeManager.Save(scheme, file))
                addMRU.Invoke(Nothing, {file})
            Next
            Dim recent As String = Nothing, lists As String = Nothing, intersect As Boolean
            Dialogs.Run("frmMain", Sub(f)
                                       Dim file = CType(f.MainMenuStrip.Items(0), ToolStripMenuItem).DropDownItems
                                       ' The first two File items are skipped; the recent schemes
                                       ' follow them.
                                       recent = String.Join(",", file.OfType(Of ToolStripMenuItem)().Skip(2).Select(Function(i) i.Text))
                                       file.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "s3").PerformClick()
                                       lists = Items(f, "lstIn") & "|" & Items(f, "lstOut")
                                       intersect = Dialogs.Find(Of RadioButton)(f, "rbIntersectIn").Checked
                                   End Sub, InTrial(fixture, Dialogs.CommandUrn(fixture.App, Name)))
            Assert.Equal("s2,s6,s5,s4,s3", recent)
            Assert.Equal("[ Current Lookup ],Customers|Vendors", lists)
            Assert.True(intersect)
        End Using
    End Sub

    ''' <summary>A scheme saved from the File menu is a file that File > Open brings back into the
    ''' lists, first in the recent list.</summary>
    <Fact>
    Public Sub SchemeSavedFromTheMenuOpensBackIntoTheLists()
        Using fixture As New HostFixture()
            IO.Directory.CreateDirectory(SchemeFolder)
            Dim file = IO.Path.Combine(SchemeFolder, "Saved.ALG")
            ' Deleting the file first lets File.Exists prove that the save wrote it.
            IO.File.Delete(file)
            Dim before As String = Nothing, after As String = Nothing, first As String = Nothing
            Dialogs.Run("frmMain", Sub(f)
                                       ' Both lists are emptied, so only the picked entries end up
                                       ' in the scheme.
                                       Dialogs.Find(Of ListBox)(f, "lstIn").Items.Clear()
                                       Dialogs.Find(Of ListBox)(f, "lstOut").Items.Clear()
                                       Pick(f, "[ Current Lookup ]", "btnAddIn")
                                       Pick(f, "Key Accounts", "btnAddIn")
                                       Pick(f, "Vendors", "btnAddOut")
                                       Dialogs.Find(Of RadioButton)(f, "rbIntersectOut").Checked = True
                                       before = Items(f, "lstIn") & "|" & Items(f, "lstOut")
                                       ' ChooseFile answers the file dialog with this path while
                                       ' the menu click opens it.
                                       Dialogs.ChooseFile(file, Sub() Click(f, "File", "Save lookup scheme..."))
                                       ' The included list and the exclude option are changed
                                       ' before the scheme is opened, so the reload can be seen.
                                       Dialogs.Find(Of ListBox)(f, "lstIn").Items.Clear()
                                       Dialogs.Find(Of RadioButton)(f, "rbCombineOut").Checked = True
                                       Dialogs.ChooseFile(file, Sub() Click(f, "File", "Open lookup scheme..."))
                                       after = Items(f, "lstIn") & "|" & Items(f, "lstOut") & "|" & Dialogs.Find(Of RadioButton)(f, "rbIntersectOut").Checked
                                       first = CType(f.MainMenuStrip.Items(0), ToolStripMenuItem).DropDownItems.OfType(Of ToolStripMenuItem)().Skip(2).First().Text
                                   End Sub, InTrial(fixture, Dialogs.CommandUrn(fixture.App, Name)))
            Assert.True(IO.File.Exists(file))
            Assert.Equal("[ Current Lookup ],Key Accounts|Vendors", before)
            ' Opening restores both lists and sets rbIntersectOut again.
            Assert.Equal(before & "|True", after)
            ' The saved scheme heads the recent list, shown by its name without folder or
            ' extension.
            Assert.Equal("Saved", first)
        End Using
    End Sub
End Class
