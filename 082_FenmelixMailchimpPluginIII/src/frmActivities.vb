' Lists the current contact's open and click activities for one campaign, newest first, filtered
' by two check boxes. The constructor stores the campaign id and the starting check states. Load
' creates the activity manager and its field descriptors. Populate rebuilds the list view on load
' and again whenever either box changes.
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Shared.Collections
Imports Fenmelix.MailchimpConnectIII

Partial Public Class frmActivities

    Public Sub New(ByVal campaignId As String, ByVal open As Boolean, ByVal click As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _campaignId = campaignId
        chkOpen.Checked = open
        ChkClick.Checked = click
    End Sub

    Private _campaignId As String
    Private activityList As Act.Framework.CustomEntities.CustomEntityList(Of MCActivity)
    Private campaignIdField As DBFieldDescriptor = Nothing
    Private actionDateField As DBFieldDescriptor = Nothing
    Private am As MCActivityEntityManager = Nothing

    Private Sub frmActivities_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        am = New MCActivityEntityManager
        If am IsNot Nothing Then
            campaignIdField = am.GetFieldDescriptor(MCActivityEntityManager.CampaignIdField)
            actionDateField = am.GetFieldDescriptor(MCActivityEntityManager.ActionDateField)
        End If
        Populate()
        ' Handlers are attached only after the first Populate, so the check states set in the
        ' constructor never call Populate before the manager exists.
        AddHandler chkOpen.CheckedChanged, AddressOf chkOpen_CheckedChanged
        AddHandler ChkClick.CheckedChanged, AddressOf ChkClick_CheckedChanged
    End Sub

    Private Sub Populate()
        lvw.Items.Clear()
        ' With both boxes cleared the list stays empty and no query is made.
        If Not chkOpen.Checked AndAlso Not ChkClick.Checked Then
            Return
        End If

        Dim sc() As Act.Shared.Collections.SortCriteria = {New Act.Shared.Collections.SortCriteria(actionDateField, System.ComponentModel.ListSortDirection.Descending)}
        Dim filterCriterias() As ComparisonFilterCriteria = {New ComparisonFilterCriteria(Me.campaignIdField, ComparisonFilterCriteria.Operation.Equal, _campaignId)}

        ' Fetches records of the current contact whose campaign id equals _campaignId, sorted by
        ' action date descending.
        activityList = am.Manager.GetCustomSubEntities(Plugin.ACTAPPL.ApplicationState.CurrentContact, sc, filterCriterias)

        For Each Activity As MCActivity In activityList
            Activity.Manager = am
            Dim ActivityItem As New System.Windows.Forms.ListViewItem(String.Format("{0} {1}", Format(Activity.ActionDate, "Short Date"), Format(Activity.ActionDate, "Short Time")))
            ' Capitalizes only the first letter, so "click" shows as "Click"; Action must be
            ' non-empty for Substring(0, 1).
            ActivityItem.SubItems.Add(Activity.Action.Substring(0, 1).ToUpper + Activity.Action.Substring(1))
            ActivityItem.SubItems.Add(Activity.Url)

            ' An item is built for every record but added only when its action, compared in lower
            ' case, matches a checked box.
            If chkOpen.Checked AndAlso Activity.Action.ToLower = "open" Then
                lvw.Items.Add(ActivityItem)
            ElseIf ChkClick.Checked AndAlso Activity.Action.ToLower = "click" Then
                lvw.Items.Add(ActivityItem)
            End If
        Next
    End Sub

    Private Sub chkOpen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Populate()
    End Sub

    Private Sub ChkClick_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Populate()
    End Sub


    Private Sub lvw_ItemMouseHover(sender As Object, e As System.Windows.Forms.ListViewItemMouseHoverEventArgs) Handles lvw.ItemMouseHover
        If e.Item Is Nothing = False Then
            If Not e.Item.SubItems(2) Is Nothing Then
                If Not e.Item.SubItems(2).Text = String.Empty Then
                    ' The third column holds the URL; a non-empty one is shown as a tooltip for
                    ' 10000 milliseconds, i.e. 10 seconds.
                    ToolTip1.Show(e.Item.SubItems(2).Text, lvw, 10000)
                End If
            End If
        End If
    End Sub

End Class
