' Lists the open and click activities of one MailChimp campaign for the current contact. The
' constructor stores the campaign id and initial checkbox states. Load builds the activity entity
' manager, resolves the campaign id and action date field descriptors, fills the list, and only
' then wires the checkbox handlers. This order means setting Checked in the constructor does not
' trigger a query before the manager exists. Each checkbox change repeats the full query.
Imports Fenmelix.MailChimpConnectII

Public Class frmActivities

    Private _campaignId As String
    Private activityList As Act.Framework.CustomEntities.CustomEntityList(Of Fenmelix.MailChimpConnectII.MCActivity)
    Private campaignIdField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
    Private actionDateField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
    Private am As MCActivityEntityManager = Nothing

    Public Sub New(ByVal campaignId As String, ByVal open As Boolean, ByVal click As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _campaignId = campaignId
        chkOpen.Checked = open
        ChkClick.Checked = click
    End Sub

    Private Sub frmActivities_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        am = New MCActivityEntityManager

        If am IsNot Nothing Then
            campaignIdField = am.GetFieldDescriptor(MCActivityEntityManager.CampaignIdField)
            actionDateField = am.GetFieldDescriptor(MCActivityEntityManager.ActionDateField)
        End If
        Populate()

        AddHandler chkOpen.CheckedChanged, AddressOf chkOpen_CheckedChanged
        AddHandler ChkClick.CheckedChanged, AddressOf ChkClick_CheckedChanged
    End Sub

    Private Sub Populate()
        lvw.Items.Clear()
        ' With both boxes cleared the list stays empty and no query runs.
        If chkOpen.Checked = False AndAlso ChkClick.Checked = False Then Exit Sub

        Dim sorts(0) As Act.Shared.Collections.SortCriteria
        sorts(0) = New Act.Shared.Collections.SortCriteria(actionDateField, System.ComponentModel.ListSortDirection.Descending)

        Dim filters(0) As Act.Framework.ComparisonFilterCriteria
        filters(0) = New Act.Framework.ComparisonFilterCriteria(campaignIdField, Act.Framework.ComparisonFilterCriteria.Operation.Equals, _campaignId)

        ' Fetches the contact's activity sub-entities whose campaign id equals _campaignId, newest
        ' first. Open/click filtering happens below on the client, so actions other than open and
        ' click are never shown.
        activityList = CType(am.Manager.GetCustomSubEntities(Plugin.ACTAPPL.ApplicationState.CurrentContact, sorts, filters), Act.Framework.CustomEntities.CustomEntityList(Of Fenmelix.MailChimpConnectII.MCActivity))

        For Each activity As MCActivity In activityList
            activity.Manager = am
            Dim lvwItem As New ListViewItem(String.Format("{0} {1}", Format(activity.ActionDate, "Short Date"), Format(activity.ActionDate, "Short Time")))
            ' Capitalizes the action, so "click" displays as "Click".
            lvwItem.SubItems.Add(activity.Action.Substring(0, 1).ToUpper & activity.Action.Substring(1))
            lvwItem.SubItems.Add(activity.Url)

            If chkOpen.Checked AndAlso activity.Action = "open" Then
                lvw.Items.Add(lvwItem)
            ElseIf ChkClick.Checked AndAlso activity.Action = "click" Then
                lvw.Items.Add(lvwItem)
            End If
        Next
    End Sub

    Private Sub chkOpen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Populate()
    End Sub

    Private Sub ChkClick_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Populate()
    End Sub

    Private Sub lvw_ItemMouseHover(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemMouseHoverEventArgs) Handles lvw.ItemMouseHover
        If e.Item IsNot Nothing AndAlso e.Item.SubItems(2) IsNot Nothing Then
            If e.Item.SubItems(2).Text <> String.Empty Then
                ' Shows the URL column as a tooltip for 10000 ms, i.e. 10 seconds; rows without a
                ' URL get none.
                ToolTip1.Show(e.Item.SubItems(2).Text, lvw, 10000)
            End If
        End If
    End Sub

End Class
