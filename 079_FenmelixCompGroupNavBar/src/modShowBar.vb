' Routes a view change to the nav-bar module for that view, but only after registration access is
' confirmed. List views have their items stripped and rebuilt on every call, provided the ENABLE
' setting is on. Detail views are stripped only on their first call and receive a first-time flag,
' which is cleared once a load has happened.
Imports DevComponents.DotNetBar
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions

Module modShowBar

	Private MenuBar As Bar

	Private bAlreadyDisplayed As Boolean = False

	Private bGroupFirstTime As Boolean = True
	Private bCompanyFirstTime As Boolean = True

	Public Sub ShowBar(ByVal view As ViewType)

		If Not bAlreadyDisplayed Then
			If Not Plugin.ThisAddon.Registration.HasUserClearedAccess Then
				Exit Sub
			End If
		End If

		Select Case view
			Case ViewType.Company
				' The company flag is cleared only when the setting is enabled, so a call made
				' while it is disabled still counts as the first time later.
				If bCompanyFirstTime Then
					modCompanyDetailNavBar.RemoveCompanyBar(False)
				End If
				If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ENABLE) Then
					modCompanyDetailNavBar.Load(bCompanyFirstTime)
					bCompanyFirstTime = False
				End If
			Case ViewType.CompanyList
				modCompanyListNavBar.RemoveCompanyListBar(False)
				If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ENABLE) Then
					modCompanyListNavBar.Load()
				End If
			Case ViewType.GroupMaster
				If bGroupFirstTime Then
					modGroupDetailNavBar.RemoveGroupBar(False)
				End If
				If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ENABLE) Then
					modGroupDetailNavBar.Load(bGroupFirstTime)
					bGroupFirstTime = False
				End If
			Case ViewType.GroupList
				modGroupListNavBar.RemoveGroupListBar(False)
				If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ENABLE) Then
					modGroupListNavBar.Load()
				End If
		End Select

	End Sub

End Module
