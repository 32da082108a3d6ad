''' <summary>
''' A campaign of a list as the campaign window shows it (one row of its grid): its name, whom it is
''' sent to, where it stands (ready or not, scheduled, sending, paused, sent and since how many days)
''' and its send settings.
''' </summary>
Public Class CampaignStatus
    Public Property MailingCampaign As MailingCampaign
    Public Property IsSent As Boolean
    Public Property IsReady As Boolean
    Public Property IsScheduled As Boolean
    Public Property IsBeingSent As Boolean
    Public Property IsPaused As Boolean
    Public Property Details As String
    Public Property [To] As String
    Public Property SentSince As Integer
    Public Property SendSettings As SendSettings

    Public ReadOnly Property CampaignName As String
        Get
            Return MailingCampaign.Name
        End Get
    End Property

    Public ReadOnly Property CampaignId As String
        Get
            Return MailingCampaign.Id
        End Get
    End Property

    Sub New(ByVal campaign As MailingCampaign)
        MailingCampaign = campaign
    End Sub

    ''' <summary>Reads the campaign's send settings and state: a draft is checked for sending.</summary>
    Sub Load()
        SendSettings = MailingCampaign.SendSettings()
        If SendSettings.StaticSegment IsNot Nothing Then
            [To] = SendSettings.StaticSegment.Name
        ElseIf SendSettings.SavedSegment IsNot Nothing Then
            [To] = SendSettings.SavedSegment.Name
        ElseIf SendSettings.MailingGroup IsNot Nothing Then
            [To] = SendSettings.MailingGroup.Name
        ElseIf SendSettings.IsAllMembers Then
            [To] = "All Subscribers"
        Else
            [To] = "n.a."
        End If
        Select Case MailingCampaign.GetStatus
            Case MailingCampaign.StatusEnum.Save
                IsReady = MailingCampaign.Ready()
                Details = If(IsReady, "Ready to be sent.", "Not Ready.")
            Case MailingCampaign.StatusEnum.Schedule
                IsScheduled = True
                If SendSettings.SendTime.HasValue Then Details = String.Format("{0} {1}", Format(SendSettings.SendTime.Value, "Short Date"), Format(SendSettings.SendTime.Value, "Short Time"))
            Case MailingCampaign.StatusEnum.Paused
                IsPaused = True
                Details = "Ready to be unpaused or unscheduled"
            Case MailingCampaign.StatusEnum.Sending
                IsBeingSent = True
                Details = "Ready to be paused."
            Case MailingCampaign.StatusEnum.Sent
                IsSent = True
                If SendSettings.SendTime.HasValue Then SentSince = CInt(DateDiff(DateInterval.Day, SendSettings.SendTime.Value, Now))
        End Select
    End Sub
End Class
