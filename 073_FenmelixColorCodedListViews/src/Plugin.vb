' Adds rule-based coloring to the host application's detail and list grids, plus status-bar panels
' that count and jump to matching rows. OnLoad stores the application and hooks AfterLogon. The
' logon handler builds the menu command, per-database defaults, last-scheme settings, the database
' rules and the status-bar wrapper, then subscribes to view events. Each supported view's grid is
' wrapped once in a ViewWithGrid cached in ViewsWithGrid, and its grid and toolstrip events feed
' back into the shared handlers here. BeforeLogoff detaches the view events and clears that cache,
' so the next logon starts fresh.
Imports System.Reflection
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Act.Framework
Imports Act.UI
Imports Fenmelix.ActExpo
Imports Fenmelix.ActExpo.Utils
Imports Fenmelix.ActAppUI
Imports Fenmelix.ActExpo.ApplicationSettings
Imports Fenmelix.ActExpo.ActFunctions


Class Plugin
    Implements IPlugin

    ''' <summary>
    ''' Shared host application set in OnLoad; every other member reaches the current view and its
    ''' events through it.
    ''' </summary>
    Public Shared WithEvents ACTAPPL As Act.UI.ActApplication
    ''' <summary>
    ''' Add-on descriptor shared by registration, logging, error forms and the command; its
    ''' DataFolder holds the per-database defaults file.
    ''' </summary>
    Public Shared ThisAddon As ActExpo.FenmelixAddon = New ActExpo.FenmelixAddon("ColorCoded List Views", 981, ActExpo.FenmelixAddon.ActVersion.Act19_5, "", "")
    Public Shared defaultSettings As Files.OldIniFile
    Public Shared databaseRules As DatabaseRules
    Friend Shared Log As Files.TraceLog = New Files.TraceLog(Plugin.ThisAddon, "Test.log", True)
    Public Shared AddonCommandInterface As Command
    ''' <summary>
    ''' Cache of grid wrappers indexed by the integer value of the view type. VB sizes the array by
    ''' upper bound, so it has one slot more than the enum has values.
    ''' </summary>
    Friend Shared ViewsWithGrid(System.Enum.GetValues(GetType(ViewType)).Length) As ViewWithGrid
    Friend Shared AppSettingsLocation As Location
    Friend Shared SCHEME_EXTENSION As String = ".sch"
    ''' <summary>
    ''' Wrapper around the host status bar, created after logon; the panel handlers and SetStatusBar
    ''' all go through it.
    ''' </summary>
    Friend Shared WithEvents StatusBarExtended As StatusBarExtended = Nothing
    ''' <summary>
    ''' Runs when the host loads the add-on, before any user is logged on, so it only stores the
    ''' application, hooks AfterLogon and installs the global error handlers. Any failure during
    ''' setup is shown in an error dialog rather than propagated to the host.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        Try

            ACTAPPL = actApp

            AddHandler ACTAPPL.AfterLogon, AddressOf Me.ACTAPP_AfterLogon

            'Add Exception handlers:
            Dim Handler As New ErrorHandler(ThisAddon)
            ' Route unhandled exceptions from any thread, and from the UI thread, to the add-on's
            ' error handler.
            AddHandler System.AppDomain.CurrentDomain.UnhandledException, AddressOf Handler.UnhandledException
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Handler.GlobalExceptionControl

            ThisAddon.Registration = New Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)

        Catch ex As Exception
            Dim frmError As New Forms.FormError(ThisAddon, ex.ToString)
            frmError.ShowDialog()
        End Try

    End Sub
    ''' <summary>
    ''' Runs on every logon. Registration must be initialised first because ShowInterface later asks
    ''' it whether the user has access.
    ''' </summary>
    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As EventArgs)
        ThisAddon.Registration.InitializationAfterLogon()


        ' The icon is read from an embedded resource named after the assembly's simple name. For a
        ' FullName such as "Name, Version=..., Culture=..." the split at the comma gives "Name",
        ' so the resource looked up is "Name.Icon.ico".
        AddonCommandInterface = New Command(ACTAPPL, ThisAddon, New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Assembly.GetExecutingAssembly.FullName.Split(",")(0) + ".Icon.ico")), AddressOf ShowInterface)

        'Detail View
        AddonCommandInterface.ShouldShowMenuItem(ActExpo.ActFunctions.ViewType.ContactDetailsView) = True
        AddonCommandInterface.ShouldShowMenuItem(ActExpo.ActFunctions.ViewType.CompanyDetailsView) = True
        AddonCommandInterface.ShouldShowMenuItem(ActExpo.ActFunctions.ViewType.GroupDetailsView) = True
        AddonCommandInterface.ShouldShowMenuItem(ActExpo.ActFunctions.ViewType.OpportunityDetailsView) = True
        AddonCommandInterface.ShouldShowToolbarButton(ActExpo.ActFunctions.ViewType.ContactDetailsView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ActExpo.ActFunctions.ViewType.CompanyDetailsView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ActExpo.ActFunctions.ViewType.GroupDetailsView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ActExpo.ActFunctions.ViewType.OpportunityDetailsView) = False

        'LIST View -> No ToolbarButton
        ' -> Screen Row == based View ( except Export To Excel)
        AddonCommandInterface.ShouldShowMenuItem(ActExpo.ActFunctions.ViewType.ContactListView) = True
        AddonCommandInterface.ShouldShowMenuItem(ActExpo.ActFunctions.ViewType.CompanyListView) = True
        AddonCommandInterface.ShouldShowMenuItem(ActExpo.ActFunctions.ViewType.GroupListView) = True
        AddonCommandInterface.ShouldShowMenuItem(ActExpo.ActFunctions.ViewType.OpportunityListView) = True
        AddonCommandInterface.ShouldShowToolbarButton(ActExpo.ActFunctions.ViewType.ContactListView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ActExpo.ActFunctions.ViewType.CompanyListView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ActExpo.ActFunctions.ViewType.GroupListView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ActExpo.ActFunctions.ViewType.OpportunityListView) = False

        ' Notes, referrals and the org structure get no menu item; reports, tasks and history do.
        AddonCommandInterface.ShouldShowMenuItem(ActExpo.ActFunctions.ViewType.NoteDetailsView) = False
        AddonCommandInterface.ShouldShowMenuItem(ActExpo.ActFunctions.ViewType.ReferralDetailsView) = False
        AddonCommandInterface.ShouldShowMenuItem(ActExpo.ActFunctions.ViewType.ReportListView) = True
        AddonCommandInterface.ShouldShowMenuItem(ActExpo.ActFunctions.ViewType.OrgStructureView) = False
        AddonCommandInterface.ShouldShowMenuItem(ActExpo.ActFunctions.ViewType.TaskListView) = True
        AddonCommandInterface.ShouldShowMenuItem(ActExpo.ActFunctions.ViewType.HistoryListView) = True

        AddonCommandInterface.ShouldShowToolbarButton(ActExpo.ActFunctions.ViewType.NoteDetailsView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ActExpo.ActFunctions.ViewType.ReferralDetailsView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ActExpo.ActFunctions.ViewType.ReportListView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ActExpo.ActFunctions.ViewType.OrgStructureView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ActExpo.ActFunctions.ViewType.TaskListView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ActExpo.ActFunctions.ViewType.HistoryListView) = False

        ' View events are attached here rather than in OnLoad so they only fire while a user is
        ' logged on. BeforeLogoff removes them, which keeps a later logon from adding a second
        ' subscription.
        AddHandler ACTAPPL.ViewLoaded, AddressOf Me.ACTAPP_ViewLoaded
        AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        AddHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing

        ' Defaults live in one INI file per database, "<database name>_Defaults.ini", in the
        ' add-on's data folder.
        Plugin.defaultSettings = New Files.OldIniFile(IO.Path.Combine(ThisAddon.DataFolder, $"{GetCoreDatabaseName(ACTAPPL)}_Defaults.ini"))
        ' One last-used-scheme setting per view type, keyed by the type's index. If the enum had
        ' 20 values, the keys would run from LastScheme0 to LastScheme19, each defaulting to an
        ' empty string.
        AppSettings.LASTSCHEME = New StringSetting(System.Enum.GetValues(GetType(ViewType)).GetUpperBound(0)) {}
        For i = 0 To System.Enum.GetValues(GetType(ViewType)).GetUpperBound(0)
            AppSettings.LASTSCHEME(i) = New StringSetting($"LastScheme{i}", "")
        Next

        ' Rules are loaded after the settings above exist, and the status bar is located by its
        ' control name "statusBar".
        databaseRules = RuleManager.LoadDatabaseRules()
        StatusBarExtended = New StatusBarExtended(SearchLayout.ControlByName("statusBar", ACTAPPL))
        AddHandler StatusBarExtended.DrawItem, AddressOf StatusBar_DrawItem

    End Sub

    ''' <summary>
    ''' Runs on every view switch and re-adds the command for the current view. A grid wrapper and
    ''' its handlers are built only the first time a supported view type appears after logon. Later
    ''' loads of the same type find the cached wrapper, leave objdetail and objlist as Nothing, and
    ''' skip construction, so handlers are never attached twice.
    ''' </summary>
    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As ViewEventArgs)
        Dim currentViewType = GetCurrentViewType(ACTAPPL)
        'Query view type to add custom command.
        AddonCommandInterface.AddToolbarButtonAndMenuItem(currentViewType)
        Dim objdetail As DetailsView = Nothing
        Dim objlist As ActAppUI.Listview = Nothing
        Select Case currentViewType
            Case ViewType.ContactDetailsView, ViewType.CompanyDetailsView, ViewType.GroupDetailsView, ViewType.OpportunityDetailsView
                If ViewsWithGrid(currentViewType) Is Nothing Then
                    objdetail = GetDetailview(currentViewType)
                End If
                If Not objdetail Is Nothing Then
                    ViewsWithGrid(currentViewType) = New ViewWithGrid(objdetail, currentViewType)
                    AddHandlers(ViewsWithGrid(currentViewType))
                End If
            Case ViewType.ContactListView, ViewType.CompanyListView, ViewType.GroupListView, ViewType.OpportunityListView, ViewType.TaskListView, ViewType.HistoryListView
                If ViewsWithGrid(currentViewType) Is Nothing Then
                    objlist = GetListview(currentViewType)
                End If
                If Not objlist Is Nothing Then
                    ViewsWithGrid(currentViewType) = New ViewWithGrid(objlist, currentViewType)
                    AddHandlers(ViewsWithGrid(currentViewType))
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Removes the add-on's toolbar buttons and menu items from every view when the host UI closes.
    ''' </summary>
    Private Sub ACTAPP_UIClosing(ByVal Sender As Object, ByVal e As EventArgs)
        AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()
    End Sub

    ''' <summary>
    ''' Detaches the handlers added at logon and drops the cached wrappers. The next logon therefore
    ''' rebuilds each wrapper against the new session's views.
    ''' </summary>
    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        RemoveHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf Me.ACTAPP_ViewLoaded
        ThisAddon.Registration.ResetUser()
        ViewsWithGrid = New ViewWithGrid(System.Enum.GetValues(GetType(ViewType)).Length) {}
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad

    End Sub
#Region " Show Interface "
    ''' <summary>
    ''' The text argument is ignored. The main form opens modally, and only when registration
    ''' reports that the current user has access.
    ''' </summary>
    Public Shared Sub ShowInterface(ByVal txt As String)
        If ThisAddon.Registration.HasUserClearedAccess() = False Then
            Exit Sub
        End If
        Dim frm As New frmMain
        frm.ShowDialog()
    End Sub
#End Region
#Region "AddHandlers"
    ''' <summary>
    ''' Connects one grid wrapper's events to the shared handlers below. It is called once per
    ''' wrapper, right after the wrapper is created in ACTAPP_ViewLoaded.
    ''' </summary>
    Private Sub AddHandlers(view As ViewWithGrid)
        AddHandler view.GridAfterDataRefresh, AddressOf ViewWithGrid_GridAfterDataRefresh
        AddHandler view.GridMouseDown, AddressOf ViewWithGrid_MouseDown
        AddHandler view.GridPaint, AddressOf ViewWithGrid_GridPaint
        AddHandler view.ToolstripPaint, AddressOf ViewWithGrid_ToolStripPaint
        AddHandler view.EditRuleButtonClick, AddressOf ViewWithGrid_EditRuleButtonClick
        AddHandler view.RuleComboSelectedIndexChanged, AddressOf ViewWithGrid_RuleComboSelectedIndexChanged
    End Sub
#End Region
    ''' <summary>
    ''' A String item in the combo means "no rule": the group's rule set is cleared and the
    ''' remembered choice for this view and table is deleted. Any other item is taken as the rule
    ''' set, applied, and its display name saved under the view type and table type so it can be
    ''' restored later. Found-row filters are removed first because they belong to the previous
    ''' coloring.
    ''' </summary>
    Private Shared Sub ViewWithGrid_RuleComboSelectedIndexChanged(group As GridGroup, e As EventArgs)
        StatusBarExtended.RemoveAllFoundFilters()
        Dim combo As ToolStripComboBox = group.ToolstripComboBox
        If Not combo.SelectedItem Is Nothing Then
            If TypeOf combo.SelectedItem Is String Then
                group.CurrentRuleSet = Nothing
                group.ApplySchemeAndRuleSet(Nothing, Nothing, False)
                LastRuleSettings.DeleteSetting(group.ViewType, RuleManager.GetTableFromGridGroup(group))
            Else
                group.CurrentRuleSet = combo.SelectedItem
                group.ApplySchemeAndRuleSet(Nothing, Nothing, False)
                LastRuleSettings.SetSetting(CStr(combo.SelectedItem.DisplayName), group.ViewType, CType(group.CurrentRuleSet.TableType, ColoringRule.TableTypeEnum))
            End If
            group.Grid.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Selects the combo entry whose display name matches ruleSet, searching from index 1, so the
    ''' entry at index 0 is never chosen. Changing SelectedIndex raises the combo's own change
    ''' event. If the match was already selected, no event fires, so the handler is called directly
    ''' to reapply the rules; for example, with okIndex 3 and a match at 3, the direct call runs.
    ''' </summary>
    Friend Shared Sub SelectRuleSetInToolstripCombobox(group As GridGroup, ruleSet As Object)
        Dim okIndex As Integer = group.ToolstripComboBox.SelectedIndex
        ' Starts at -2, which no SelectedIndex (always -1 or more) can equal, so a name with no
        ' match triggers nothing.
        Dim index As Integer = -2

        For i As Integer = 1 To group.ToolstripComboBox.Items.Count - 1
            If group.ToolstripComboBox.Items(i).DisplayName = ruleSet.DisplayName Then
                group.ToolstripComboBox.SelectedIndex = i
                index = i
                Exit For
            End If
        Next

        If okIndex = index Then
            ViewWithGrid_RuleComboSelectedIndexChanged(group, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Edits whatever the combo currently shows: a single Rule opens the rule dialog and a RuleSet
    ''' opens the rule-set dialog. Anything else opens the main form on its first tab. On OK, every
    ''' combo of that table type is refreshed. The old name is passed only when the name changed, so
    ''' those combos can replace the renamed entry.
    ''' </summary>
    Private Sub ViewWithGrid_EditRuleButtonClick(group As GridGroup, e As EventArgs)
        If TypeOf group.ToolstripComboBox.SelectedItem Is Rule Then
            Dim selectedRule As Rule = CType(group.ToolstripComboBox.SelectedItem, Rule)
            Dim old As String = selectedRule.DisplayName
            Dim frm As New frmRule(selectedRule, group, Nothing)
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                If old <> frm.newRule.DisplayName Then
                    RuleManager.UpdateAllComboBoxes(frm.newRule.TableType, frm.newRule.DisplayName, old)
                Else
                    RuleManager.UpdateAllComboBoxes(frm.newRule.TableType, frm.newRule.DisplayName, Nothing)
                End If
            End If
            group.ApplySchemeAndRuleSet(Nothing, frm.newRule, False)
        ElseIf TypeOf group.ToolstripComboBox.SelectedItem Is RuleSet Then
            Dim rrs As RuleSet = CType(group.ToolstripComboBox.SelectedItem, RuleSet)
            Dim old As String = rrs.DisplayName
            Dim frm As New frmRuleSet(rrs, group)
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                If old <> frm.newRuleSet.DisplayName Then
                    RuleManager.UpdateAllComboBoxes(frm.newRuleSet.TableType, frm.newRuleSet.DisplayName, old)
                Else
                    RuleManager.UpdateAllComboBoxes(frm.newRuleSet.TableType, frm.newRuleSet.DisplayName, Nothing)
                End If
            End If
            group.ApplySchemeAndRuleSet(Nothing, frm.newRuleSet, False)
        Else
            Dim x As New frmMain
            x.TabControl1.SelectedIndex = 0
            x.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' The toolstrip combo named "ExpoLVWCombo" gets a light gray frame drawn one pixel outside its
    ''' bounds. The pen is disposed after the loop.
    ''' </summary>
    Private Sub ViewWithGrid_ToolStripPaint(toolstrip As ToolStrip, e As PaintEventArgs)
        Dim borderColor As Color = Color.LightGray
        Dim borderPen As New System.Drawing.Pen(System.Drawing.SystemColors.Window)
        For Each item In toolstrip.Items
            If item.Name = "ExpoLVWCombo" Then
                Dim combo As ToolStripComboBox = CType(item, ToolStripComboBox)
                Dim k As Rectangle = New Rectangle(combo.ComboBox.Location.X - 1, combo.ComboBox.Location.Y - 1,
                                                       combo.ComboBox.Size.Width + 1, combo.ComboBox.Size.Height + 1)
                borderPen.Color = borderColor
                e.Graphics.DrawRectangle(borderPen, k)
            End If
        Next
        borderPen.Dispose()
    End Sub
    Private Sub ViewWithGrid_GridPaint(view As ViewWithGrid, group As GridGroup, e As PaintEventArgs)
    End Sub
    ''' <summary>
    ''' Right-clicking a column header opens the rule dialog for a new rule, seeded with that
    ''' column's name. On OK, all combos of the rule's table type are refreshed and the new rule is
    ''' selected, which applies it to this grid.
    ''' </summary>
    Private Sub ViewWithGrid_MouseDown(group As GridGroup, e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs)
        If group.Grid.HitTest(e.X, e.Y).Type = C1.Win.C1FlexGrid.HitTestTypeEnum.ColumnHeader AndAlso e.Button = MouseButtons.Right Then
            Dim col As Integer = group.Grid.HitTest(e.X, e.Y).Column
            Dim t As String = group.Grid.Cols(col).Name
            Dim frm As New frmRule(Nothing, group, t)
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                RuleManager.UpdateAllComboBoxes(frm.newRule.TableType, frm.newRule.DisplayName, Nothing)
                Plugin.SelectRuleSetInToolstripCombobox(group, frm.newRule)
            End If
        End If
    End Sub
    ''' <summary>
    ''' After the grid's data reloads, old status panels are removed and the current scheme and
    ''' rules are reapplied to the new rows.
    ''' </summary>
    Private Sub ViewWithGrid_GridAfterDataRefresh(group As GridGroup, e As ListChangedEventArgs)
        StatusBarExtended.RemoveExpoPanels()
        group.ApplySchemeAndRuleSet(Nothing, Nothing, False)
    End Sub
#Region "using Listview classes from the ActExpo.ActAppUI assembly:"
    ''' <summary>
    ''' Wraps the host's current view in the detail-view class matching vt. It returns Nothing for
    ''' any type not listed, which ACTAPP_ViewLoaded treats as "no grid".
    ''' </summary>
    Shared Function GetDetailview(vt As ActExpo.ActFunctions.ViewType) As DetailsView
        Dim lv As DetailsView = Nothing
        Select Case vt
            Case ViewType.ContactDetailsView
                lv = New ContactDetailsView(Plugin.ACTAPPL.CurrentView)
            Case ViewType.CompanyDetailsView
                lv = New CompanyDetailsView(Plugin.ACTAPPL.CurrentView)
            Case ViewType.GroupDetailsView
                lv = New GroupDetailsView(Plugin.ACTAPPL.CurrentView)
            Case ViewType.OpportunityDetailsView
                lv = New OpportunityDetailsView(Plugin.ACTAPPL.CurrentView)
        End Select
        Return lv
    End Function
    ''' <summary>
    ''' Same pattern for list views. The report list also has a wrapper class here, although
    ''' ACTAPP_ViewLoaded only requests the six types in its list case.
    ''' </summary>
    Private Function GetListview(ByVal vt As ActExpo.ActFunctions.ViewType) As ActAppUI.Listview
        Dim lv As ActAppUI.Listview = Nothing
        Select Case vt
            Case ViewType.ContactListView
                lv = New ContactListView(Plugin.ACTAPPL.CurrentView)
            Case ViewType.CompanyListView
                lv = New CompanyListView(Plugin.ACTAPPL.CurrentView)
            Case ViewType.GroupListView
                lv = New GroupListView(Plugin.ACTAPPL.CurrentView)
            Case ViewType.OpportunityListView
                lv = New OpportunityListView(Plugin.ACTAPPL.CurrentView)
            Case ViewType.TaskListView
                lv = New TaskListView(Plugin.ACTAPPL.CurrentView)
            Case ViewType.HistoryListView
                lv = New HistoryListView(Plugin.ACTAPPL.CurrentView)
            Case ViewType.ReportListView
                lv = New ReportListView(Plugin.ACTAPPL.CurrentView)
        End Select
        Return lv
    End Function
#End Region

    ''' <summary>
    ''' Replaces the add-on's status panels with one new panel per definition and links each
    ''' definition to its panel. The handler is removed before being added on every pass, so
    ''' panel_click stays subscribed exactly once however many panels are inserted.
    ''' </summary>
    Friend Shared Sub SetStatusBar(definitions As List(Of StatusBarPanelDefinition))
        StatusBarExtended.RemoveExpoPanels()
        For i As Integer = 0 To definitions.Count - 1
            Dim panel As New StatusBarPanel
            RemoveHandler StatusBarExtended.PanelClick, AddressOf panel_click
            AddHandler StatusBarExtended.PanelClick, AddressOf panel_click
            StatusBarExtended.InsertPanel(2, panel, definitions(i))
            definitions(i).Panel = panel
        Next
    End Sub
    ''' <summary>
    ''' Owner-draws a status panel that has a definition under its name: white border, the
    ''' definition's back color as fill, and its text in its fore color, offset 2 pixels right and 1
    ''' down. Panels without a definition are left undrawn.
    ''' </summary>
    Private Shared Sub StatusBar_DrawItem(sender As Object, sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs)
        Dim spanel As StatusBarPanel = StatusBarExtended.Bar.Panels(sbdevent.Index)
        Debug.Print(spanel.Name)
        Dim definition As StatusBarPanelDefinition = Nothing
        If StatusBarExtended.Definitions.ContainsKey(spanel.Name) Then
            definition = StatusBarExtended.Definitions(spanel.Name)
            If Not definition Is Nothing Then
                Dim x As RectangleF = New RectangleF(sbdevent.Bounds.X + 2, sbdevent.Bounds.Y + 1, sbdevent.Bounds.Width, sbdevent.Bounds.Height)
                Dim p As New System.Drawing.Pen(Color.White)
                Dim b As New SolidBrush(definition.BackColor)
                Dim fColor As New SolidBrush(definition.ForeColor)
                sbdevent.Graphics.DrawRectangle(p, sbdevent.Bounds)
                sbdevent.Graphics.FillRectangle(b, sbdevent.Bounds)
                sbdevent.Graphics.DrawString(definition.Text, StatusBarExtended.Bar.Font, fColor, x)
                p.Dispose()
                b.Dispose()
                fColor.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only panels whose names start with "Expo" react. Alt-click jumps to the next matching row,
    ''' but not while the found-row filter is on. A plain click toggles that filter.
    ''' </summary>
    Private Shared Sub panel_click(ByVal sender As Object, ByVal e As System.Windows.Forms.StatusBarPanelClickEventArgs)
        Dim panel As StatusBarPanel = e.StatusBarPanel
        If panel.Name.StartsWith("Expo") Then
            Dim def As StatusBarPanelDefinition = StatusBarExtended.Definitions(panel.Name)
            If My.Computer.Keyboard.AltKeyDown Then
                If def.FoundFilterOn = False Then
                    SelectNextRuleItem(def)
                End If
            Else
                def.ToggleFoundRows()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the selection to the first stored row index that comes after the current selection's
    ''' top row, and wraps to the first stored index when none does. For stored rows 4, 9 and 15, a
    ''' top row of 9 selects 15 and a top row of 15 wraps to 4. The grid scrolls only when the new
    ''' row lies outside the visible range. Nothing happens when the definition has no rows.
    ''' </summary>
    Friend Shared Sub SelectNextRuleItem(definition As StatusBarPanelDefinition)
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = CType(definition.Group.Grid, C1.Win.C1FlexGrid.C1FlexGrid)
        Dim actTopRow As Integer = g.Selection.TopRow
        Dim newTopRow As Integer
        If definition.RowIndexes.Count > 0 Then
            newTopRow = -1
            For Each i As Integer In definition.RowIndexes
                If i > actTopRow Then
                    newTopRow = i
                    Exit For
                End If
            Next
            If newTopRow > -1 Then
                g.Select(newTopRow, 0)
            Else
                newTopRow = definition.RowIndexes(0)
                g.Select(newTopRow, 0)
            End If
            If newTopRow < g.TopRow OrElse newTopRow > g.BottomRow Then
                g.TopRow = newTopRow
            End If
        End If
    End Sub

End Class
