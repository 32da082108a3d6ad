' Tree nodes carry either a Group or one of the two special label strings in their Tag. The
' include and exclude lists hold those same Tag objects, so the tree feeds both lists.
' GetLookupIDs reads the two lists and their radio buttons and returns contact IDs, and
' ApplyLookup turns those IDs into the host's current lookup. The special menu lookups pass both
' an OLE query and a host-list computation to SpecialLookup, which runs only the one the
' preference selects. Window size, tree loading and whether the last scheme is restored are all
' read from the add-on settings on Load.
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Fenmelix.ACTExpo

''' <summary>
''' The main window (Plugin.ShowInterface): groups to include and to exclude, combined or
''' intersected, with "[ All contacts ]" and "[ Current Lookup ]"; the special lookups; the schemes
''' (SchemeManager, MRU). The contacts come from OLE/DB (OLE) or, with "Do not use OLE/DB", from the
''' host's lists (modCombineLists); frmSelectLookup then replaces, adds to or narrows the lookup.
''' </summary>
Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuMain As New MenuStrip
    Friend WithEvents mnuFile As New ToolStripMenuItem("&File")
    Friend WithEvents mnuOpen As New ToolStripMenuItem("&Open lookup scheme...")
    Friend WithEvents mnuSave As New ToolStripMenuItem("&Save lookup scheme...")
    ''' <summary>
    ''' Marks where the recent-scheme entries begin, and ShowMRU rebuilds everything below it.
    ''' </summary>
    Friend WithEvents mnuMRUSeparator As New ToolStripSeparator
    Friend WithEvents mnuLookups As New ToolStripMenuItem("&Lookups")
    Friend WithEvents mnuInAtLeastOneGroup As New ToolStripMenuItem("Contacts in at least one group")
    Friend WithEvents mnuInMoreThanOneGroup As New ToolStripMenuItem("Contacts in more than one group")
    Friend WithEvents mnuInNoGroup As New ToolStripMenuItem("Contacts in no group")
    Friend WithEvents mnuReverse As New ToolStripMenuItem("Reverse the current lookup")
    Friend WithEvents mnuOptions As New ToolStripMenuItem("&Options")
    Friend WithEvents mnuPreferences As New ToolStripMenuItem("&Preferences...")
    ''' <summary>
    ''' HideSelection is off so the selected node stays highlighted while a button has focus, and
    ''' the user can see what the arrow buttons will move.
    ''' </summary>
    Friend WithEvents tvwGroups As New TreeView With {.Name = "tvwGroups", .Location = New Point(8, 32), .Size = New Size(240, 372), .HideSelection = False}
    Friend WithEvents btnLoadGroups As New Button With {.Name = "btnLoadGroups", .Text = "Load groups", .Location = New Point(8, 410), .Width = 100}
    Friend WithEvents btnAddIn As New Button With {.Name = "btnAddIn", .Text = ">", .Location = New Point(256, 80), .Width = 32}
    Friend WithEvents btnRemoveIn As New Button With {.Name = "btnRemoveIn", .Text = "<", .Location = New Point(256, 112), .Width = 32}
    Friend WithEvents btnAddOut As New Button With {.Name = "btnAddOut", .Text = ">", .Location = New Point(256, 272), .Width = 32}
    Friend WithEvents btnRemoveOut As New Button With {.Name = "btnRemoveOut", .Text = "<", .Location = New Point(256, 304), .Width = 32}
    Friend WithEvents gbIn As New GroupBox With {.Text = "Include contacts of:", .Location = New Point(296, 32), .Size = New Size(280, 184)}
    Friend WithEvents lstIn As New ListBox With {.Name = "lstIn", .Location = New Point(8, 20), .Size = New Size(264, 108)}
    ''' <summary>
    ''' Combine is the default mode for both lists, which GetLookupIDs treats as Add.
    ''' </summary>
    Friend WithEvents rbCombineIn As New RadioButton With {.Name = "rbCombineIn", .Text = "Combine (in any group)", .Location = New Point(8, 134), .AutoSize = True, .Checked = True}
    Friend WithEvents rbIntersectIn As New RadioButton With {.Name = "rbIntersectIn", .Text = "Intersect (in every group)", .Location = New Point(8, 156), .AutoSize = True}
    Friend WithEvents gbOut As New GroupBox With {.Text = "Exclude contacts of:", .Location = New Point(296, 224), .Size = New Size(280, 184)}
    Friend WithEvents lstOut As New ListBox With {.Name = "lstOut", .Location = New Point(8, 20), .Size = New Size(264, 108)}
    Friend WithEvents rbCombineOut As New RadioButton With {.Name = "rbCombineOut", .Text = "Combine (in any group)", .Location = New Point(8, 134), .AutoSize = True, .Checked = True}
    Friend WithEvents rbIntersectOut As New RadioButton With {.Name = "rbIntersectOut", .Text = "Intersect (in every group)", .Location = New Point(8, 156), .AutoSize = True}
    Friend WithEvents btnLookup As New Button With {.Name = "btnLookup", .Text = "Lookup", .Location = New Point(416, 416), .Width = 76}
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Close", .Location = New Point(500, 416), .Width = 76, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = Plugin.ThisAddon.Name
        ClientSize = New Size(584, 448)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        mnuFile.DropDownItems.AddRange(New ToolStripItem() {mnuOpen, mnuSave, mnuMRUSeparator})
        mnuLookups.DropDownItems.AddRange(New ToolStripItem() {mnuInAtLeastOneGroup, mnuInMoreThanOneGroup, mnuInNoGroup, mnuReverse})
        mnuOptions.DropDownItems.Add(mnuPreferences)
        mnuMain.Items.AddRange(New ToolStripItem() {mnuFile, mnuLookups, mnuOptions})
        gbIn.Controls.AddRange(New Control() {lstIn, rbCombineIn, rbIntersectIn})
        gbOut.Controls.AddRange(New Control() {lstOut, rbCombineOut, rbIntersectOut})
        Controls.AddRange(New Control() {tvwGroups, btnLoadGroups, btnAddIn, btnRemoveIn, btnAddOut, btnRemoveOut, gbIn, gbOut, btnLookup, btnClose, mnuMain})
        MainMenuStrip = mnuMain
        ' Groups are listed by their Name property.
        lstIn.DisplayMember = "Name" : lstOut.DisplayMember = "Name"
        CancelButton = btnClose
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The undocumented size settings: 0 keeps the designed size.
        Dim w = CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.WIDTH))
        Dim h = CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.HEIGHT))
        ' The saved size is used only when both values are positive; for example, a width of 800
        ' with a height of 0 keeps the designed size.
        If w > 0 AndAlso h > 0 Then Size = New Size(w, h)
        If CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.WINDOWSTATE)) = FormWindowState.Maximized Then WindowState = FormWindowState.Maximized
        ' The Load groups button stays visible only when tree loading is put off, and in that case
        ' LoadTree adds just the two special entries.
        btnLoadGroups.Visible = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DONOTLOADTREEVIEW)
        LoadTree(Not btnLoadGroups.Visible)
        ShowMRU()
        ' Restores the scheme that btnLookup_Click saved last time, but only if that file still
        ' exists.
        If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOADLASTLOOKUP) AndAlso IO.File.Exists(Plugin.LastLookupFileName) Then
            SchemeManager.LoadInInterface(Plugin.LastLookupFileName, Me)
        End If
    End Sub

