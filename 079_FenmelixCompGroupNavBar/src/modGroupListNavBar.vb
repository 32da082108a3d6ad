' Adds a row of navigation items to the group list view's toolbar and keeps it in step with the
' group grid's selection. The items are first, previous, a position label, next, last, and an
' optional hierarchy-level label. They are built by cloning the plugin's template items, which are
' taken from the contact detail and group list toolbars. RemoveGroupListBar must run before Load.
' It looks up and caches both toolbars, which CreateButtons needs, and it strips old navigator
' items. The click handlers move the grid selection, and the resulting SelChange event refreshes
' the labels and the enabled state of the buttons.
Imports Fenmelix.ACTExpo
Imports DevComponents.DotNetBar
Imports C1.Win.C1FlexGrid
Imports Act.Framework.Groups
Imports Fenmelix.ACTExpo.ACTFunctions

Module modGroupListNavBar

#Region " Member variables "

	Private barGroupList As Bar
	Private barContactDetails As Bar

	Private biFirst As New ButtonItem
	Private biLast As New ButtonItem
	Private biPrevious As New ButtonItem
	Private biNext As New ButtonItem
	Private liPosition As New LabelItem
	Private liLevel As New LabelItem

#End Region

	''' <summary>
	''' Items are removed by index from the last one down, so a removal never shifts the index of an
	''' item still to be checked. Any error is swallowed.
	''' </summary>
	Public Sub RemoveGroupListBar(ByVal Refresh As Boolean)

		Try
			Dim ThisActTopWindow As New ACTExpo.ActTopWindow(Plugin.ACTAPPL)

			' Each toolbar is looked up only once and then cached for the rest of the session, and
			' CreateButtons adds its items to this cached group list bar.
			If barGroupList Is Nothing Then barGroupList = ThisActTopWindow.ViewSpecificToolbar(ViewType.GroupList)

			If barContactDetails Is Nothing Then barContactDetails = ThisActTopWindow.ViewSpecificToolbar(ViewType.ContactDetail)

			Plugin.InitializeCloneButtons(barContactDetails, barGroupList)

			Dim i As Integer
			For i = barGroupList.Items.Count - 1 To 0 Step -1
				Debug.Print(barGroupList.Items(i).Name)
				If barGroupList.Items(i).Name.IndexOf("FenmelixNavigator") > -1 Then
					barGroupList.Items.Remove(barGroupList.Items(i))
				End If
			Next

			If Refresh Then
				barGroupList.Refresh()
			End If
		Catch ex As Exception
		End Try

	End Sub

	Public Sub Load()
		CreateButtons()
	End Sub

	''' <summary>
	''' iIncrement is the toolbar position of the first navigation button. With the level label
	''' inserted at index 2, the buttons take indexes 3 to 7; without it, they take 2 to 6.
	''' </summary>
	Private Sub CreateButtons()

		Dim iIncrement As Integer = 2

		If Plugin.ForCloning_btnFirst Is Nothing Then
			Plugin.InitializeCloneButtons(barContactDetails, barGroupList)
		End If

		If Not Plugin.ForCloning_btnFirst Is Nothing Then
			biFirst = Plugin.ForCloning_btnFirst.Clone
		End If
		If Not biFirst Is Nothing Then
			biFirst.Name = "FirstFenmelixNavigator"
			' The cloned tooltips mention contacts, so each is rewritten to refer to groups.
			biFirst.Tooltip = biFirst.Tooltip.Replace("Contact", "Group")
			AddHandler biFirst.Click, AddressOf btnFirst_Click
		End If
		If Not Plugin.ForCloning_btnPrevious Is Nothing Then
			biPrevious = Plugin.ForCloning_btnPrevious.Clone
		End If
		If Not biPrevious Is Nothing Then
			biPrevious.Name = "PreviousFenmelixNavigator"
			biPrevious.Tooltip = biPrevious.Tooltip.Replace("Contact", "Group")
			AddHandler biPrevious.Click, AddressOf btnPrevious_Click
		End If
		' If the label template is missing, the exception is swallowed and the labels from the
		' previous call (or the initial empty ones) are used.
		Try
			liPosition = Plugin.ForCloning_lbCount.Clone
			liPosition.Name = "PositionFenmelixNavigator"

			liLevel = Plugin.ForCloning_lbCount.Clone
			liLevel.Name = "LevelFenmelixNavigator"
			liLevel.Font = Plugin.ForCloning_lbCount.font
		Catch ex As Exception
		End Try

		If Not Plugin.ForCloning_btnNext Is Nothing Then
			biNext = Plugin.ForCloning_btnNext.Clone
		End If
		If Not biNext Is Nothing Then
			biNext.Name = "NextFenmelixNavigator"
			biNext.Tooltip = biNext.Tooltip.Replace("Contact", "Group")
			AddHandler biNext.Click, AddressOf btnNext_Click
		End If
		If Not Plugin.ForCloning_btnLast Is Nothing Then
			biLast = Plugin.ForCloning_btnLast.Clone
		End If
		If Not biLast Is Nothing Then
			biLast.Name = "LastFenmelixNavigator"
			biLast.Tooltip = biLast.Tooltip.Replace("Contact", "Group")
			AddHandler biLast.Click, AddressOf btnLast_Click
		End If

		If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.HIERLEVEL) Then
			barGroupList.Items.Add(liLevel, 2)
			iIncrement = 3
		End If
		barGroupList.Items.Add(biFirst, 0 + iIncrement)
		barGroupList.Items.Add(biPrevious, 1 + iIncrement)
		barGroupList.Items.Add(liPosition, 2 + iIncrement)
		barGroupList.Items.Add(biNext, 3 + iIncrement)
		barGroupList.Items.Add(biLast, 4 + iIncrement)

		' The position count is Rows.Count - 1, so row 0 is left out of the total. For example,
		' with 11 rows and the selection on row 3, the label reads "3 of 10".
		liPosition.Text = String.Format("{0} of {1}", _
		  Plugin.GroupListViewGrid.Selection.TopRow, Plugin.GroupListViewGrid.Rows.Count - 1)

		' HierarchyLevel is shown plus one, so a level of 0 displays as "Level 1".
		If Not Plugin.ACTAPPL.ApplicationState.CurrentGroup Is Nothing Then liLevel.Text = " Level " & Plugin.ACTAPPL.ApplicationState.CurrentGroup.HierarchyLevel + 1 & " "

		biFirst.Enabled = True
		biPrevious.Enabled = True
		biNext.Enabled = True
		biLast.Enabled = True

		' Any other item whose text contains "of" is removed, so only the new position label
		' remains. The loop runs backwards so that removals don't disturb the indexes still to be
		' visited.
		For i As Integer = barGroupList.Items.Count - 1 To 0 Step -1
			Dim bi As BaseItem = barGroupList.Items.Item(i)
			If bi.Text.Contains("of") Then
				If Not bi Is liPosition Then
					barGroupList.Items.RemoveAt(i)
				End If
			End If
		Next
		barGroupList.RecalcSize()
		barGroupList.Refresh()

		If Not Plugin.GroupListViewGrid Is Nothing Then
			' The handler is removed before it is added, so repeated loads leave exactly one
			' subscription.
			RemoveHandler Plugin.GroupListViewGrid.SelChange, AddressOf grid_SelChange
			AddHandler Plugin.GroupListViewGrid.SelChange, AddressOf grid_SelChange
		End If
	End Sub

	Private Sub btnFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		If Not Plugin.GroupListViewGrid Is Nothing Then
			Try
				' Row 1 is treated as the first group, matching the position count that leaves out
				' row 0.
				Plugin.GroupListViewGrid.Select(1, 1)
			Catch ex As Exception
			End Try
		End If
	End Sub

	Private Sub btnLast_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		If Not Plugin.GroupListViewGrid Is Nothing Then
			Try
				Plugin.GroupListViewGrid.Select(Plugin.GroupListViewGrid.Rows.Count - 1, 1)
			Catch ex As Exception
			End Try
		End If
	End Sub

	Private Sub btnPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		If Not Plugin.GroupListViewGrid Is Nothing Then
			Try
				' Moves up one row from the current top row. An out-of-range selection error is
				' swallowed.
				Plugin.GroupListViewGrid.Select(Plugin.GroupListViewGrid.Selection.TopRow - 1, 1)
			Catch ex As Exception
			End Try
		End If
	End Sub

	Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		If Not Plugin.GroupListViewGrid Is Nothing Then
			Try
				Plugin.GroupListViewGrid.Select(Plugin.GroupListViewGrid.Selection.TopRow + 1, 1)
			Catch ex As Exception
			End Try
		End If
	End Sub

	''' <summary>
	''' Runs on every grid selection change. It rewrites the position text, reads the selected group
	''' from the data source by the same row index, and updates the level label when a group is
	''' returned.
	''' </summary>
	Private Sub grid_SelChange(ByVal sender As Object, ByVal e As System.EventArgs)

		Try
			If Not Plugin.GroupListViewGrid Is Nothing Then
				Dim iTopRow As Integer = Plugin.GroupListViewGrid.Selection.TopRow
				liPosition.Text = String.Format("{0} of {1}", iTopRow, Plugin.GroupListViewGrid.Rows.Count - 1)

				Dim ThisGroup As Group
				Try
					ThisGroup = Plugin.GroupListViewGrid.DataSource(iTopRow)
					If Not ThisGroup Is Nothing Then
						liLevel.Text = " Level " & ThisGroup.HierarchyLevel + 1 & " "
					End If
				Catch ex As Exception
				End Try

				' Only the previous and last buttons are toggled. With 11 rows, row 1 disables
				' previous and row 10 disables last.
				biPrevious.Enabled = (iTopRow <> 1)
				biLast.Enabled = (iTopRow <> Plugin.GroupListViewGrid.Rows.Count - 1)
			End If
		Catch ex As Exception
		End Try

	End Sub

End Module
