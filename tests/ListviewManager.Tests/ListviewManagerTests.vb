' 130 ListviewManager: saved list views (columns, widths, sort, opportunity filter) picked from the
' list views' combos, the opportunity list's default-view button, the manager window; then the rules
' that tell whether a list still shows a saved view.
Imports Fenmelix.ListviewManager
Imports Act.UI.OpportunityView
Imports C1.Win.C1FlexGrid

''' <summary>The launcher on a data folder of its own, holding an opportunity view "Key accounts"
''' (the Key Account Sales process, two columns) that is the opportunities' default view.</summary>
Public Class ListviewFixture
    Inherits HostFixture

    Public Shared ReadOnly DataFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "lvw-" & Guid.NewGuid().ToString("N"))

    Shared Sub New()
        IO.Directory.CreateDirectory(DataFolder)
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\ACT! Listview Manager\Application")
            key.SetValue("DataFolder", DataFolder)
            key.SetValue("OppDefaultView", "OP,ActDemo,Key accounts")
        End Using
        Dim sett As New ListviewSettings({New ListviewColumn With {.Field = "TBL_OPPORTUNITY.NAME", .Width = 200}, New ListviewColumn With {.Field = "TBL_OPPORTUNITY.TOTAL", .Width = 90}}) With {
            .ProcessID = "74000000-0000-4000-8000-000000000002", .Statuses = {}, .UserIDs = {}, .UserChoice = 1}
        Using w As New IO.StreamWriter(IO.Path.Combine(DataFolder, "OP,ActDemo,Key accounts.lvw"))
            Call New Xml.Serialization.XmlSerializer(GetType(ListviewSettings)).Serialize(w, sett)
        End Using
    End Sub
End Class

