' Lets the user create, edit, delete and apply color schemes and coloring rules or rule sets for
' the grid in the currently visible list view. On load it reads the view type and the visible grid
' group, fills the scheme and rule combo boxes, and preselects what the grid already uses. If the
' grid has no current scheme, it falls back to the scheme name saved for that view type. The combo
' selections decide which menu items are enabled, and after a dialog returns OK the affected combo
' is rebuilt and the new or changed item is reselected by name. On closing, the selected scheme
' name is stored per view type so the next load can restore it.
Imports System.Windows.Forms

Public Class frmMain
   ''' <summary>
   ''' Set once at load; it is the index into the LASTSCHEME setting keys and is passed to every
   ''' scheme dialog.
   ''' </summary>
   Private currentViewType As ACTExpo.ACTFunctions.ViewType
   ''' <summary>
   ''' Captured once at load and Nothing when no grid is visible; the rule handlers check it before
   ''' opening their dialogs.
   ''' </summary>
   Private visibleGroup As GridGroup = Nothing
   ''' <summary>
   ''' Picks which rule and rule set dictionaries fill cboRules; it is assigned only when a grid
   ''' group is visible.
   ''' </summary>
   Private currentRuleTableType As ColoringRule.TableTypeEnum

   ''' <summary>
   ''' Order matters here: the combos must be filled before the Select calls, because those calls
   ''' only search existing Items. With no visible group the combos stay empty, so the saved-scheme
   ''' fallback matches nothing.
   ''' </summary>
   Private Sub frmInterface_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
      currentViewType = ACTExpo.ACTFunctions.GetCurrentViewType(Plugin.ACTAPPL)
      visibleGroup = ViewWithGrid.GetVisibleGridGroup(currentViewType, Nothing)
      If visibleGroup IsNot Nothing Then
         currentRuleTableType = RuleManager.GetTableFromGridGroup(visibleGroup)
         PopulateSchemeCombobox()
         PopulateRuleCombobox()
      End If
      If visibleGroup IsNot Nothing AndAlso visibleGroup.CurrentScheme IsNot Nothing Then
         SelectDefaultScheme(visibleGroup.CurrentScheme.Name)
      Else
         ' Reads the last scheme name for this view type from settings stored in the database
         ' location.
         SelectDefaultScheme(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.LASTSCHEME(CInt(currentViewType)), ACTExpo.ApplicationSettings.Location.database))
      End If
      ' Called explicitly because no selection may have been made, in which case
      ' SelectedIndexChanged never fired and the menus would keep their designer state.
      UpdateSchemeMenus()
      If visibleGroup IsNot Nothing AndAlso visibleGroup.CurrentRuleSet IsNot Nothing Then
         SelectDefaultRule(visibleGroup.CurrentRuleSet.DisplayName)
      End If
      updateRuleMenus()
      ' Runs the tab handler directly so the menu enablement matches the initially selected tab.
      TabControl1_SelectedIndexChanged(Nothing, Nothing)
      OrderNowToolStripMenuItem.Visible = Not Plugin.ThisAddon.Registration.IsCurrentUserRegistered
   End Sub

   ''' <summary>
   ''' Does a linear search by Name and selects the first match only. In VB a Nothing string
   ''' compares equal to String.Empty, so passing Nothing also skips the search.
   ''' </summary>
   Private Sub SelectDefaultScheme(ByVal schemeName As String)
      If schemeName <> String.Empty Then
         For Each item As Object In cboSchemes.Items
            ' Skips the blank placeholder string at index 0, which has no Name member for the
            ' late-bound comparison below.
            If TypeOf (item) Is GridScheme Then
               If item.Name = schemeName Then
                  cboSchemes.SelectedItem = item
                  Exit For
               End If
            End If
         Next
      End If
   End Sub

   ''' <summary>
   ''' No type test is needed because the combo holds only RuleSet and Rule items, and both are read
   ''' late-bound through DisplayName.
   ''' </summary>
   Private Sub SelectDefaultRule(ByVal ruleDisplayName As String)
      If ruleDisplayName <> String.Empty Then
         For Each item As Object In cboRules.Items
            If item.DisplayName = ruleDisplayName Then
               cboRules.SelectedItem = item
               Exit For
            End If
         Next
      End If
   End Sub

   ''' <summary>
   ''' Rule sets are listed before single rules, and both come only from the dictionaries for
   ''' currentRuleTableType. With no name given, nothing is selected.
   ''' </summary>
   Private Sub PopulateRuleCombobox(Optional ByVal ruleDisplayNameToSelect As String = Nothing)
      cboRules.Items.Clear()
      For Each kvp As KeyValuePair(Of String, RuleSet) In Plugin.databaseRules.RuleSetDictionary(currentRuleTableType)
         cboRules.Items.Add(kvp.Value)
      Next
      For Each kvp As KeyValuePair(Of String, Rule) In Plugin.databaseRules.RuleDictionary(currentRuleTableType)
         cboRules.Items.Add(kvp.Value)
      Next
      cboRules.DisplayMember = "DisplayName"
      SelectDefaultRule(ruleDisplayNameToSelect)
   End Sub

   Private Sub PopulateSchemeCombobox(Optional ByVal schemeToSelect As String = Nothing)
      cboSchemes.Items.Clear()
      ' The blank entry at index 0 means "no scheme". Handlers throughout this form treat
      ' SelectedIndex > 0 as "a real scheme is chosen".
      cboSchemes.Items.Add(String.Empty)
      Dim schemeList As List(Of GridScheme) = SchemeManager.GetAvailableSchemes
      ' With no saved schemes, only the blank entry remains and no selection is attempted.
      If schemeList.Count > 0 Then
         For Each scheme As GridScheme In schemeList
            cboSchemes.Items.Add(scheme)
         Next
         cboSchemes.DisplayMember = "Name"
         SelectDefaultScheme(schemeToSelect)
      End If
   End Sub

   Private Sub btnApplyToView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyToView.Click
      ' Looks up the visible group again into a local that shadows the field, so the scheme goes
      ' to whichever grid is visible at click time.
      Dim visibleGroup As GridGroup = ViewWithGrid.GetVisibleGridGroup(currentViewType, Nothing)
      If visibleGroup Is Nothing Then
         MessageBox.Show("No list appears to be visible!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
         If cboSchemes.SelectedIndex > 0 Then
            visibleGroup.ApplySchemeAndRuleSet(CType(cboSchemes.SelectedItem, GridScheme), Nothing, False)
         Else
            If visibleGroup.DefaultScheme Is Nothing Then
               MessageBox.Show("Please restart Act! to reset this view to its original state.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf visibleGroup.CurrentScheme IsNot Nothing AndAlso visibleGroup.CurrentScheme.Name = visibleGroup.DefaultScheme.Name Then
               MessageBox.Show("The scheme currently applied to the view is the default scheme for the view. If you want to remove this scheme, please click the Defaults... button and remove the default scheme for the view, then restart Act!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf Not visibleGroup.DefaultScheme Is Nothing Then
               visibleGroup.ApplySchemeAndRuleSet(visibleGroup.DefaultScheme, Nothing, False)
            End If
         End If
      End If
   End Sub

   Private Sub frmInterface_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
      ' The setting is saved only for a real scheme. Leaving the blank entry selected keeps the
      ' previously stored name.
      If cboSchemes.SelectedIndex > 0 Then
         Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LASTSCHEME(CInt(currentViewType)), CType(cboSchemes.SelectedItem, GridScheme).Name, ACTExpo.ApplicationSettings.Location.database)
      End If
   End Sub

   Private Sub cboSchemes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSchemes.SelectedIndexChanged
      UpdateSchemeMenus()
   End Sub

   ''' <summary>
   ''' Edit, Duplicate and Delete all cast SelectedItem to GridScheme, so they are enabled only past
   ''' the blank entry.
   ''' </summary>
   Private Sub UpdateSchemeMenus()
      mnuEdit.Enabled = cboSchemes.SelectedIndex > 0
      mnuDuplicate.Enabled = cboSchemes.SelectedIndex > 0
      mnuDelete.Enabled = cboSchemes.SelectedIndex > 0
   End Sub

   Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
      Dim frm As New frmDefaults
      If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
         MessageBox.Show("Please restart Act! if you want the default schemes to be applied to the different views.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If
   End Sub

   ''' <summary>
   ''' The menu is only enabled for a real scheme, so the cast below is applied to a GridScheme.
   ''' After a successful delete the list is rebuilt with nothing selected.
   ''' </summary>
   Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
      If cboSchemes.SelectedItem IsNot Nothing Then
         If MessageBox.Show(String.Format("Are you sure you want to delete the '{0}' scheme? This can't be undone!", CType(cboSchemes.SelectedItem, GridScheme).Name), Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            If SchemeManager.DeleteScheme(CType(cboSchemes.SelectedItem, GridScheme)) Then
               PopulateSchemeCombobox()
            Else
               MessageBox.Show("Unable to delete the scheme. You might not have access to the data folder.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
         End If
      End If
   End Sub

   Private Sub mnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click
      ' Passing Nothing opens the dialog for a new scheme, and its newScheme name is then used to
      ' reselect it in the rebuilt list.
      Dim frm As New frmScheme(currentViewType, Nothing)
      If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
         PopulateSchemeCombobox(frm.newScheme.Name)
      End If
   End Sub

   Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click
      Dim scheme As GridScheme = CType(cboSchemes.SelectedItem, GridScheme)
      If scheme IsNot Nothing Then
         Dim frm As New frmScheme(currentViewType, scheme)
         If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            PopulateSchemeCombobox(frm.newScheme.Name)
         End If
      End If
   End Sub

   Private Sub mnuDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDuplicate.Click
      If cboSchemes.SelectedItem IsNot Nothing Then
         Dim oldScheme As GridScheme = CType(cboSchemes.SelectedItem, GridScheme)
         ' The copy's name gets a suffix, so "Sales" becomes "Sales_Duplicate". It is then opened
         ' for editing, and the list is rebuilt without a selection after OK.
         Dim newScheme As GridScheme = oldScheme.Clone(String.Format("{0}_Duplicate", oldScheme.Name))
         Dim frm As New frmScheme(currentViewType, newScheme)
         If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            PopulateSchemeCombobox()
         End If
      End If
   End Sub

   Private Sub OrderNowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderNowToolStripMenuItem.Click
      Plugin.ThisAddon.ShowOrderPage()
   End Sub

   Private Sub PreferencesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreferencesToolStripMenuItem.Click
      Dim frm As New frmPreferences
      If frm.ShowDialog = DialogResult.OK Then
         MessageBox.Show("Please restart Act! for the new settings to take effect.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
         Me.Close()
      End If
   End Sub

   Private Sub SynchronizationEnvironmentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SynchronizationEnvironmentToolStripMenuItem.Click
      ' CreateSubKey opens the key, or creates it if absent. The value read is named after the
      ' core database name, and a missing value yields an empty string.
      Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Application")
      Dim oldDatabaseName As String = CStr(regKey.GetValue(ACTExpo.ACTFunctions.GetCoreDatabaseName(Plugin.ACTAPPL), (String.Empty)))
      Dim frm As New ACTExpo.Forms.frmSyncOptions(Plugin.ACTAPPL, Plugin.ThisAddon)
      If frm.ShowDialog = DialogResult.OK Then
         Dim newDatabaseName As String = CStr(regKey.GetValue(ACTExpo.ACTFunctions.GetCoreDatabaseName(Plugin.ACTAPPL), (String.Empty)))
         ' The before-and-after comparison ignores case, so "Main" against "main" counts as
         ' unchanged and the form stays open.
         If oldDatabaseName.ToLower <> newDatabaseName.ToLower Then
            MessageBox.Show("Please restart Act! for the new settings to take effect.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
         End If
      End If
      regKey.Close()
   End Sub

   Private Sub IntegrateWithActToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IntegrateWithActToolStripMenuItem.Click
      Dim frm As New ACTExpo.Forms.FormIntegrate(Plugin.ThisAddon, Plugin.AddonCommandInterface, Me.Icon, Plugin.ThisAddon.RegistryKey)
      frm.ShowDialog()
   End Sub

   Private Sub OnlineHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnlineHelpToolStripMenuItem.Click
      Plugin.ThisAddon.OpenOnlineManual()
   End Sub

   Private Sub CheckForUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdateToolStripMenuItem.Click
      Dim update As New ACTExpo.Update(Plugin.ThisAddon)
      update.CheckForUpdate()
   End Sub

   Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
      Plugin.ThisAddon.Registration.ShowAboutWindow()
   End Sub

   Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
      ' A single button covers both cases: it edits when a real scheme is selected and creates a
      ' new one when the blank entry is selected.
      If cboSchemes.SelectedIndex > 0 Then
         mnuEdit_Click(Nothing, Nothing)
      Else
         mnuNew_Click(Nothing, Nothing)
      End If
   End Sub

   Private Sub mnuNewRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewRule.Click
      If visibleGroup Is Nothing Then
         MessageBox.Show("No view is currently visible.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
         ' After OK, the local combo is rebuilt with the new rule selected, and RuleManager is
         ' told to refresh the other rule combos for the rule's table type.
         Dim frm As New frmRule(Nothing, visibleGroup, Nothing)
         If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            PopulateRuleCombobox(frm.newRule.DisplayName)
            RuleManager.UpdateAllComboBoxes(frm.newRule.TableType, frm.newRule.DisplayName, Nothing)
         End If
      End If
   End Sub

   Private Sub mnuEditRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditRule.Click
      If visibleGroup Is Nothing Then
         MessageBox.Show("No view is currently visible.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
         ' The old display name is read before the dialog so that a rename can be passed to
         ' RuleManager as the name to replace. An unchanged name passes Nothing instead.
         Dim oldDisplayName As String = cboRules.SelectedItem.DisplayName
         Dim frm As New frmRule(CType(cboRules.SelectedItem, Rule), visibleGroup, Nothing)
         If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            If oldDisplayName <> frm.newRule.DisplayName Then
               RuleManager.UpdateAllComboBoxes(frm.newRule.TableType, frm.newRule.DisplayName, oldDisplayName)
            Else
               RuleManager.UpdateAllComboBoxes(frm.newRule.TableType, frm.newRule.DisplayName, Nothing)
            End If
            PopulateRuleCombobox(frm.newRule.DisplayName)
         End If
      End If
   End Sub

   Private Sub cboRules_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRules.SelectedIndexChanged
      updateRuleMenus()
   End Sub

   ''' <summary>
   ''' The items are either Rule or RuleSet. With nothing selected, both type tests fail and all
   ''' four menus are disabled.
   ''' </summary>
   Private Sub updateRuleMenus()
      mnuEditRule.Enabled = TypeOf (cboRules.SelectedItem) Is Rule
      mnuDeleteRule.Enabled = TypeOf (cboRules.SelectedItem) Is Rule
      mnuEditRuleSet.Enabled = TypeOf (cboRules.SelectedItem) Is RuleSet
      mnuDeleteRuleSet.Enabled = TypeOf (cboRules.SelectedItem) Is RuleSet
   End Sub

   Private Sub btnEditRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditRule.Click
      ' Dispatches by the type of the selected item. With nothing selected it falls through to
      ' creating a new rule.
      If cboRules.SelectedItem IsNot Nothing Then
         If TypeOf (cboRules.SelectedItem) Is Rule Then
            mnuEditRule_Click(Nothing, Nothing)
         Else
            mnuEditRuleSet_Click(Nothing, Nothing)
         End If
      Else
         mnuNewRule_Click(Nothing, Nothing)
      End If
   End Sub

   Private Sub mnuNewRuleSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewRuleSet.Click
      If visibleGroup Is Nothing Then
         MessageBox.Show("No view is currently visible.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
         Dim frm As New frmRuleSet(Nothing, visibleGroup)
         If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            PopulateRuleCombobox(frm.newRuleSet.DisplayName)
            RuleManager.UpdateAllComboBoxes(frm.newRuleSet.TableType, frm.newRuleSet.DisplayName, Nothing)
         End If
      End If
   End Sub

   Private Sub mnuEditRuleSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditRuleSet.Click
      If visibleGroup Is Nothing Then
         MessageBox.Show("No view is currently visible.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
         ' This mirrors mnuEditRule_Click, but for rule sets: capture the old name, open the
         ' dialog, notify RuleManager, then rebuild and reselect.
         Dim oldDisplayName As String = cboRules.SelectedItem.DisplayName
         Dim frm As New frmRuleSet(CType(cboRules.SelectedItem, RuleSet), visibleGroup)
         If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            If oldDisplayName <> frm.newRuleSet.DisplayName Then
               RuleManager.UpdateAllComboBoxes(frm.newRuleSet.TableType, frm.newRuleSet.DisplayName, oldDisplayName)
            Else
               RuleManager.UpdateAllComboBoxes(frm.newRuleSet.TableType, frm.newRuleSet.DisplayName, Nothing)
            End If
            PopulateRuleCombobox(frm.newRuleSet.DisplayName)
         End If
      End If
   End Sub

   Private Sub btnApplyRuleToView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyRuleToView.Click
      ' Applying goes through the plugin's toolstrip combo for the visible group rather than
      ' calling the grid directly.
      If cboRules.SelectedItem IsNot Nothing AndAlso visibleGroup IsNot Nothing Then
         Plugin.SelectRuleSetInToolstripCombobox(visibleGroup, cboRules.SelectedItem)
      End If
   End Sub

   ''' <summary>
   ''' Handles both delete menus. The name and table type are captured first, because the combo is
   ''' rebuilt after deletion and SelectedItem no longer refers to the deleted entry.
   ''' </summary>
   Private Sub mnuDeleteRuleSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteRule.Click, mnuDeleteRuleSet.Click
      If cboRules.SelectedItem IsNot Nothing Then
         Dim name As String = cboRules.SelectedItem.Name
         Dim tableType As ColoringRule.TableTypeEnum = CType(cboRules.SelectedItem.TableType, ColoringRule.TableTypeEnum)
         If MessageBox.Show(String.Format("Are you sure you want to delete the rule/ruleset named '{0}'? This can't be undone!", name), _
                            Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) _
            = Windows.Forms.DialogResult.Yes Then
            Dim doUnHighlight As Boolean = False
            ' If the deleted item is the rule set currently applied to the grid (matched by Name,
            ' not DisplayName), the found-record filters are removed once deletion succeeds.
            If visibleGroup.CurrentRuleSet IsNot Nothing AndAlso visibleGroup.CurrentRuleSet.Name = cboRules.SelectedItem.Name Then
               doUnHighlight = True
            End If
            Dim status As Boolean = False
            If TypeOf (cboRules.SelectedItem) Is Rule Then
               status = Plugin.databaseRules.DeleteRule(CType(cboRules.SelectedItem, Rule))
            Else
               status = Plugin.databaseRules.DeleteRuleSet(CType(cboRules.SelectedItem, RuleSet))
            End If
            If status Then
               If doUnHighlight Then
                  Plugin.StatusBarExtended.RemoveAllFoundFilters()
               End If
               PopulateRuleCombobox()
               ' Passing Nothing for both names makes RuleManager refresh the other combos of this
               ' table type without selecting anything.
               RuleManager.UpdateAllComboBoxes(tableType, Nothing, Nothing)
            Else
               MessageBox.Show("Unable to delete the rule/ruleset. You might not have access to the data folder.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
         End If
      End If
   End Sub

   ''' <summary>
   ''' Tab index 0 enables the rule and rule set menus, and index 1 enables the scheme menu. Any
   ''' other index disables all three.
   ''' </summary>
   Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
      mnuRules.Enabled = TabControl1.SelectedIndex = 0
      mnuRulesets.Enabled = TabControl1.SelectedIndex = 0
      mnuSchemes.Enabled = TabControl1.SelectedIndex = 1
   End Sub

End Class
