' Models Mailchimp campaign data: one page of campaigns with its totals, and the send status of a
' single campaign. A CampaignStatus is built from one campaign, and its flags, recipient label,
' Details text and checklist lists are filled only once LoadAsync has been awaited. LoadAsync
' first reads the send settings, then branches on the campaign's status. Only saved campaigns
' fetch the send checklist, and ParseItems sorts its items into passed, warning and failed lists.
Imports Act.Framework
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models

''' <summary>
''' Holds one page of campaigns together with the item total, page count and index that describe the
''' full result.
''' </summary>
Public Class SupraCampaignPagedList
    Public Property SupraCampaignList As List(Of SupraCampaign)
    Public Property TotalItems As Integer
    Public Property PageCount As Integer
    Public Property PageIndex As Integer
End Class

Public Class CampaignStatus
    Public Property SupraCampaign As SupraCampaign
    Public Property IsSent As Boolean
    Public Property IsReady As Boolean
    Public Property IsScheduled As Boolean
    Public Property IsBeingSent As Boolean
    Public Property IsPaused As Boolean
    Public Property Details As String
    Public Property [To] As String
    Public Property PassedItems As New List(Of CheckListItem)
    Public Property WarningItems As New List(Of CheckListItem)
    Public Property FailedItems As New List(Of CheckListItem)
    Public Property Failures As Integer
    Public Property Warnings As Integer
    Public Property SentSince As Integer
    Public Property SendSettings As SendSettings
    Private _CampaignName As String
    Public Property CampaignName As String
        Get
            ' For strings, VB treats an empty string as equal to Nothing, so an empty assigned
            ' name also falls back to the campaign's own name.
            If _CampaignName = Nothing Then
                _CampaignName = Me.SupraCampaign.Name
            End If
            Return _CampaignName
        End Get
        Set(value As String)
            _CampaignName = value
        End Set
    End Property
    Public ReadOnly Property CampaignId As String
        Get
            ' Requires a campaign to have been passed to the constructor.
            Return Me.SupraCampaign.Entity.Id
        End Get
    End Property

    Sub New(campaign As SupraCampaign)
        Me.SupraCampaign = campaign
    End Sub

    ''' <summary>
    ''' Anything that is neither an error nor a warning counts as passed. Items are appended, so
    ''' parsing the same list twice duplicates them.
    ''' </summary>
    Private Sub ParseItems(itemList As List(Of CheckListItem))

        For Each item As CheckListItem In itemList
            If item.Type = ResultEnum.Error Then
                Me.FailedItems.Add(item)
            ElseIf item.Type = ResultEnum.Warning Then
                Me.WarningItems.Add(item)
            Else
                Me.PassedItems.Add(item)
            End If

        Next

    End Sub
    Async Function LoadAsync() As Task
        Me.SendSettings = Await Me.SupraCampaign.SendSettingsAsync()
        ' The first non-empty target wins, in this order: tag, segment, interest, interest
        ' category, all members, unknown. If none applies, To keeps its previous value.
        If Me.SendSettings.Tag IsNot Nothing Then
            Me.To = Me.SendSettings.Tag.Name
        ElseIf Me.SendSettings.Segment IsNot Nothing Then
            Me.To = Me.SendSettings.Segment.Name
        ElseIf Me.SendSettings.Interest IsNot Nothing Then
            Me.To = Me.SendSettings.Interest.Name
        ElseIf Me.SendSettings.InterestCategory IsNot Nothing Then
            Me.To = Me.SendSettings.InterestCategory.Title
        ElseIf Me.SendSettings.IsAllMembers Then
            Me.To = "All Subscribers"
        ElseIf Me.SendSettings.IsUnknownSegment Then
            Me.To = "n.a."
        End If

        Dim state As Nullable(Of CampaignStatusEnum) = Me.SupraCampaign.Entity.Status

        ' When the status is Nothing, each comparison below yields Nothing, which If treats as
        ' False, so no branch runs and every flag stays False.
        Dim status As Integer? = state

        If status = CampaignStatusEnum.Saved Then
            Dim checklist As SendChecklistResponse = Await Me.SupraCampaign.GetSendCheckListAsync()
            If checklist IsNot Nothing Then
                Me.IsReady = checklist.IsReady

                ' Failures and Warnings stay 0 when the checklist carries no items.
                If checklist.CheckListItems IsNot Nothing Then
                    Me.ParseItems(checklist.CheckListItems)
                    Me.Failures = Me.FailedItems.Count
                    Me.Warnings = Me.WarningItems.Count
                End If

                If Me.IsReady = True Then
                    Me.Details = "Ready to be sent."
                Else
                    Me.Details = "Not Ready."

                End If



            End If

        ElseIf status = CampaignStatusEnum.Scheduled Then
            Me.IsScheduled = True
            ' Without a send time, Details is left unset.
            If Me.SendSettings.SendTime.HasValue Then
                Dim t As Date = Me.SendSettings.SendTime.Value
                ' Both parts use the local time zone and the short date and short time formats of
                ' the current culture.
                Me.Details = String.Format("{0} {1}", Format(t.ToLocalTime, "Short Date"), Format(t.ToLocalTime, "Short Time"))
            End If
        ElseIf status = CampaignStatusEnum.paused Then
            Me.IsPaused = True
            Me.Details = "Ready to be unpaused or unscheduled"
        ElseIf status = CampaignStatusEnum.sending Then
            Me.IsBeingSent = True
            Me.Details = "Ready to be paused."

        ElseIf status = CampaignStatusEnum.sent Then
            Me.IsSent = True
            ' Requires SendTime to have a value for sent campaigns.
            Dim datetime As Date = Me.SendSettings.SendTime.Value.ToLocalTime
            ' DateDiff counts calendar-day boundaries, not 24-hour spans: sent at 23:00 and
            ' checked at 01:00 the next day gives 1.
            Me.SentSince = CInt(DateDiff(DateInterval.Day,
                    datetime, Now))

        End If


    End Function

End Class
