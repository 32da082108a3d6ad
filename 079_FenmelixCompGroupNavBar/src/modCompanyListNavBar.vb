' The company list's navigation bar, as modGroupListNavBar is the group list's: called by modShowBar and Plugin.
Imports Fenmelix.ACTExpo
Imports DevComponents.DotNetBar
Imports C1.Win.C1FlexGrid
Imports Act.Framework.Companies
Imports Fenmelix.ACTExpo.ACTFunctions

Module modCompanyListNavBar

#Region " Member variables "

	Private barCompanyList As Bar
	Private barContactDetails As Bar

	Private biFirst As New ButtonItem
	Private biLast As New ButtonItem
	Private biPrevious As New ButtonItem
	Private biNext As New ButtonItem
	Private liPosition As New LabelItem
	Private liLevel As New LabelItem

#End Region

	''' <summary>
	''' Strips every item this add-on placed on the company list toolbar. Repainting happens only
	''' when Refresh is True, and any exception is swallowed.
	''' </summary>
	Public Sub RemoveCompanyListBar(ByVal Refresh As Boolean)

		Try
			Dim ThisActTopWindow As New ACTExpo.ActTopWindow(Plugin.ACTAPPL)

			' Toolbars are looked up once and then reused from the module fields.
			If barCompanyList Is Nothing Then barCompanyList = ThisActTopWindow.ViewSpecificToolbar(ViewType.CompanyList)

			If barContactDetails Is Nothing Then barContactDetails = ThisActTopWindow.ViewSpecificToolbar(ViewType.ContactDetail)

			' Both toolbars must be resolved first, because the clone sources are taken from
			' them.
			Plugin.InitializeCloneButtons(barContactDetails, barCompanyList)

			Dim i As Integer
			' Walking backwards lets Remove drop items without shifting indexes still to be
			' visited.
			For i = barCompanyList.Items.Count - 1 To 0 Step -1
				Debug.Print(barCompanyList.Items(i).Name)
				' Every item this module adds has a name containing this marker.
				If barCompanyList.Items(i).Name.IndexOf("FenmelixNavigator") > -1 Then
					barCompanyList.Items.Remove(barCompanyList.Items(i))
				End If
			Next

			If Refresh Then
				barCompanyList.Refresh()
			End If
		Catch ex As Exception
		End Try

	End Sub

	Public Sub Load()
		CreateButtons()
	End Sub

	''' <summary>
	''' Clones the contact navigation controls, inserts them into the company list toolbar and
	''' starts following the grid selection.
	''' </summary>
	Private Sub CreateButtons()

		' Navigation items start at toolbar index 2. When the level label is shown, it takes
		' index 2 and everything after it shifts by one.
		Dim iIncrement As Integer = 2

		If Plugin.ForCloning_btnFirst Is Nothing Then
			Plugin.InitializeCloneButtons(barContactDetails, barCompanyList)
		End If

		If Not Plugin.ForCloning_btnFirst Is Nothing Then
			' When no clone source exists, the field keeps its current instance.
			biFirst = Plugin.ForCloning_btnFirst.Clone
		End If
		If Not biFirst Is Nothing Then
			biFirst.Name = "FirstFenmelixNavigator"
			' The clones come from contact controls, so their tooltips are reworded.
			biFirst.Tooltip = biFirst.Tooltip.Replace("Contact", "Company")
			AddHandler biFirst.Click, AddressOf btnFirst_Click
		End If
		If Not Plugin.ForCloning_btnPrevious Is Nothing Then
			biPrevious = Plugin.ForCloning_btnPrevious.Clone
		End If
		If Not biPrevious Is Nothing Then
			biPrevious.Name = "PreviousFenmelixNavigator"
			biPrevious.Tooltip = biPrevious.Tooltip.Replace("Contact", "Company")
			AddHandler biPrevious.Click, AddressOf btnPrevious_Click
		End If
		' If the label source is missing, the failed clone is ignored and the labels keep
		' their current instances.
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
			biNext.Tooltip = biNext.Tooltip.Replace("Contact", "Company")
			AddHandler biNext.Click, AddressOf btnNext_Click
		End If
		If Not Plugin.ForCloning_btnLast Is Nothing Then
			biLast = Plugin.ForCloning_btnLast.Clone
		End If
		If Not biLast Is Nothing Then
			biLast.Name = "LastFenmelixNavigator"
			biLast.Tooltip = biLast.Tooltip.Replace("Contact", "Company")
			AddHandler biLast.Click, AddressOf btnLast_Click
		End If

		If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.HIERLEVEL) Then
			barCompanyList.Items.Add(liLevel, 2)
			iIncrement = 3
		End If
		barCompanyList.Items.Add(biFirst, 0 + iIncrement)
		barCompanyList.Items.Add(biPrevious, 1 + iIncrement)
		barCompanyList.Items.Add(liPosition, 2 + iIncrement)
		barCompanyList.Items.Add(biNext, 3 + iIncrement)
		barCompanyList.Items.Add(biLast, 4 + iIncrement)

		' Row 0 is never a navigation target (First selects row 1), so the total subtracts
		' one. For example, 10 rows with row 4 selected show "4 of 9".
		liPosition.Text = String.Format("{0} of {1}", _
		  Plugin.CompanyListViewGrid.Selection.TopRow, Plugin.CompanyListViewGrid.Rows.Count - 1)

		' HierarchyLevel is shown plus one, so level 0 reads "Level 1".
		If Not Plugin.ACTAPPL.ApplicationState.CurrentCompany Is Nothing Then liLevel.Text = " Level " & Plugin.ACTAPPL.ApplicationState.CurrentCompany.HierarchyLevel + 1 & " "

		biFirst.Enabled = True
		biPrevious.Enabled = True
		biNext.Enabled = True
		biLast.Enabled = True

		' Other items whose text contains "of" are removed and liPosition is kept. The loop
		' runs backwards so RemoveAt skips nothing.
		For i As Integer = barCompanyList.Items.Count - 1 To 0 Step -1
			Dim bi As BaseItem = barCompanyList.Items.Item(i)
			If bi.Text.Contains("of") Then
				If Not bi Is liPosition Then
					barCompanyList.Items.RemoveAt(i)
				End If
			End If
		Next
		barCompanyList.RecalcSize()
		barCompanyList.Refresh()

		If Not Plugin.CompanyListViewGrid Is Nothing Then
			' Removing first keeps repeated loads from attaching the handler twice.
			RemoveHandler Plugin.CompanyListViewGrid.SelChange, AddressOf grid_SelChange
			AddHandler Plugin.CompanyListViewGrid.SelChange, AddressOf grid_SelChange
		End If
	End Sub

	Private Sub btnFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		If Not Plugin.CompanyListViewGrid Is Nothing Then
			Try
				Plugin.CompanyListViewGrid.Select(1, 1)
			Catch ex As Exception
			End Try
		End If
	End Sub

	Private Sub btnLast_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		If Not Plugin.CompanyListViewGrid Is Nothing Then
			Try
				Plugin.CompanyListViewGrid.Select(Plugin.CompanyListViewGrid.Rows.Count - 1, 1)
			Catch ex As Exception
			End Try
		End If
	End Sub

	Private Sub btnPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		If Not Plugin.CompanyListViewGrid Is Nothing Then
			Try
				' An exception from an out-of-range row is swallowed, so the click does
				' nothing.
				Plugin.CompanyListViewGrid.Select(Plugin.CompanyListViewGrid.Selection.TopRow - 1, 1)
			Catch ex As Exception
			End Try
		End If
	End Sub

	Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		If Not Plugin.CompanyListViewGrid Is Nothing Then
			Try
				Plugin.CompanyListViewGrid.Select(Plugin.CompanyListViewGrid.Selection.TopRow + 1, 1)
			Catch ex As Exception
			End Try
		End If
	End Sub

	''' <summary>
	''' Keeps the position text, level text and Previous state in step with the grid selection.
	''' </summary>
	Private Sub grid_SelChange(ByVal sender As Object, ByVal e As System.EventArgs)

		Try
			If Not Plugin.CompanyListViewGrid Is Nothing Then
				Dim iTopRow As Integer = Plugin.CompanyListViewGrid.Selection.TopRow
				liPosition.Text = String.Format("{0} of {1}", iTopRow, Plugin.CompanyListViewGrid.Rows.Count - 1)

				Dim ThisCompany As Company
				Try
					' If the lookup fails or returns Nothing, the level text keeps its last
					' value.
					ThisCompany = Plugin.CompanyListViewGrid.DataSource(iTopRow)
					If Not ThisCompany Is Nothing Then
						liLevel.Text = " Level " & ThisCompany.HierarchyLevel + 1 & " "
					End If
				Catch ex As Exception
				End Try

				biPrevious.Enabled = (iTopRow <> 1)
				biLast.Enabled = (iTopRow <> Plugin.CompanyListViewGrid.Rows.Count - 1)
			End If
		Catch ex As Exception
		End Try

	End Sub

End Module
