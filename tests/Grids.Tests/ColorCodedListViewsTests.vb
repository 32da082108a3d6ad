' 073 ColorCodedListViews: rules on a column's value colour the matching rows of a view's grid, the
' status bar counts them and filters to them; schemes colour the grids; defaults per view; and the
' value comparison the rules rest on.
Imports Act.Framework.Lookups
Imports Fenmelix.ColorCodedListViews

''' <summary>The launcher with the add-on's data folder (schemes, rules) set to a new empty folder.</summary>
Public Class ColorCodedHost
    Inherits HostFixture

    ''' <summary>
    ''' A new GUID in "N" form (32 hex digits, no dashes) names the folder, so every run starts with
    ''' no schemes or rules left over from an earlier one.
    ''' </summary>
    Public Shared ReadOnly DataFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "cclv-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' An explicit Shared Sub New runs before the type's first use, so the folder and registry
    ''' value exist before any HostFixture instance code runs for this host.
    ''' </summary>
    Shared Sub New()
        IO.Directory.CreateDirectory(DataFolder)
        ' The add-on's DataPath under the current user points at the new folder;
        ' PreferencesKeepTheDataFolder changes this value and restores it in its Finally.
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Fenmelix\ColorCoded List Views\Application", "DataPath", DataFolder)
    End Sub
End Class

<Collection("Host")>
Public Class ColorCodedListViewsTests
    Implements IClassFixture(Of ColorCodedHost)

    ''' <summary>
    ''' xUnit creates one ColorCodedHost per class through IClassFixture and hands it to each test's
    ''' constructor, so the host, its views and any rules carry over between tests here.
    ''' </summary>
    Private ReadOnly F As HostFixture

    Public Sub New(ByVal fixture As ColorCodedHost)
        F = fixture
    End Sub

    ''' <summary>Opens the main window from the add-on's command as a user in trial and acts on it.</summary>
    Private Sub Main(ByVal act As Action(Of Form))
        ' The menu command runs inside Dialogs.InTrial, and frmMain is then handed to the caller's
        ' action.
        Dialogs.Run("frmMain", act, Sub() Dialogs.InTrial(Sub() F.App.RunCommand("act-ui://com.act/application/menu/tools/ColorCoded List Views")))
    End Sub

    Private Function ContactGrid() As C1.Win.C1FlexGrid.C1FlexGrid
        ' The contact list is shown first, so its view and grid exist before they are read from
        ' ListViews.
        F.App.ShowListView("Contact")
        Return F.App.ListViews("Contact").Grid
    End Function

    ''' <summary>The grid rows whose cell in the column has a style of that name.</summary>
    Private Shared Function Styled(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal column As String, ByVal style As String) As String()
        ' The column's index is looked up by its field name, so it does not depend on the column's
        ' position.
        Dim col = grid.Cols(column).Index
        ' Row 0 is the header, so the range covers rows 1 through Rows.Count - 1. An unstyled cell
        ' gives Nothing through ?., which never equals the style name. The result is each matching
        ' row's full name, in grid order.
        Return (From r In Enumerable.Range(1, grid.Rows.Count - 1) Where grid.GetCellStyle(r, col)?.Name = style Select CStr(grid(r, "TBL_CONTACT.FULLNAME"))).ToArray()
    End Function

    Private Function ExpoPanels() As StatusBarPanel()
        ' Single throws unless exactly one control named statusBar exists anywhere under the host.
        Dim bar = CType(F.App.Controls.Find("statusBar", True).Single(), StatusBar)
        ' Only panels whose names start with "Expo" are kept, so the host's own panels never
        ' count.
        Return bar.Panels.Cast(Of StatusBarPanel)().Where(Function(p) p.Name.StartsWith("Expo")).ToArray()
    End Function

    Private Function Click(ByVal panel As StatusBarPanel) As Boolean
        Dim bar = CType(F.App.Controls.Find("statusBar", True).Single(), StatusBar)
        ' OnPanelClick is protected, so it is invoked through reflection to raise PanelClick as a
        ' left click on that panel would.
        bar.GetType().GetMethod("OnPanelClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {New StatusBarPanelClickEventArgs(panel, MouseButtons.Left, 1, 0, 0)})
        Return True
    End Function

    <Fact>
    Public Sub RuleColoursTheMatchingRowsTheStatusBarFiltersToThemAndTheViewGetsItBack()
        ' The grid is fetched before the rule exists, so the same grid object is checked
        ' afterwards.
        Dim grid = ContactGrid()
        Main(Sub(m)
                 Dialogs.Run("frmRule", Sub(r)
                                            Dialogs.Find(Of TextBox)(r, "txtName").Text = "Demo"
                                            Dialogs.Find(Of ComboBox)(r, "cboField").SelectedItem = "Company"
                                            Dim op = Dialogs.Find(Of ComboBox)(r, "cboOperator")
                                            ' The operator is chosen by its enum value rather than
                                            ' its display text.
                                            op.SelectedItem = op.Items.Cast(Of CriteriaOperator)().Single(Function(o) o.Operator = OperatorEnum.equalsTo)
                                            ' Text equality ignores case
                                            ' (TextEqualityIgnoresCaseButOrderingDoesNot checks
                                            ' this), so the value's case need not match the rows.
                                            Dialogs.Find(Of ComboBox)(r, "cboValue").Text = "demo corp"
                                            Dialogs.Find(Of Button)(r, "btnOK").PerformClick()
                                        End Sub, Sub() Dialogs.ClickMenu(m, "mnuNewRule"))
                 ' Applies the rule to the view on screen, the contact list that ContactGrid
                 ' showed.
                 Dialogs.Find(Of Button)(m, "btnApplyRuleToView").PerformClick()
             End Sub)
        ' A rule's cells carry a style named after the rule, here "Demo", which is how Styled
        ' finds them.
        Assert.Equal({"Chris Huffman", "Allison Mikola"}, Styled(grid, "TBL_CONTACT.COMPANYNAME", "Demo"))
        ' The status bar counts them; a click shows only them, another all rows again.
        Dim panel = ExpoPanels().Single()
        ' The hollow circle marks the panel's count while the grid is unfiltered; after a click it
        ' turns solid.
        Assert.Equal("◌ 2 found", panel.Text)
        Click(panel)
        ' Of rows 1 to 3, only the two matching rows stay visible.
        Assert.Equal({True, True, False}, Enumerable.Range(1, 3).Select(Function(i) grid.Rows(i).Visible))
        Assert.Equal("● 2 found", panel.Text)
        Click(panel)
        ' A second click on the same panel clears the filter.
        Assert.All(Enumerable.Range(1, 3), Sub(i) Assert.True(grid.Rows(i).Visible))
        ' The contact list loaded again (its wrapper dropped, as at logoff) gets the rule again.
        CType(Dialogs.SharedField("Fenmelix.ColorCodedListViews.Plugin", "ViewsWithGrid"), Array).SetValue(Nothing, CInt(Fenmelix.ACTExpo.ACTFunctions.ViewType.ContactList))
        ' Switching to the detail view and back through ContactGrid makes the contact list load
        ' again.
        F.App.ShowDetailView("Contact")
        grid = ContactGrid()
        ' The same two rows are styled again, so the rule was applied to the reloaded grid.
        Assert.Equal({"Chris Huffman", "Allison Mikola"}, Styled(grid, "TBL_CONTACT.COMPANYNAME", "Demo"))
        ' Its tool strip keeps one rule set selector.
        Dim toolStrip = CType(F.App.ListViews("Contact").Controls.Find("toolStrip", True).Single(), ToolStrip)
        ' Assert.Single fails if reloading added a second rule-set combo to the tool strip.
        Assert.Single(toolStrip.Items.Find("ExpoLVWCombo", False))
    End Sub

    <Fact>
    Public Sub ARuleOnAColumnTheGridLacksLeavesTheOtherRulesOfItsSetApplied()
        Dim grid = ContactGrid()
        ' The plugin's rule store is read from a shared field so rules can be added without the
        ' rule window.
        Dim db = CType(Dialogs.SharedField("Fenmelix.ColorCodedListViews.Plugin", "databaseRules"), DatabaseRules)
        Dim table = ColoringRule.TableTypeEnum.Contact
        Dim rules As New RuleSet("Mixed", table)
        For Each r In {New Rule("Shown", table) With {.FieldDescriptorName = "TBL_CONTACT.COMPANYNAME", .FieldOperator = OperatorEnum.equalsTo, .CriteriaValue = "demo corp"},
                       New Rule("Hidden", table) With {.FieldDescriptorName = "TBL_CONTACT.NOSUCHFIELD", .FieldOperator = OperatorEnum.equalsTo, .CriteriaValue = "x"}}
            ' Written straight into the table's dictionary, keyed by rule name; the Finally
            ' removes both entries so later tests never see them.
            db.RuleDictionary()(table)(r.Name) = r
            rules.RuleNames.Add(r.Name)
        Next
        Try
            ' grid.Tag holds the GridGroup the add-on attaches to each grid
            ' (EveryGridOfTheDetailTabsAndListViewsIsTakenUp checks this); the set is applied with
            ' Nothing as the scheme.
            CType(grid.Tag, GridGroup).ApplySchemeAndRuleSet(Nothing, rules, False)
            Assert.Equal({"Chris Huffman", "Allison Mikola"}, Styled(grid, "TBL_CONTACT.COMPANYNAME", "Shown"))
            ' One Expo panel with the Shown rule's count: the rule on the missing column neither
            ' throws nor stops the other rule in its set.
            Assert.Equal("◌ 2 found", ExpoPanels().Single().Text)
        Finally
            db.RuleDictionary()(table).Remove("Shown")
            db.RuleDictionary()(table).Remove("Hidden")
        End Try
    End Sub

    <Fact>
    Public Sub ARuleSavedUnderAnotherCaseOfItsNameReplacesItAlsoInItsSets()
        Dim db = CType(Dialogs.SharedField("Fenmelix.ColorCodedListViews.Plugin", "databaseRules"), DatabaseRules)
        Dim table = ColoringRule.TableTypeEnum.Contact
        Dim rules As New RuleSet("VipSet", table)
        rules.RuleNames.Add("Vip")
        Try
            ' The set is added after the "Vip" rule it names, and the rule is then saved again as
            ' "VIP".
            db.AddRule(New Rule("Vip", table) With {.FieldDescriptorName = "TBL_CONTACT.COMPANYNAME", .FieldOperator = OperatorEnum.equalsTo, .CriteriaValue = "demo corp"})
            db.AddRuleSet(rules)
            db.AddRule(New Rule("VIP", table) With {.FieldDescriptorName = "TBL_CONTACT.COMPANYNAME", .FieldOperator = OperatorEnum.equalsTo, .CriteriaValue = "Circle"})
            ' Filtering keys without case shows that only the newer spelling is left as a key.
            Assert.Equal({"VIP"}, db.RuleDictionary()(table).Keys.Where(Function(k) k.ToLower() = "vip").ToArray())
            ' The set still lists the name "Vip", yet Rules() resolves it to the replacing rule
            ' with value "Circle".
            Assert.Equal("Circle", db.RuleSetDictionary()(table)("VipSet").Rules().Single().CriteriaValue)
        Finally
            ' ToList copies the keys first, because deleting while enumerating the dictionary's
            ' Keys would throw.
            For Each k In db.RuleDictionary()(table).Keys.Where(Function(x) x.ToLower() = "vip").ToList()
                db.DeleteRule(New Rule(k, table))
            Next
            db.DeleteRuleSet(rules)
        End Try
    End Sub

    <Fact>
    Public Sub TheSchemeEditButtonOnTheBlankEntryMakesANewScheme()
        ' Called only to show the contact list before the main window opens.
        ContactGrid()
        Main(Sub(m)
                 ' Switches to the second tab, where the scheme combo and edit button are used.
                 Dialogs.Find(Of TabControl)(m, "TabControl1").SelectedIndex = 1
                 Dialogs.Find(Of ComboBox)(m, "cboSchemes").SelectedIndex = 0
                 ' Editing the blank entry opens frmScheme titled "New Scheme" instead of an
                 ' existing scheme.
                 Dialogs.Run("frmScheme", Sub(s) Assert.Equal("New Scheme", s.Text), Sub() Dialogs.Find(Of Button)(m, "btnEdit").PerformClick())
             End Sub)
    End Sub

    <Fact>
    Public Sub HeaderRightClickAddsARuleOnItsColumnAndTheToolStripButtonEditsIt()
        Dim grid = ContactGrid()
        Dim col = grid.Cols("TBL_CONTACT.COMPANYNAME").Index
        ' Row -1 is the header, so this rectangle gives a point inside the company column's
        ' header, 5 pixels in from its corner.
        Dim header = grid.GetCellDisplayRectangle(col, -1, False)
        ' OnMouseDown is protected; invoking it through reflection with the right button stands in
        ' for a right-click on the header.
        Dim mouseDown = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dialogs.Run("frmRule", Sub(r)
                                   ' The rule window opens with the clicked column's field already
                                   ' chosen.
                                   Assert.Equal("Company", Dialogs.Find(Of ComboBox)(r, "cboField").SelectedItem)
                                   Dialogs.Find(Of TextBox)(r, "txtName").Text = "Company"
                                   Dialogs.Find(Of ComboBox)(r, "cboValue").Text = "Demo"
                                   Dialogs.Find(Of Button)(r, "btnOK").PerformClick()
                               End Sub, Sub() mouseDown.Invoke(grid, {New MouseEventArgs(MouseButtons.Right, 1, header.X + 5, header.Y + 5, 0)}))
        ' Rows are found by the rule's name, "Company", which is also the style's name.
        Assert.Equal({"Chris Huffman", "Allison Mikola"}, Styled(grid, "TBL_CONTACT.COMPANYNAME", "Company"))
        Dim toolStrip = CType(F.App.ListViews("Contact").Controls.Find("toolStrip", True).Single(), ToolStrip)
        Dialogs.Run("frmRule", Sub(r)
                                   Dialogs.Find(Of ComboBox)(r, "cboValue").Text = "Circle"
                                   Dialogs.Find(Of Button)(r, "btnOK").PerformClick()
                               End Sub, Sub() toolStrip.Items.OfType(Of ToolStripButton)().Last(Function(b) b.Text = "...").PerformClick())
        ' After the edit, only the row matching the new value keeps the style.
        Assert.Equal({"Brian Dunn"}, Styled(grid, "TBL_CONTACT.COMPANYNAME", "Company"))
    End Sub

    <Fact>
    Public Sub RuleSetGroupsRulesAndTheHigherRuleWins()
        Dim grid = ContactGrid()
        Main(Sub(m)
                 ' Each entry is "name:field:value", split on ':' below; e.g.
                 ' "Vendors:ID/Status:Vendor" gives rule Vendors, field ID/Status, value Vendor.
                 For Each rule In {"Chris:Contact:Chris Huffman", "Vendors:ID/Status:Vendor", "Customers:ID/Status:Customer"}
                     Dialogs.Run("frmRule", Sub(r)
                                                Dialogs.Find(Of TextBox)(r, "txtName").Text = rule.Split(":"c)(0)
                                                Dialogs.Find(Of ComboBox)(r, "cboField").SelectedItem = rule.Split(":"c)(1)
                                                Dialogs.Find(Of ComboBox)(r, "cboValue").Text = rule.Split(":"c)(2)
                                                ' rbRow makes the rule colour the whole row, which
                                                ' is why the assertions below read the EMAIL column
                                                ' instead of the matched field.
                                                Dialogs.Find(Of RadioButton)(r, "rbRow").Checked = True
                                                Dialogs.Find(Of Button)(r, "btnOK").PerformClick()
                                            End Sub, Sub() Dialogs.ClickMenu(m, "mnuNewRule"))
                 Next
                 Dialogs.Run("frmRuleSet", Sub(s)
                                               Dialogs.Find(Of TextBox)(s, "txtName").Text = "Status"
                                               Dim list = Dialogs.Find(Of CheckedListBox)(s, "clbRules")
                                               For Each name In {"Chris", "Vendors", "Customers"}
                                                   ' The items are Rule objects, so FindIndex finds
                                                   ' each one's position by name before checking it.
                                                   list.SetItemChecked(list.Items.Cast(Of Rule)().ToList().FindIndex(Function(x) x.Name = name), True)
                                               Next
                                               Dialogs.Find(Of Button)(s, "btnOK").PerformClick()
                                           End Sub, Sub() Dialogs.ClickMenu(m, "mnuNewRuleSet"))
                 ' A rule set shows in the combo under its name in brackets.
                 Assert.Equal("[Status]", CType(Dialogs.Find(Of ComboBox)(m, "cboRules").SelectedItem, RuleSet).DisplayName)
                 Dialogs.Find(Of Button)(m, "btnApplyRuleToView").PerformClick()
             End Sub)
        ' Row rules colour every column; Chris is a customer too, but the rule checked first wins.
        Assert.Equal({"Chris Huffman"}, Styled(grid, "TBL_CONTACT.EMAIL", "Chris"))
        Assert.Equal({"Brian Dunn"}, Styled(grid, "TBL_CONTACT.EMAIL", "Vendors"))
        ' The one customer row had already matched the rule checked first, so no cell carries the
        ' Customers style.
        Assert.Empty(Styled(grid, "TBL_CONTACT.EMAIL", "Customers"))
        ' Each rule gets its own panel and counts its matches even where another rule won the
        ' colour, so Customers still shows 1.
        Assert.Equal({"◌ 1 found", "◌ 1 found", "◌ 1 found"}, ExpoPanels().Select(Function(p) p.Text))
    End Sub

    <Fact>
    Public Sub DarkerShortcutDarkensTheFocusedColourAndLeavesOtherControlsAlone()
        ' Shows the contact list first.
        ContactGrid()
        ' ProcessCmdKey is protected; it is invoked through reflection with a WM_KEYDOWN message
        ' (&H100), as the key press would reach the focused control.
        Dim key = GetType(Control).GetMethod("ProcessCmdKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Main(Sub(m)
                 Dialogs.Find(Of TabControl)(m, "TabControl1").SelectedIndex = 1
                 Dialogs.Run("frmScheme", Sub(s)
                                              Dim name = Dialogs.Find(Of TextBox)(s, "txtName")
                                              Dim text = Dialogs.Find(Of TextBox)(s, "txtBackColor1Html")
                                              Dim picker = Dialogs.Find(Of Fenmelix.ColorPicker)(s, "cpBackColor2Html")
                                              name.Text = "Blue"
                                              text.Text = "#C8C8C8"
                                              picker.Color = Color.FromArgb(200, 200, 200)
                                              ' Ctrl+Up, the shortcut of the colour menu's Make it Darker.
                                              For Each c As Control In {name, Dialogs.Find(Of ComboBox)(s, "cboBorderType"), text, picker}
                                                  ' Making each control active in turn directs the
                                                  ' shortcut to it.
                                                  s.ActiveControl = c
                                                  ' The shortcut is reported handled (True) for every
                                                  ' control, including the name box and the combo that
                                                  ' it leaves unchanged.
                                                  Assert.True(CBool(key.Invoke(c, {New Message With {.HWnd = c.Handle, .Msg = &H100}, Keys.Control Or Keys.Up})))
                                              Next
                                              ' The name box keeps its text, so only colour
                                              ' controls are darkened.
                                              Assert.Equal("Blue", name.Text)
                                              ' Each channel drops by 20: hex C8 (200) becomes B4
                                              ' (180).
                                              Assert.Equal("#B4B4B4", text.Text)
                                              ' The picker darkens by the same step, 200 to 180
                                              ' per channel.
                                              Assert.Equal(Color.FromArgb(180, 180, 180).ToArgb(), picker.Color.ToArgb())
                                          End Sub, Sub() Dialogs.ClickMenu(m, "mnuNew"))
             End Sub)
    End Sub

    <Fact>
    Public Sub SchemesAreCreatedAppliedEditedDuplicatedAndDeletedAndDefaultsColourTheViewsGrids()
        Dim grid = ContactGrid()
        ' The file that the "Blue" scheme should be saved as, checked after the main window
        ' closes.
        Dim file = IO.Path.Combine(ColorCodedHost.DataFolder, "Blue.sch")
        ' No rule on the list (the blank entry of its tool strip's rule combo).
        Dim toolStrip = CType(F.App.ListViews("Contact").Controls.Find("toolStrip", True).Single(), ToolStrip)
        ' Index 0 is the blank entry, so no rule set applies and only the scheme colours the grid.
        CType(toolStrip.Items.Find("ExpoLVWCombo", False).Last(), ToolStripComboBox).SelectedIndex = 0
        Main(Sub(m)
                 Dialogs.Find(Of TabControl)(m, "TabControl1").SelectedIndex = 1
                 Dialogs.Run("frmScheme", Sub(s)
                                              Dialogs.Find(Of TextBox)(s, "txtName").Text = "Blue"
                                              Dialogs.Find(Of Fenmelix.ColorPicker)(s, "cpBackColor2Html").Color = Color.LightBlue
                                              Dialogs.Find(Of Button)(s, "btnOK").PerformClick()
                                          End Sub, Sub() Dialogs.ClickMenu(m, "mnuNew"))
                 ' A newly saved scheme becomes the combo's selection.
                 Assert.Equal("Blue", CType(Dialogs.Find(Of ComboBox)(m, "cboSchemes").SelectedItem, GridScheme).Name)
                 Dialogs.Find(Of Button)(m, "btnApplyToView").PerformClick()
                 ' Row 1, column 0 takes LightBlue once the scheme is applied to the view.
                 Assert.Equal(Color.LightBlue.ToArgb(), grid.GetCellStyle(1, 0).BackColor.ToArgb())
                 ' Edited, it colours the grids that show it again.
                 Dialogs.Run("frmScheme", Sub(s)
                                              ' The new colour is checked after the main window
                                              ' closes, on the same grid.
                                              Dialogs.Find(Of Fenmelix.ColorPicker)(s, "cpBackColor2Html").Color = Color.LightGreen
                                              Dialogs.Find(Of Button)(s, "btnOK").PerformClick()
                                          End Sub, Sub() Dialogs.ClickMenu(m, "mnuEdit"))
                 ' Duplicating saves a copy whose name gets the suffix "_Duplicate", as the file
                 ' check below shows.
                 Dialogs.Run("frmScheme", Sub(s) Dialogs.Find(Of Button)(s, "btnOK").PerformClick(), Sub() Dialogs.ClickMenu(m, "mnuDuplicate"))
                 Assert.True(IO.File.Exists(IO.Path.Combine(ColorCodedHost.DataFolder, "Blue_Duplicate.sch")))
                 Dim combo = Dialogs.Find(Of ComboBox)(m, "cboSchemes")
                 combo.SelectedItem = combo.Items.OfType(Of GridScheme)().Single(Function(x) x.Name = "Blue_Duplicate")
                 ' The delete is confirmed by answering Yes to the message box.
                 Dialogs.Run("MessageBoxForm", Sub(b) b.DialogResult = DialogResult.Yes, Sub() Dialogs.ClickMenu(m, "mnuDelete"))
                 Assert.False(IO.File.Exists(IO.Path.Combine(ColorCodedHost.DataFolder, "Blue_Duplicate.sch")))
                 ' The contact list's default scheme.
                 Dialogs.Run("MessageBoxForm", Sub(b) b.DialogResult = DialogResult.OK,
                             Sub() Dialogs.Run("frmDefaults", Sub(d)
                                                                  ' Single requires that each of the two combos lists
                                                                  ' exactly one scheme: Blue, now that its duplicate
                                                                  ' is deleted.
                                                                  For Each name In {"cboL0", "cbo5"}
                                                                      Dim list = Dialogs.Find(Of ComboBox)(d, name)
                                                                      list.SelectedItem = list.Items.OfType(Of GridScheme)().Single()
                                                                  Next
                                                                  Dialogs.Find(Of Button)(d, "btnOK").PerformClick()
                                                              End Sub, Sub() Dialogs.Find(Of Button)(m, "btnDefaults").PerformClick()))
             End Sub)
        ' Blue.sch is still on disk after the edit, the duplicate and the delete.
        Assert.True(IO.File.Exists(file))
        ' Odd rows take the alternate colours.
        Assert.Equal(Color.LightGreen.ToArgb(), grid.GetCellStyle(1, 0).BackColor.ToArgb())
        ' Row 2 keeps the scheme's first colour, white.
        Assert.Equal(Color.White.ToArgb(), grid.GetCellStyle(2, 0).BackColor.ToArgb())
        ' GetDefault returns a path; splitting on either separator and taking the last part leaves
        ' the file name.
        Assert.Equal("Blue.sch", SchemeManager.GetDefault(Fenmelix.ACTExpo.ACTFunctions.ViewType.None, SchemeManager.ListviewsEnum.ContactListView).Split("/"c, "\"c).Last())
        Assert.Equal("Blue", SchemeManager.GetDefaultListviewScheme(Fenmelix.ACTExpo.ACTFunctions.ViewType.ContactList).Name)
        ' The contact detail view loaded again (its wrapper dropped, as at logoff) colours its
        ' opportunities tab's grid with its default when the grid's data comes.
        CType(Dialogs.SharedField("Fenmelix.ColorCodedListViews.Plugin", "ViewsWithGrid"), Array).SetValue(Nothing, CInt(Fenmelix.ACTExpo.ACTFunctions.ViewType.ContactDetails))
        ' Showing the detail view reloads it now that its ViewsWithGrid slot is empty.
        F.App.ShowDetailView("Contact")
        ' The opportunities tab's grid is found by its name, "theGrid", wherever it sits in the
        ' tab.
        Dim tabGrid = CType(F.App.DetailViews("Contact").Tabs.TabPages("opportunityTab").Controls.Find("theGrid", True).Single(), C1.Win.C1FlexGrid.C1FlexGrid)
        tabGrid.Columns.Add("Name", "Name")
        ' Two rows of data, so row 1 exists to take the default scheme's alternate colour.
        tabGrid.DataSource = {"A", "B"}
        Assert.Equal(Color.LightGreen.ToArgb(), tabGrid.GetCellStyle(1, 0).BackColor.ToArgb())
    End Sub

    <Fact>
    Public Sub EveryGridOfTheDetailTabsAndListViewsIsTakenUp()
        Dim views As New List(Of Control)
        ' 079's bar on the company and group views asks its licence check: "Continue trial".
        Using timer As New Timer With {.Interval = 50}
            ' Each tick clicks btnTry on every visible trial form. ToList copies OpenForms first,
            ' because a click can close a form and change the collection.
            AddHandler timer.Tick, Sub()
                                       For Each trial In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "FormTrialSubscription" AndAlso x.Visible).ToList()
                                           Dialogs.Find(Of Button)(trial, "btnTry").PerformClick()
                                       Next
                                   End Sub
            ' Started before the views open, so it can answer trial forms that appear while they
            ' load.
            timer.Start()
            For Each t In {"Company", "Group", "Opportunity"}
                ' Both the detail view and the list view of each type are gathered.
                F.App.ShowDetailView(t) : views.Add(F.App.DetailViews(t))
                F.App.ShowListView(t) : views.Add(F.App.ListViews(t))
            Next
        End Using
        ' The task list is shown after the timer is disposed.
        F.App.ShowTaskList() : views.Add(F.App.TaskView)
        For Each v In views
            ' Every ActFlexGrid anywhere under the view is collected, however deeply it is nested.
            Dim grids = Descendants(v).OfType(Of Act.Shared.Windows.Forms.ActFlexGrid)().ToList()
            Assert.NotEmpty(grids)
            ' A GridGroup in each grid's Tag shows the add-on has taken that grid up.
            Assert.All(grids, Sub(g) Assert.IsType(Of GridGroup)(g.Tag))
        Next
    End Sub

    Private Shared Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        ' Each child comes first, then its own descendants, depth-first; a control with no
        ' children gives an empty sequence.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    <Fact>
    Public Sub PreferencesKeepTheDataFolder()
        Dim key = "HKEY_CURRENT_USER\Software\Fenmelix\ColorCoded List Views\Application"
        ' A second folder name, made by appending "-2"; it is written to preferences but never
        ' created.
        Dim other = ColorCodedHost.DataFolder & "-2"
        Try
            ' The message box that comes up around the preferences window is answered OK.
            Main(Sub(m) Dialogs.Run("MessageBoxForm", Sub(b) b.DialogResult = DialogResult.OK,
                                    Sub() Dialogs.Run("frmPreferences", Sub(p)
                                                                            ' The preferences window starts from the folder
                                                                            ' ColorCodedHost wrote to the registry.
                                                                            Assert.Equal(ColorCodedHost.DataFolder, Dialogs.Find(Of TextBox)(p, "txtDataFolder").Text)
                                                                            Dialogs.Find(Of TextBox)(p, "txtDataFolder").Text = other
                                                                            Dialogs.Find(Of Button)(p, "btnOK").PerformClick()
                                                                        End Sub, Sub() Dialogs.ClickMenu(m, "PreferencesToolStripMenuItem"))))
            ' OK writes the typed folder to the registry's DataPath.
            Assert.Equal(other, Microsoft.Win32.Registry.GetValue(key, "DataPath", Nothing))
        Finally
            ' Restored whether or not the test passed, so later tests use the host's folder.
            Microsoft.Win32.Registry.SetValue(key, "DataPath", ColorCodedHost.DataFolder)
        End Try
    End Sub

    ' The rules' value comparison, by data type and operator.

    <Fact>
    Public Sub DatesCompareByDayOnly()
        ' An afternoon time is compared with a date-only text for the same day.
        Dim value = New Date(2024, 3, 5, 14, 30, 0)
        Assert.True(RuleManager.compareValue(value, "2024-03-05", RuleManager.DataTypeEnum.Date, OperatorEnum.equalsTo))
        ' Equal by day, so less-than-or-equal holds while greater-than does not.
        Assert.True(RuleManager.compareValue(value, "2024-03-05", RuleManager.DataTypeEnum.Date, OperatorEnum.lessThanOrEqualTo))
        Assert.False(RuleManager.compareValue(value, "2024-03-05", RuleManager.DataTypeEnum.Date, OperatorEnum.greaterThan))
        Assert.True(RuleManager.compareValue(value, "2024-03-04", RuleManager.DataTypeEnum.Date, OperatorEnum.greaterThan))
        ' A different day counts as not equal.
        Assert.True(RuleManager.compareValue(value, "2024-03-06", RuleManager.DataTypeEnum.Date, OperatorEnum.notEqualsTo))
    End Sub

    <Fact>
    Public Sub TimesOrderAsTimesOfDay()
        ' The culture is saved and set to en-US so the short time string is written in a known
        ' form; the Finally restores it.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            ' Under en-US this is "10:00 AM".
            Dim ten = New Date(2024, 3, 5, 10, 0, 0).ToShortTimeString()
            ' 9 o'clock is before 10 on the same day, so less-than holds and greater-or-equal
            ' fails.
            Assert.True(RuleManager.compareValue(New Date(2024, 3, 5, 9, 0, 0), ten, RuleManager.DataTypeEnum.Time, OperatorEnum.lessThan))
            Assert.False(RuleManager.compareValue(New Date(2024, 3, 5, 9, 0, 0), ten, RuleManager.DataTypeEnum.Time, OperatorEnum.greaterThanOrEqualTo))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub TextEqualityIgnoresCaseButOrderingDoesNot()
        Assert.True(RuleManager.compareValue("Demo Corp", "DEMO CORP", RuleManager.DataTypeEnum.String, OperatorEnum.equalsTo))
        ' Texts that differ only in case are not unequal.
        Assert.False(RuleManager.compareValue("Demo Corp", "demo corp", RuleManager.DataTypeEnum.String, OperatorEnum.notEqualsTo))
        ' Ordering compares the texts themselves: "b" is greater than "a".
        Assert.True(RuleManager.compareValue("b", "a", RuleManager.DataTypeEnum.String, OperatorEnum.greaterThan))
        Assert.False(RuleManager.compareValue("a", "b", RuleManager.DataTypeEnum.String, OperatorEnum.greaterThanOrEqualTo))
    End Sub

    <Fact>
    Public Sub NumbersCompareAsNumbersAndTextTakesItsLeadingNumber()
        ' Compared as numbers 9 is below 10, though as text "9" sorts after "10".
        Assert.True(RuleManager.compareValue(9D, "10", RuleManager.DataTypeEnum.Decimal, OperatorEnum.lessThan))
        ' "12abc" reads as its leading number, 12.
        Assert.True(RuleManager.compareValue("12abc", "12", RuleManager.DataTypeEnum.Decimal, OperatorEnum.equalsTo))
        ' Text with no leading number reads as 0.
        Assert.True(RuleManager.compareValue("abc", "0", RuleManager.DataTypeEnum.Decimal, OperatorEnum.equalsTo))
        ' 100 is not at most 20 as a number, although the text "100" sorts before "20".
        Assert.False(RuleManager.compareValue(100, "20", RuleManager.DataTypeEnum.Decimal, OperatorEnum.lessThanOrEqualTo))
    End Sub

    <Fact>
    Public Sub ColumnTypeDecidesTheComparison()
        Dim grid As New C1.Win.C1FlexGrid.C1FlexGrid()
        ' Column names are the type names: String, DateTime, Int32, Decimal and Boolean.
        For Each t In {GetType(String), GetType(Date), GetType(Integer), GetType(Decimal), GetType(Boolean)}
            grid.Columns.Add(t.Name, t.Name)
            grid.Cols(t.Name).DataType = t
        Next
        ' The date column carries a short date format for the first check.
        grid.Cols("DateTime").Format = Globalization.CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern
        ' Integer and Decimal columns both compare as Decimal; Boolean falls back to String.
        Assert.Equal({RuleManager.DataTypeEnum.String, RuleManager.DataTypeEnum.Date, RuleManager.DataTypeEnum.Decimal, RuleManager.DataTypeEnum.Decimal, RuleManager.DataTypeEnum.String},
                     Enumerable.Range(0, 5).Select(Function(i) RuleManager.GetColumnType(grid.Cols(i))).ToArray())
        ' The same DateTime column with a short time format reads as Time, so the format decides
        ' between the two.
        grid.Cols("DateTime").Format = Globalization.CultureInfo.CurrentUICulture.DateTimeFormat.ShortTimePattern
        Assert.Equal(RuleManager.DataTypeEnum.Time, RuleManager.GetColumnType(grid.Cols("DateTime")))
    End Sub

    <Fact>
    Public Sub DateRulesReadTodayYesterdayAndTomorrow()
        Dim rule As New Rule("Due", ColoringRule.TableTypeEnum.Activity) With {.CriteriaValue = "Tomorrow"}
        ' For a date column, "Tomorrow" becomes tomorrow's short date text.
        Assert.Equal(Now.AddDays(1).ToShortDateString(), rule.CriteriaRealValue(RuleManager.DataTypeEnum.Date))
        ' For a text column the word stays as typed.
        Assert.Equal("Tomorrow", rule.CriteriaRealValue(RuleManager.DataTypeEnum.String))
        ' Date.MinValue converts to Nothing rather than to a date string.
        Assert.Null(RuleManager.ConvertValueToString(Date.MinValue, RuleManager.DataTypeEnum.Date))
    End Sub
End Class