#Region " Groups tree "

    ''' <summary>The two special entries, then the groups (top level only with that preference; the
    ''' subgroups of a node are added when it is expanded).</summary>
    Private Sub LoadTree(ByVal withGroups As Boolean)
        ' LoadTree runs both on Load and from Load groups, so clearing the tree first keeps the
        ' special entries from being added twice.
        tvwGroups.Nodes.Clear()
        ' The Tag of each special entry is its label string, and AddSelected and Holds both
        ' compare against that string.
        tvwGroups.Nodes.Add(New TreeNode(Plugin.ALLCONTACTS) With {.Tag = Plugin.ALLCONTACTS})
        tvwGroups.Nodes.Add(New TreeNode(Plugin.CURRENT_LOOKUP) With {.Tag = Plugin.CURRENT_LOOKUP})
        If Not withGroups Then Return
        Dim all = Plugin.ACTAPPL.ActFramework.Groups.GetGroups(Nothing)
        Dim topOnly As Boolean = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ONLYTOPLEVEL)
        ' GetGroups returns every group as one flat list, so Guid.Empty as the parent ID selects
        ' the top-level groups. With the top-level-only preference, deep is False and subgroups
        ' load when their node is expanded.
        AddGroupNodes(tvwGroups.Nodes, all, Guid.Empty, Not topOnly)
    End Sub

    Private Sub AddGroupNodes(ByVal nodes As TreeNodeCollection, ByVal all As GroupList, ByVal parentID As Guid, ByVal deep As Boolean)
        ' Leaving out the count saves one GetContacts call for each group shown.
        Dim noCount As Boolean = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.NOCONTACTCOUNT)
        ' Each level rescans the whole group list for children of parentID and sorts them by name.
        For Each g In all.Where(Function(x) x.ParentID = parentID).OrderBy(Function(x) x.Name)
            Dim node As New TreeNode(If(noCount, g.Name, String.Format("{0} ({1})", g.Name, g.GetContacts(Nothing).Count))) With {.Tag = g}
            nodes.Add(node)
            If g.HasSubGroups Then
                ' An untagged empty child gives the node an expand arrow, and
                ' tvwGroups_BeforeExpand later replaces it with the real subgroups.
                If deep Then AddGroupNodes(node.Nodes, all, g.ID, True) Else node.Nodes.Add(New TreeNode())
            End If
        Next
    End Sub

    Private Sub tvwGroups_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles tvwGroups.BeforeExpand
        ' The placeholder is recognised as a single child with no Tag, since every real group node
        ' carries its Group.
        If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Tag Is Nothing Then
            e.Node.Nodes.Clear()
            ' Loads one level only, so each subgroup that has children gets its own placeholder in
            ' turn.
            AddGroupNodes(e.Node.Nodes, Plugin.ACTAPPL.ActFramework.Groups.GetGroups(Nothing), CType(e.Node.Tag, Group).ID, False)
        End If
    End Sub

    Private Sub btnLoadGroups_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLoadGroups.Click
        LoadTree(True)
        btnLoadGroups.Visible = False
    End Sub

    ''' <summary>Adds the selected entry to a list once; "[ All contacts ]" is never excluded.</summary>
    Private Sub AddSelected(ByVal lst As ListBox)
        ' Placeholder nodes have no Tag, so selecting one adds nothing.
        Dim item = If(tvwGroups.SelectedNode Is Nothing, Nothing, tvwGroups.SelectedNode.Tag)
        ' Excluding all contacts would always leave an empty result.
        If item Is Nothing OrElse (lst Is lstOut AndAlso Plugin.ALLCONTACTS.Equals(item)) Then Return
        ' Groups are also matched by ID because reloading or expanding the tree creates new Group
        ' objects; a group added before Load groups is still seen as a duplicate afterwards.
        If lst.Items.Cast(Of Object)().Any(Function(x) x.Equals(item) OrElse (TypeOf x Is Group AndAlso TypeOf item Is Group AndAlso CType(x, Group).ID = CType(item, Group).ID)) Then Return
        lst.Items.Add(item)
    End Sub

    ''' <summary>
    ''' Double-clicking a tree entry also adds it to the include list.
    ''' </summary>
    Private Sub btnAddIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddIn.Click, tvwGroups.DoubleClick
        AddSelected(lstIn)
    End Sub

    Private Sub btnAddOut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddOut.Click
        AddSelected(lstOut)
    End Sub

    Private Sub btnRemoveIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemoveIn.Click
        If lstIn.SelectedItem IsNot Nothing Then lstIn.Items.Remove(lstIn.SelectedItem)
    End Sub

    Private Sub btnRemoveOut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemoveOut.Click
        If lstOut.SelectedItem IsNot Nothing Then lstOut.Items.Remove(lstOut.SelectedItem)
    End Sub

