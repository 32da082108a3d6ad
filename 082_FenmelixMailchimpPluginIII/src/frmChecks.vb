' Shows a campaign's check results in a tabbed window, with separate rich text boxes for passed,
' warning and failed items. The constructor takes the three lists from the campaign status and
' restores the saved window size. The load handler fills the boxes, adds counts to the tab headers
' and picks a tab. Closing saves the size back to user settings.
Imports Fenmelix.MailchimpConnectIII
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models

Public Class frmChecks

	Private _passedItems As List(Of CheckListItem)
	Private _warningItems As List(Of CheckListItem)
	Private _failedItems As List(Of CheckListItem)
	Private _tabIndexToSelect As Integer

	''' <summary>
	''' A tabIndexToSelect of -1 lets the load handler pick the tab from the counts; any other value
	''' must be a valid tab page index.
	''' </summary>
	Sub New(campaignStatus As CampaignStatus, Optional tabIndexToSelect As Integer = -1)
		InitializeComponent()
		_passedItems = campaignStatus.PassedItems
		_failedItems = campaignStatus.FailedItems
		_warningItems = campaignStatus.WarningItems
		_tabIndexToSelect = tabIndexToSelect

		Dim savedWidth = CType(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.CHECK_WINDOW_WIDTH, Global.Fenmelix.ACTExpo.ApplicationSettings.Location.User), Integer)
		Dim savedHeight = CType(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.CHECK_WINDOW_HEIGHT, Global.Fenmelix.ACTExpo.ApplicationSettings.Location.User), Integer)

		' A stored size of zero or less keeps the designer size.
		If savedWidth > 0 Then Me.Width = savedWidth
		If savedHeight > 0 Then Me.Height = savedHeight
	End Sub
	Private Sub frmChecks_Load(sender As Object, e As EventArgs) Handles MyBase.Load

		For Each item In _passedItems
			rtfOK.Text &= item.Details & vbNewLine
		Next

		For Each item In _warningItems
			rtfWarn.Text &= item.Details & vbNewLine
		Next

		For Each item In _failedItems
			rtfProblems.Text &= item.Details & vbNewLine
		Next

		'Set tab header to show number of items
		TabPage1.Text &= String.Format("({0})", _failedItems.Count)
		TabPage2.Text &= String.Format("({0})", _passedItems.Count)
		TabPage3.Text &= String.Format("({0})", _warningItems.Count)

		If _tabIndexToSelect <> -1 Then
			TabControl1.SelectedTab = TabControl1.TabPages(_tabIndexToSelect)
			Return
		End If

		' A nonzero count converts to True, so with 2 failed items the Problems box gets focus and
		' the selected tab is left unchanged.
		If _failedItems.Count Then
			rtfProblems.Select()
			Return
		End If

		If _warningItems.Count Then
			TabControl1.SelectedTab = TabPage3
			rtfWarn.Select()
			Return
		End If

		TabControl1.SelectedTab = TabPage2
		rtfOK.Select()

	End Sub

	Private Sub frmChecks_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
		' The size is saved as strings and converted back to Integer with CType in the
		' constructor.
		Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.CHECK_WINDOW_WIDTH, CStr(Me.Width), Global.Fenmelix.ACTExpo.ApplicationSettings.Location.User)
		Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.CHECK_WINDOW_HEIGHT, CStr(Me.Height), Global.Fenmelix.ACTExpo.ApplicationSettings.Location.User)
	End Sub
End Class
