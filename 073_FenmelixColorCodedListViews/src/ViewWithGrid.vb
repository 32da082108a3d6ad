' Wraps one list view or details view and the grids it holds, keeping each grid with its toolstrip
' as a GridGroup keyed by name. Either constructor fills the dictionary, gives the groups their
' default scheme, tags every grid with its group and forwards grid and toolstrip events as this
' class's own events, so subscribers receive the GridGroup instead of the raw control. Each
' toolstrip gets a rule-set selector whose combo lists the rules and rule sets for the group's
' table, preset from the last saved setting. GetVisibleGridGroup finds the on-screen group for a
' view type through the instance held in Plugin.ViewsWithGrid.
Imports System.ComponentModel
Imports Fenmelix.ACTExpo
Imports Fenmelix.ActAppUI
Imports Fenmelix.ColorCodedListViews.RuleManager
Imports Fenmelix.ColorCodedListViews.SchemeManager
Imports C1.Win.C1FlexGrid

Public Class ViewWithGrid
    ''' <summary>
    ''' Keys are the grid/toolstrip pair names, suffixed on repeats for list views; for details
    ''' views GetVisibleGridGroup matches them against tab names.
    ''' </summary>
    Public Property GridGroupDictionary As New Dictionary(Of String, GridGroup)
    Public Shared GroupNeedingConstantResizingNames As New List(Of String) From {"libraryTab"}

    Public Property ViewType As ACTFunctions.ViewType
    Public Property DetailView As DetailsView

    ''' <summary>
    ''' Builds the groups of a list view, assigns default schemes and, except for ExceptViews, wires
    ''' events, adds the rule-set selector and applies the scheme.
    ''' </summary>
    Public Sub New(lvw As Listview, vt As ACTFunctions.ViewType)
        ''getting all the gridgroups out of the listview
        For Each gtsp In lvw.GridToolstripPairs()
            If Not GridGroupDictionary.ContainsKey(gtsp.Name) Then
                GridGroupDictionary.Add(gtsp.Name, New GridGroup(gtsp, vt))
            Else
                ' A repeated toolstrip name gets the first free number, starting at "1", appended so every grid keeps an entry.
                Dim suffix As Integer = 1
                While GridGroupDictionary.ContainsKey(String.Format("{0}{1}", gtsp.Name, suffix))
                    suffix += 1
                End While
                GridGroupDictionary.Add(String.Format("{0}{1}", gtsp.Name, suffix), New GridGroup(gtsp, vt))
            End If
        Next
        ViewType = vt

        ' Runs only after the dictionary is filled; DetailView is still Nothing here, so the
        ' single list view scheme is used for every group.
        SetDefaultSchemesAsCurrentSchemes()
        Plugin.StatusBarExtended.RemoveExpoPanels()

        ' ExceptViews still get their groups and schemes but no handlers, toolstrip controls or
        ' applied scheme.
        If vt <> ACTFunctions.ViewType.ExceptViews AndAlso GridGroupDictionary.Count > 0 Then
            For Each gridGroup In GridGroupDictionary
                Dim C1Grid = gridGroup.Value.Grid
                ' The event handlers below recover the group by reading sender.Tag late-bound, so
                ' this must be set before any event can fire.
                C1Grid.Tag = gridGroup.Value  ''assigning the gridgroup object as grid tag
                AddHandler C1Grid.AfterDataRefresh, AddressOf Grid_AfterDataRefresh
                AddHandler C1Grid.Paint, AddressOf Grid_Paint
                AddHandler C1Grid.BeforeMouseDown, AddressOf Grid_MouseDown

                If gridGroup.Value.Toolstrip IsNot Nothing Then
                    AddHandler gridGroup.Value.Toolstrip.Paint, AddressOf Toolstrip_Paint
                    AddControlsToToolstrip(gridGroup.Value)
                End If

                gridGroup.Value.ApplySchemeAndRuleSet(Nothing, Nothing, False)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Names are added without suffixing, so every tab name must be unique; Dictionary.Add throws
    ''' ArgumentException on a repeat.
    ''' </summary>
    Public Sub New(dv As DetailsView, vt As ACTFunctions.ViewType)
        ''getting all the gridgroups out of the detailsview
        For Each gtsp In dv.GridToolStripPairs()
            GridGroupDictionary.Add(gtsp.Name, New GridGroup(gtsp, vt))
        Next
        ViewType = vt
        ' Must be set before SetDefaultSchemesAsCurrentSchemes, which checks DetailView to choose
        ' per-tab schemes.
        DetailView = dv

        SetDefaultSchemesAsCurrentSchemes()
        Plugin.StatusBarExtended.RemoveExpoPanels()

        If GridGroupDictionary.Count > 0 Then
            Dim firstGridGroup As Boolean = False
            For Each gridGroup In GridGroupDictionary
                Dim C1Grid = gridGroup.Value.Grid
                C1Grid.BackColor = Color.White
                C1Grid.Tag = gridGroup.Value  ''assigning the gridgroup object as grid tag
                ' No BeforeMouseDown handler is attached here, so GridMouseDown is raised only for
                ' list view grids.
                AddHandler C1Grid.AfterDataRefresh, AddressOf Grid_AfterDataRefresh
                AddHandler C1Grid.Paint, AddressOf Grid_Paint

                If gridGroup.Value.Toolstrip IsNot Nothing Then
                    AddHandler gridGroup.Value.Toolstrip.Paint, AddressOf Toolstrip_Paint
                    AddControlsToToolstrip(gridGroup.Value)
                End If

                ' Only the first group the enumeration yields has its scheme applied now; the
                ' others keep the default scheme assigned above without it being applied here.
                If firstGridGroup = False Then
                    gridGroup.Value.ApplySchemeAndRuleSet(Nothing, Nothing, False)  ''only apply the first gridgroup
                    firstGridGroup = True
                End If
            Next
        End If
    End Sub

    Public Event GridMouseDown(group As GridGroup, e As BeforeMouseDownEventArgs)
    Private Sub Grid_MouseDown(sender As Object, e As BeforeMouseDownEventArgs)
        ' Tag holds the GridGroup assigned in the constructors.
        Dim group As GridGroup = sender.Tag
        RaiseEvent GridMouseDown(group, e)
    End Sub

    Public Event GridPaint(view As ViewWithGrid, group As GridGroup, e As PaintEventArgs)
    Private Sub Grid_Paint(sender As Object, e As PaintEventArgs)
        Dim group As GridGroup = sender.Tag
        RaiseEvent GridPaint(Me, group, e)
    End Sub

    Public Event ToolstripPaint(toolstrip As ToolStrip, e As PaintEventArgs)
    Private Sub Toolstrip_Paint(sender As Object, e As PaintEventArgs)
        RaiseEvent ToolstripPaint(sender, e)
    End Sub

    Public Event EditRuleButtonClick(group As GridGroup, e As EventArgs)
    Private Sub EditRuleButton_Click(sender As Object, e As EventArgs)
        Dim group As GridGroup = sender.tag
        RaiseEvent EditRuleButtonClick(group, e)
    End Sub

    ''' <summary>
    ''' Also wired to the "RuleSet:" label, so clicking either opens the add-on interface.
    ''' </summary>
    Private Sub btnAddon_Click(sender As Object, e As EventArgs)
        Plugin.ShowInterface(Nothing)
    End Sub

    Public Event RuleComboSelectedIndexChanged(group As GridGroup, e As EventArgs)
    Private Sub ToolStripComboBox_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim group As GridGroup = sender.Tag
        RaiseEvent RuleComboSelectedIndexChanged(group, e)
    End Sub

    Public Event GridAfterDataRefresh(group As GridGroup, e As ListChangedEventArgs)
    Private Sub Grid_AfterDataRefresh(sender As Object, e As ListChangedEventArgs)
        Dim group As GridGroup = sender.Tag
        ' Refreshes are forwarded only while the application's current view type equals this
        ' instance's, so a refresh of a view that is not shown raises nothing.
        If ACTFunctions.GetCurrentViewType(Plugin.ACTAPPL) = ViewType Then
            RaiseEvent GridAfterDataRefresh(group, e)
        End If
    End Sub


    Private Sub AddControlsToToolstrip(group As GridGroup)
        If group.Toolstrip IsNot Nothing Then
            For Each control As ToolStripItem In group.Toolstrip.Items
                ' The toolstrip may already carry the selector of an earlier view instance. Its
                ' five items (separator, "...", combo, label, add-on button) still act for that
                ' instance's group, so they are removed and added again for this group.
                If control.Name = "ExpoLVWCombo" AndAlso Not GridGroupDictionary.ContainsValue(control.Tag) Then
                    ' The combo is the third of the five items, so stepping back two reaches the
                    ' separator; e.g. combo at index 7 gives 5, and removing at 5 five times
                    ' deletes indices 5 to 9 as later items shift down.
                    Dim first As Integer = group.Toolstrip.Items.IndexOf(control) - 2
                    For i As Integer = 1 To 5
                        group.Toolstrip.Items.RemoveAt(first)
                    Next
                    ' The collection has just changed, so the loop is left at once instead of
                    ' enumerating further.
                    Exit For
                End If
            Next

            ' Items are created and added in the order the removal above relies on: separator,
            ' "...", combo, label, add-on button.
            Dim itemSeparator As New ToolStripSeparator
            itemSeparator.Alignment = ToolStripItemAlignment.Right

            Dim editRuleButton As New ToolStripButton
            editRuleButton.Text = "..."
            editRuleButton.Alignment = ToolStripItemAlignment.Right
            editRuleButton.Tag = group
            AddHandler editRuleButton.Click, AddressOf EditRuleButton_Click

            Dim combo As New ToolStripComboBox
            combo.Name = "ExpoLVWCombo"
            combo.DropDownStyle = ComboBoxStyle.DropDownList
            combo.Width = 200
            combo.Alignment = ToolStripItemAlignment.Right
            combo.ComboBox.DisplayMember = "Name"
            combo.Tag = group

            AddHandler combo.SelectedIndexChanged, AddressOf ToolStripComboBox_SelectedIndexChanged

            Dim btn As New ToolStripLabel
            btn.Text = "RuleSet:"
            btn.Alignment = ToolStripItemAlignment.Right
            AddHandler btn.Click, AddressOf btnAddon_Click

            Dim addonButton As New ToolStripButton()
            ' The icon is the embedded resource named after the assembly's simple name, the part
            ' of FullName before the first comma, e.g. "MyAddon, Version=..." gives
            ' "MyAddon.Icon.ico".
            addonButton.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().FullName.Split(","c)(0) + ".Icon.ico"))
            addonButton.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
            addonButton.Alignment = ToolStripItemAlignment.Right
            addonButton.ToolTipText = String.Format("Open {0}", Plugin.ThisAddon.Name)
            AddHandler addonButton.Click, AddressOf btnAddon_Click

            group.Toolstrip.Items.Add(itemSeparator)
            group.Toolstrip.Items.Add(editRuleButton)
            group.Toolstrip.Items.Add(combo)
            group.Toolstrip.Items.Add(btn)
            group.Toolstrip.Items.Add(addonButton)

            ' Must be assigned before PopulateToolstripComboBox, which reads the combo from the
            ' group.
            group.ToolstripComboBox = combo
            ' Restores the rule last saved for this view type and table; applyRuleSet False keeps
            ' that selection from raising RuleComboSelectedIndexChanged.
            PopulateToolstripComboBox(group, LastRuleSettings.GetSetting(ViewType, GetTableFromGridGroup(group)), False)
        End If
    End Sub

    ''' <summary>
    ''' Details views take a per-tab scheme looked up by group key; list views share one scheme for
    ''' all groups. Both CurrentScheme and DefaultScheme receive it.
    ''' </summary>
    Private Sub SetDefaultSchemesAsCurrentSchemes()
        ''setting the default scheme for all the gridgroups
        If DetailView IsNot Nothing Then
            Dim schemeDictionary = GetDefaultViewSchemes(ViewType)
            For Each gridGroup In GridGroupDictionary
                If schemeDictionary.ContainsKey(gridGroup.Key) Then
                    gridGroup.Value.CurrentScheme = schemeDictionary(gridGroup.Key)
                    gridGroup.Value.DefaultScheme = schemeDictionary(gridGroup.Key)
                End If
            Next
        Else
            Dim scheme As GridScheme = GetDefaultListviewScheme(ViewType)
            For Each gridGroup In GridGroupDictionary
                ' A missing scheme leaves every group's schemes as they were.
                If scheme IsNot Nothing Then
                    gridGroup.Value.CurrentScheme = scheme
                    gridGroup.Value.DefaultScheme = scheme
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Refills the group's combo and selects the entry whose DisplayName equals
    ''' selectedDisplayName; applyRuleSet decides whether that selection raises
    ''' RuleComboSelectedIndexChanged so subscribers apply it.
    ''' </summary>
    Public Sub PopulateToolstripComboBox(group As GridGroup, selectedDisplayName As String, applyRuleSet As Boolean)
        Dim combo As ToolStripComboBox = group.ToolstripComboBox

        combo.Items.Clear()
        ' The blank entry offers "no rule" as a choice.
        combo.Items.Add("")

        ''adding all the rules applicable for this comboBox
        Dim table As ColoringRule.TableTypeEnum = GetTableFromGridGroup(group)
        For Each rule In Plugin.databaseRules.RuleDictionary()(table)
            combo.Items.Add(rule.Value)
        Next
        For Each rulesSet In Plugin.databaseRules.RuleSetDictionary()(table)
            combo.Items.Add(rulesSet.Value)
        Next

        combo.ComboBox.DisplayMember = "DisplayName"
        ' Sorting by display text puts the blank entry at index 0, which the search loop below
        ' skips.
        combo.Sorted = True

        If selectedDisplayName <> String.Empty Then
            If applyRuleSet = False Then
                ' Detaching the handler keeps the programmatic selection from raising the event;
                ' it is attached again afterwards.
                RemoveHandler combo.SelectedIndexChanged, AddressOf ToolStripComboBox_SelectedIndexChanged
            End If

            Dim found As Boolean = False
            ' An empty selectedDisplayName skips this whole block, leaving nothing selected and
            ' CurrentRuleSet unchanged.
            For i As Integer = 1 To combo.Items.Count - 1
                If combo.Items(i).DisplayName = selectedDisplayName Then
                    combo.SelectedItem = combo.Items(i)
                    group.CurrentRuleSet = combo.Items(i)
                    found = True

                    Exit For
                End If
            Next

            ' When the saved name matches nothing in this table's lists, the group's rule set is
            ' cleared and its scheme applied again without it.
            If found = False AndAlso group.CurrentRuleSet IsNot Nothing Then
                group.CurrentRuleSet = Nothing  ''if the rule is not found (different database) then remove the rule of the view
                group.ApplySchemeAndRuleSet(Nothing, Nothing, False)
            End If

            If applyRuleSet = False Then
                AddHandler combo.SelectedIndexChanged, AddressOf ToolStripComboBox_SelectedIndexChanged
            End If
        End If
    End Sub

    ''' <summary>
    ''' Re-runs the constructors' scheme call on every group that has a current scheme; groups
    ''' without one are skipped.
    ''' </summary>
    Public Sub ReverseTempScheme()
        ''need to set back to the original state
        For Each gridGroup In GridGroupDictionary
            If gridGroup.Value.CurrentScheme IsNot Nothing Then
                gridGroup.Value.ApplySchemeAndRuleSet(Nothing, Nothing, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the group shown for a view type, or Nothing when it cannot be resolved; the details
    ''' view defaults to the one Plugin returns for that type.
    ''' </summary>
    Public Shared Function GetVisibleGridGroup(viewType As ACTFunctions.ViewType,
                                               Optional detailview As DetailsView = Nothing) As GridGroup
        Dim group As GridGroup = Nothing
        If detailview Is Nothing Then detailview = Plugin.GetDetailview(viewType)

        ' A registered view with exactly one group is treated as a list view and that group is
        ' returned without looking at tabs.
        If Plugin.ViewsWithGrid(viewType) IsNot Nothing AndAlso Plugin.ViewsWithGrid(viewType).GridGroupDictionary.Count = 1 Then
            ''for listviews
            For Each gridGroup In Plugin.ViewsWithGrid(viewType).GridGroupDictionary
                group = gridGroup.Value
            Next
        Else
            ''for detailsviews
            Dim tabName As String = Nothing
            If detailview IsNot Nothing Then
                ' Any failure here, such as no selected tab, is swallowed and leaves tabName
                ' Nothing.
                Try
                    tabName = detailview.TabControl.SelectedTab.Name
                Catch ex As Exception
                End Try
            End If

            ' In VB Nothing equals String.Empty, so an unresolved tab name skips the search and
            ' Nothing is returned.
            If tabName <> String.Empty AndAlso Plugin.ViewsWithGrid(viewType) IsNot Nothing Then
                For Each gridGroup In Plugin.ViewsWithGrid(viewType).GridGroupDictionary
                    If gridGroup.Key = tabName Then
                        group = gridGroup.Value
                    End If
                Next
            End If
        End If
        Return group
    End Function
End Class