<Collection("Host")>
Public Class ListviewManagerTests
    Implements IClassFixture(Of ListviewFixture)

    Private ReadOnly F As ListviewFixture
    Private Const PluginType = "Fenmelix.ListviewManager.Plugin"

    Public Sub New(ByVal fixture As ListviewFixture)
        F = fixture
    End Sub

    Private Shared Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Function Names(ByVal grid As Act.Shared.Windows.Forms.ActFlexGrid) As String()
        Return grid.Cols.Cast(Of Column)().Select(Function(c) c.Name).ToArray()
    End Function

    ''' <summary>Shows the contact list: the add-on, made for v17, refuses the host's v22 with its
    ''' message and adds nothing; the text of the message.</summary>
    Private Function ShowContactList() As String
        Dim text As String = Nothing
        Dialogs.Run("MessageBoxForm", Sub(m) text = CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m)), Sub() F.App.ShowListView("Contact"))
        Return text
    End Function

    ''' <summary>The manager window, shown, with a view name typed.</summary>
    Private Shared Function Manager(ByVal name As String) As frmInterface
        Dim m As New frmInterface
        m.Show()
        Dialogs.Find(Of TextBox)(m, "txtName").Text = name
        Return m
    End Function

    <Fact>
    Public Sub OpportunityListLoadsItsDefaultViewAndAppliesTheViewPickedOrTheDefault()
        F.App.ShowListView("Opportunity")
        Dim view = F.App.ListViews("Opportunity")
        Dim arena = CType(view.Controls.Find("filterArenaControl", True).Single(), FilterArenaControl)
        Dim combo = Dialogs.Find(Of ComboBox)(arena, "FenmelixCombobox")
        ' The default view is loaded on the first showing: its process filter, columns and widths.
        Assert.Equal("Key Account Sales", arena.Process.Name)
        Assert.Equal(2, view.Grid.Rows.Count)
        Assert.Equal("Key account expansion", CStr(view.Grid(1, 0)))
        Assert.Equal({"TBL_OPPORTUNITY.NAME", "TBL_OPPORTUNITY.TOTAL"}, Names(view.Grid))
        Assert.Equal(200, view.Grid.Cols(0).Width)
        Assert.Equal("Key accounts", combo.Text)
        Assert.Equal("(All Users)", Dialogs.Find(Of Label)(arena, "FenmelixUserLabel").Text)
        ' Another filter is no saved view any more.
        arena.Process = Nothing
        Assert.Equal(3, view.Grid.Rows.Count)
        Assert.Equal("(Not a Saved View)", combo.Text)
        Assert.Null(combo.Tag)
        ' The default-view button loads it again.
        Click(Dialogs.Find(Of Button)(arena, "FenmelixDefaultViewButton"))
        Assert.Equal(2, view.Grid.Rows.Count)
        Assert.Equal("Key accounts", combo.Text)
        ' So does picking it in the combo.
        arena.Process = Nothing
        combo.SelectedIndex = -1
        combo.SelectedIndex = combo.Items.IndexOf("Key accounts")
        Assert.Equal("Key Account Sales", arena.Process.Name)
        Assert.NotNull(combo.Tag)
    End Sub

    <Fact>
    Public Sub ContactListIsRefusedOnThisHostAndBehindTheCheckItsComboAppliesTheViewPicked()
        Assert.Contains("designed to work with", ShowContactList())
        Dim strip = CType(F.App.ListViews("Contact").Controls.Find("toolStrip", True).Single(), ToolStrip)
        Assert.False(strip.Items.ContainsKey("expo_cboViews"))
        ' Behind the check: the list's tool strip gets the label, the views combo and the button.
        Dim plugin = F.Plugin(PluginType)
        CType(Dialogs.SharedField(PluginType, "TopToolStrip"), ToolStrip())(1) = strip
        Dim add = plugin.GetType().GetMethod("AddToolbarControls", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        add.Invoke(plugin, {[Enum].ToObject(add.GetParameters()(0).ParameterType, 1), Nothing, Nothing})
        Dim combo = CType(strip.Items("expo_cboViews"), ToolStripComboBox)
        Assert.Equal(" Current View:", strip.Items("expo_lbCurrentView").Text)
        ' A view saved with the last name column first, wider, sorted down by it.
        Dim grid = F.App.ListViews("Contact").Grid
        Dim first = grid.Cols.Cast(Of Column)().First(Function(c) c.Name = "TBL_CONTACT.LASTNAME").Index
        grid.Cols.Move(first, 0)
        grid.Cols(0).Width = 150
        grid.Sort(SortFlags.Descending, 0)
        Dim saved = Names(grid)
        Dim m = Manager("By last name")
        Dialogs.Find(Of Button)(m, "btnSave").PerformClick()
        m.Close()
        Assert.Contains("By last name", combo.Items.Cast(Of String)())
        Dim lastNames = Enumerable.Range(1, grid.Rows.Count - 1).Select(Function(r) CStr(grid(r, 0))).ToList()
        ' Moved and sorted otherwise, the list is no saved view.
        grid.Cols.Move(0, 3)
        grid.Cols(3).Width = 60
        grid.Sort(SortFlags.Ascending, 1)
        Assert.Equal("(Not a Saved View)", combo.Text)
        ' The widths' delayed timer, firing after that, leaves them alone.
        Dim tick = plugin.GetType().GetMethod("timer_tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        tick.Invoke(plugin, {New Timer With {.Tag = Fenmelix.ACTExpo.ACTFunctions.TableType.Contacts}, EventArgs.Empty})
        Assert.Equal(60, grid.Cols(3).Width)
        ' Picked in the combo, the view's columns, widths and sort come back.
        combo.SelectedIndex = -1
        combo.SelectedIndex = combo.Items.IndexOf("By last name")
        Assert.Equal(saved, Names(grid))
        Assert.Equal(150, grid.Cols(0).Width)
        Assert.Equal(SortFlags.Descending, grid.Cols(0).Sort)
        Assert.Equal(lastNames, Enumerable.Range(1, grid.Rows.Count - 1).Select(Function(r) CStr(grid(r, 0))).ToList())
        Assert.Equal("By last name", combo.Text)
        Assert.NotNull(combo.Tag)
    End Sub

    <Fact>
    Public Sub ManagerSavesRenamesDeletesAndSetsTheDefaultView()
        ShowContactList()
        Dim file = Function(name As String) IO.File.Exists(IO.Path.Combine(ListviewFixture.DataFolder, "CT,ActDemo," & name & ".lvw"))
        Dim m = Manager("Mine")
        Dim lst = Dialogs.Find(Of ListBox)(m, "lstViews"), txt = Dialogs.Find(Of TextBox)(m, "txtName"), lbl = Dialogs.Find(Of Label)(m, "lblDefault")
        Dim press = Sub(name As String) Dialogs.Find(Of Button)(m, name).PerformClick()
        Dim listed = Function() lst.Items.Cast(Of SavedFile)().Select(Function(s) s.Name).ToList()
        press("btnSave")
        Assert.True(file("Mine"))
        Assert.Contains("Mine", listed())
        lst.SelectedIndex = listed().IndexOf("Mine")
        press("btnDefault")
        Assert.Equal("Default view: Mine", lbl.Text)
        ' Renamed, the default follows it.
        txt.Text = "Ours"
        press("btnRename")
        Assert.False(file("Mine"))
        Assert.True(file("Ours"))
        Assert.Equal("Default view: Ours", lbl.Text)
        ' A name with a comma is refused.
        txt.Text = "a,b"
        Dialogs.Run("MessageBoxForm", Sub(b) Assert.NotNull(b), Sub() press("btnSave"))
        Assert.DoesNotContain("a,b", listed())
        lst.SelectedIndex = listed().IndexOf("Ours")
        Dialogs.Run("MessageBoxForm", Sub(b) b.DialogResult = DialogResult.Yes, Sub() press("btnDelete"))
        Assert.False(file("Ours"))
        Assert.DoesNotContain("Ours", listed())
        m.Close()
    End Sub

    ''' <summary>A grid with a column that shows no field, then the fields A and B.</summary>
    Private Shared Function GridAB() As Act.Shared.Windows.Forms.ActFlexGrid
        Dim grid As New Act.Shared.Windows.Forms.ActFlexGrid
        grid.Cols.Add().Name = "select"
        For Each n In {"A", "B"}
            Dim c = grid.Cols.Add()
            c.DataType = GetType(String) : c.Name = n : c.Width = 80
        Next
        Return grid
    End Function

    Private Shared Function View(ParamArray fields As String()) As ListviewSettings
        Return New ListviewSettings(fields.Select(Function(f) New ListviewColumn With {.Field = f, .Width = 80}).ToArray())
    End Function

    <Fact>
    Public Sub GridShowsAViewOnlyWithItsFieldColumnsInOrderAndItsFrozenColumns()
        Dim grid = GridAB()
        Assert.True(View("A", "B").isCurrentView(grid))
        Assert.False(View("B", "A").isCurrentView(grid))
        Assert.False(View("A").isCurrentView(grid))
        Assert.False(View("A", "B").isCurrentView(Nothing))
        ' Widths are told apart by areColumnWidthsCorrect alone.
        Assert.True(View("A", "B").areColumnWidthsCorrect(grid))
        grid.Cols(2).Width = 81
        Assert.False(View("A", "B").areColumnWidthsCorrect(grid))
        Assert.True(View("A", "B").isCurrentView(grid))
        grid.Cols.Frozen = 1
        Assert.False(View("A", "B").isCurrentView(grid))
        Assert.True(New ListviewSettings(View("A", "B").Columns) With {.FrozenColumnCount = 1}.isCurrentView(grid))
    End Sub

    <Fact>
    Public Sub FilterShowsAViewOnlyWithItsValuesInTheSameOrder()
        Dim arena As New FilterArenaControl
        Dim saved = Function() New ListviewSettings With {.Statuses = {}, .UserIDs = {}, .UserChoice = 1}
        Assert.True(saved().isCurrentView(arena))
        Assert.False(saved().isCurrentView(CObj(Nothing)))
        Dim other = saved() : other.DateIndex = 2
        Assert.False(other.isCurrentView(arena))
        ' No stages on screen matches no saved stages, but not an empty list of them.
        other = saved() : other.StagesID = {}
        Assert.False(other.isCurrentView(arena))
        ' Statuses are compared in order, by their numbers.
        arena.Statuses = {Act.Framework.Opportunities.OpportunityStatus.Won, Act.Framework.Opportunities.OpportunityStatus.Lost}
        other = saved() : other.Statuses = {"1", "2"}
        Assert.True(other.isCurrentView(arena))
        other.Statuses = {"2", "1"}
        Assert.False(other.isCurrentView(arena))
        Assert.False(saved().isCurrentView(arena))
        ' A process on screen needs the saved one.
        arena.Statuses = {}
        arena.Process = F.App.ActFramework.StageManager.Processes(0)
        Assert.False(saved().isCurrentView(arena))
        other = saved() : other.ProcessID = arena.Process.ID.ToString()
        Assert.True(other.isCurrentView(arena))
        ' Stages on screen differ from a view saved with none.
        arena.Stages = {arena.Process.Stages(0)}
        Assert.False(other.isCurrentView(arena))
    End Sub

    <Fact>
    Public Sub SavedFileNamesTellTheRecordTypeTheDatabaseAndTheViewName()
        Dim sf As New SavedFile("CT,ActDemo,My view")
        Assert.Equal("My view", sf.Name)
        Assert.True(sf.isValid AndAlso sf.isForCurrentDatabase)
        Assert.Equal(Fenmelix.ACTExpo.ACTFunctions.TableType.Group, New SavedFile("GP,actdemo,x").TableType)
        Assert.True(New SavedFile("GP,actdemo,x").isForCurrentDatabase)
        Assert.False(New SavedFile("CT,Other,x").isForCurrentDatabase)
        Assert.False(New SavedFile(",ActDemo,x").isValid)
        Assert.Equal(Fenmelix.ACTExpo.ACTFunctions.TableType.None, New SavedFile("ZZ,ActDemo,x").TableType)
        Assert.ThrowsAny(Of Exception)(Function() New SavedFile("CT,ActDemo,a,b"))
        ' The manager lists a record type's views of this database only.
        For Each name In {"CY,ActDemo,Firms", "CY,Other,Elsewhere", "GP,ActDemo,Teams", "CY,ActDemo,Q1.lvw old"}
            IO.File.WriteAllText(IO.Path.Combine(ListviewFixture.DataFolder, name & ".lvw"), "")
        Next
        Dim lst As New ListBox
        Dim plugin = GetType(SavedFile).Assembly.GetType(PluginType)
        plugin.GetMethod("LoadFiles", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static, Nothing, {GetType(ListBox), GetType(Fenmelix.ACTExpo.ACTFunctions.TableType)}, Nothing).Invoke(Nothing, {lst, Fenmelix.ACTExpo.ACTFunctions.TableType.Company})
        Assert.Equal({"Firms", "Q1.lvw old"}, lst.Items.Cast(Of SavedFile)().Select(Function(s) s.Name).OrderBy(Function(n) n))
        ' A view is found by its whole name, the extension's text in it too.
        Dim find = GetType(SavedFile).GetMethod("GetSavedFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Assert.NotNull(find.Invoke(Nothing, {"CY,ActDemo,Q1.lvw old"}))
    End Sub
End Class