#End Region

#Region " Lookups "

    Private Function GroupsOf(ByVal lst As ListBox) As Group()
        ' The special string entries are skipped here and picked up by Holds instead.
        Return lst.Items.OfType(Of Group)().ToArray()
    End Function

    Private Function Holds(ByVal lst As ListBox, ByVal label As String) As Boolean
        Return lst.Items.Cast(Of Object)().Any(Function(x) x.ToString() = label)
    End Function

    Private Function UseOLE() As Boolean
        Return Not Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DONOTUSEOLE)
    End Function

    Private Function AllContacts() As ContactList
        Return Plugin.ACTAPPL.ActFramework.Contacts.GetContacts(Nothing)
    End Function

    ''' <summary>The contacts of the included groups and entries, less those of the excluded ones.</summary>
    Public Function GetLookupIDs() As Guid()
        ' The current lookup is read once, so the include and exclude sides both use the same
        ' list.
        Dim current = Plugin.ACTAPPL.ApplicationState.CurrentContactList
        ' "[ All contacts ]" and "[ Current Lookup ]" are the contacts listed with the included groups.
        Dim listedIn As ContactList = Nothing
        If Holds(lstIn, Plugin.ALLCONTACTS) Then listedIn = AllContacts()
        ' With both special entries included, Narrow gives all contacts intersected with the
        ' current lookup, which is the current lookup, while Add gives all contacts.
        If Holds(lstIn, Plugin.CURRENT_LOOKUP) Then listedIn = If(listedIn Is Nothing, current, CombineLists(listedIn, current, If(rbIntersectIn.Checked, LookupType.Narrow, LookupType.Add)))
        ' Only the current lookup can act as a listed exclusion, since AddSelected keeps all
        ' contacts out of the exclude list.
        Dim listedOut As ContactList = If(Holds(lstOut, Plugin.CURRENT_LOOKUP), current, Nothing)
        Dim gpIn = GroupsOf(lstIn), gpOut = GroupsOf(lstOut)

        ' One OLE query exists for each pairing of include mode and exclude mode, chosen by the
        ' two Intersect buttons.
        If UseOLE() Then
            If rbIntersectIn.Checked Then
                Return If(rbIntersectOut.Checked, OLE.GetContacts_NARROW_NARROW(gpIn, listedIn, gpOut, listedOut), OLE.GetContacts_NARROW_ADD(gpIn, listedIn, gpOut, listedOut))
            End If
            Return If(rbIntersectOut.Checked, OLE.GetContacts_ADD_NARROW(gpIn, listedIn, gpOut, listedOut), OLE.GetContacts_ADD_ADD(gpIn, listedIn, gpOut, listedOut))
        End If

        ' The contacts of each included group and the listed contacts are folded together in the
        ' include mode.
        Dim result = Combine(gpIn.Select(Function(g) g.GetContacts(Nothing)).Concat(If(listedIn Is Nothing, New ContactList() {}, New ContactList() {listedIn})), rbIntersectIn.Checked)
        ' Nothing here means the include list produced no contact list.
        If result Is Nothing Then Return Nothing
        ' The exclusion uses its own mode; for example, intersecting excluded groups A and B
        ' removes only contacts that are in both.
        Dim excluded = Combine(gpOut.Select(Function(g) g.GetContacts(Nothing)), rbIntersectOut.Checked)
        If excluded IsNot Nothing Then result = ExtractList(result, excluded)
        ' The current lookup, when excluded, is removed after the excluded groups.
        If listedOut IsNot Nothing Then result = ExtractList(result, listedOut)
        Return result.Select(Function(c) c.ID).ToArray()
    End Function

    ''' <summary>The lists combined (Add) or intersected (Narrow); Nothing for no list.</summary>
    Private Function Combine(ByVal lists As IEnumerable(Of ContactList), ByVal intersect As Boolean) As ContactList
        Dim result As ContactList = Nothing
        For Each l In lists
            ' The first list is taken as it is and each later one is merged into the running
            ' result; lists A, B and C intersected give (A∩B)∩C.
            result = If(result Is Nothing, l, CombineLists(result, l, If(intersect, LookupType.Narrow, LookupType.Add)))
        Next
        Return result
    End Function

    Private Sub btnLookup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLookup.Click
        ' An empty include list has nothing to look up, so the lookup stops here.
        If lstIn.Items.Count = 0 Then
            MessageBox.Show("Select at least one group to include.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        If Not Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.NOSAVEPROMPT) AndAlso _
            MessageBox.Show("Do you want to save this lookup scheme first?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            SaveScheme()
        End If
        ' The last lookup is kept for the next start (Load last lookup at startup).
        SchemeManager.Save(SchemeManager.GetCurrentScheme(Me), Plugin.LastLookupFileName)
        ' The window stays open when the user cancels frmSelectLookup.
        If ApplyLookup(GetLookupIDs()) Then Close()
    End Sub

    ''' <summary>Replaces, adds to or narrows the current lookup with the contacts, as chosen in
    ''' frmSelectLookup, and shows it; False when cancelled.</summary>
    Friend Function ApplyLookup(ByVal ids As Guid()) As Boolean
        Dim found = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, ids)
        Using choice As New frmSelectLookup
            If choice.ShowDialog(Me) <> DialogResult.OK Then Return False
            ' Replace keeps the found contacts unchanged, and any choice other than Add or Narrow
            ' falls through to it.
            Dim list As ContactList = found
            Select Case choice.iReturnedLookup
                Case frmSelectLookup.LookupType.Add : list = CombineLists(found, Plugin.ACTAPPL.ApplicationState.CurrentContactList, LookupType.Add)
                Case frmSelectLookup.LookupType.Narrow : list = CombineLists(found, Plugin.ACTAPPL.ApplicationState.CurrentContactList, LookupType.Narrow)
            End Select
            ' The list becomes the current contact list together with a lookup built from it.
            Plugin.ACTAPPL.ApplicationState.SetCurrentContactList(list, Plugin.ACTAPPL.ActFramework.Lookups.LookupContacts(list))
            ' bContactList decides whether the host shows its list view or its detail view.
            If choice.bContactList Then Plugin.ACTAPPL.UIContactManager.ShowListView() Else Plugin.ACTAPPL.UIContactManager.ShowDetailView()
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Both computations arrive as delegates, so only the path chosen by the OLE preference is ever
    ''' run.
    ''' </summary>
    Private Sub SpecialLookup(ByVal ole As Func(Of Guid()), ByVal lists As Func(Of Guid()))
        If ApplyLookup(If(UseOLE(), ole(), lists())) Then Close()
    End Sub

    ''' <summary>For each contact, the number of groups it is in (host lists).</summary>
    Private Function GroupCounts() As Dictionary(Of Guid, Integer)
        Dim counts As New Dictionary(Of Guid, Integer)
        For Each g In Plugin.ACTAPPL.ActFramework.Groups.GetGroups(Nothing)
            For Each c In g.GetContacts(Nothing)
                ' Every group is counted, subgroups included, so a contact in a group and in one
                ' of its subgroups gets a count of 2.
                counts(c.ID) = If(counts.ContainsKey(c.ID), counts(c.ID), 0) + 1
            Next
        Next
        Return counts
    End Function

    Private Sub mnuInAtLeastOneGroup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuInAtLeastOneGroup.Click
        ' Every key has at least one group, so the keys are the contacts found in any group.
        SpecialLookup(AddressOf OLE.GetContactsInAtLeastOneGroup, Function() GroupCounts().Keys.ToArray())
    End Sub

    Private Sub mnuInMoreThanOneGroup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuInMoreThanOneGroup.Click
        SpecialLookup(AddressOf OLE.GetContactsInMoreThanOneGroup, Function() GroupCounts().Where(Function(kv) kv.Value > 1).Select(Function(kv) kv.Key).ToArray())
    End Sub

    Private Sub mnuInNoGroup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuInNoGroup.Click
        SpecialLookup(AddressOf OLE.GetContactsGroupless, Function()
                                                             Dim counts = GroupCounts()
                                                             ' Contacts absent from the count map belong to no
                                                             ' group.
                                                             Return AllContacts().Where(Function(c) Not counts.ContainsKey(c.ID)).Select(Function(c) c.ID).ToArray()
                                                         End Function)
    End Sub

    Private Sub mnuReverse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuReverse.Click
        ' The current lookup is captured before either delegate runs; its reverse is all contacts
        ' minus that lookup.
        Dim current = Plugin.ACTAPPL.ApplicationState.CurrentContactList
        SpecialLookup(Function() OLE.GetReverseContactList(current), Function() ExtractList(AllContacts(), current).Select(Function(c) c.ID).ToArray())
    End Sub

#End Region

#Region " Schemes and preferences "

    Private Sub SaveScheme()
        Dim scheme = SchemeManager.GetCurrentScheme(Me)
        ' With no scheme to save, no dialog is shown.
        If scheme Is Nothing Then Return
        Using dlg As New SaveFileDialog With {.Filter = Plugin.ALG_FILTER, .DefaultExt = Plugin.ALG_EXTENSION, .InitialDirectory = Plugin.SchemeFolder}
            ' The file goes into the recent list only when SchemeManager.Save reports success.
            If dlg.ShowDialog(Me) = DialogResult.OK AndAlso SchemeManager.Save(scheme, dlg.FileName) Then
                MRU.AddMRU(dlg.FileName)
                ShowMRU()
            End If
        End Using
    End Sub

    Private Sub OpenScheme(ByVal fileName As String)
        Try
            SchemeManager.LoadInInterface(fileName, Me)
            ' The file is added to the recent list only after it loads, so a failed load shows its
            ' error and leaves the list as it was.
            MRU.AddMRU(fileName)
            ShowMRU()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>The recently used schemes, below the File menu's separator.</summary>
    Private Sub ShowMRU()
        Dim at = mnuFile.DropDownItems.IndexOf(mnuMRUSeparator)
        While mnuFile.DropDownItems.Count > at + 1
            ' Removes the old entries below the separator; with the separator at index 2, items
            ' are removed from index 3 until none remain.
            mnuFile.DropDownItems.RemoveAt(at + 1)
        End While
        For Each f In MRU.GetCompleteMRUList()
            Dim fileName = f
            ' Each menu item opens the file in its own fileName variable, and the full path
            ' appears as its tooltip.
            mnuFile.DropDownItems.Add(New ToolStripMenuItem(IO.Path.GetFileNameWithoutExtension(f), Nothing, Sub() OpenScheme(fileName)) With {.ToolTipText = f})
        Next
        ' The separator is hidden when there are no recent schemes.
        mnuMRUSeparator.Visible = mnuFile.DropDownItems.Count > at + 1
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOpen.Click
        Using dlg As New OpenFileDialog With {.Filter = Plugin.ALG_FILTER, .InitialDirectory = Plugin.SchemeFolder, .CheckFileExists = True}
            If dlg.ShowDialog(Me) = DialogResult.OK Then OpenScheme(dlg.FileName)
        End Using
    End Sub

    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSave.Click
        SaveScheme()
    End Sub

    Private Sub mnuPreferences_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPreferences.Click
        Using prefs As New frmPreferences
            ' The basic preferences are reloaded only when the dialog is closed with OK.
            If prefs.ShowDialog(Me) = DialogResult.OK Then Plugin.LoadBasicPreferences()
        End Using
    End Sub

#End Region
End Class
