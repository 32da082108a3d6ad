' Provides asynchronous calls on the list wrapper for reading activity, flagging contacts, listing
' or paging campaigns, fetching one campaign and replicating a campaign under a new title. The
' flagging, listing, paging and single-campaign calls run matching synchronous members on a pool
' thread. Activity reading and replication call Manager directly and yield Nothing when a service
' call fails.
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models

Partial Public Class SupraList
    Inherits SupraEntity(Of Models.List)

#Region "Actividades"

    ''' <summary>
    ''' Returns Nothing when the read throws; the exception is appended to LastExceptions, not
    ''' rethrown.
    ''' </summary>
    Public Async Function GetActivitiesAsync() As Task(Of List(Of ListActivity))

        Dim value As List(Of ListActivity) = Nothing

        Try
            value = CType(Await Me.Manager.Activities.GetAllAsync(Me.Entity.Id, Nothing), List(Of ListActivity))
        Catch ex As Exception
            Me.LastExceptions.Add(ex)
        End Try

        Return value

    End Function

#End Region

#Region "Banderas de Actividad"

    Public Async Function FlagActContactsAsync(status As Mailchimp.Net.Models.StatusEnum, reporting As ProgressReporting, Optional actFM As Act.Framework.ActFramework = Nothing) As Task(Of AsyncResponse(Of List(Of Guid)))

        ' Built before Task.Run because the lambda captures its Status, which FlagActContacts
        ' writes to while it runs.
        Dim asyncResp = New AsyncResponse(Of List(Of Guid))

        ' The flagging runs on a pool thread; its cancel or error status ends up on the response.
        asyncResp.OutputObject = Await Task.Run(Function() Me.FlagActContacts(status, asyncResp.Status, actFM, reporting))

        Return asyncResp

    End Function

    Public Async Function GetCampaignsAsync(filter As SupraCampaign.FilterEnum, sort As SupraCampaign.SortEnum, reporting As ProgressReporting) As Task(Of AsyncResponse(Of List(Of SupraCampaign)))

        Dim value As New AsyncResponse(Of List(Of SupraCampaign))

        ' Every page of the list's campaigns; a cancel or an error ends up on the response's status.
        value.OutputObject = Await Task.Run(Function() Me.GetCampaigns(filter, sort, value.Status, reporting))

        Return value

    End Function

    Public Async Function GetCampaignsPageAsync(pageIndex As Integer, filter As SupraCampaign.FilterEnum, sort As SupraCampaign.SortEnum, reporting As ProgressReporting) As Task(Of AsyncResponse(Of SupraCampaignPagedList))

        Dim value As New AsyncResponse(Of SupraCampaignPagedList)

        value.OutputObject = Await Task.Run(Function() Me.GetCampaignsPage(pageIndex, filter, sort, value.Status, reporting))

        Return value

    End Function

    Public Async Function GetCampaignByIdAsync(campaignId As Object) As Task(Of SupraCampaign)

        ' Nothing when the campaign can't be read; the cause is in LastExceptions.
        Return Await Task.Run(Function() Me.GetCampaignById(campaignId))

    End Function

    ''' <summary>
    ''' Copies the source campaign, renames the copy and returns it wrapped, or Nothing if the copy
    ''' or the rename fails.
    ''' </summary>
    Public Async Function ReplicateCampaignAsync(source As SupraCampaign, newTitle As String) As Task(Of SupraCampaign)

        Dim result As SupraCampaign = Nothing

        Dim response As ReplicateResponse = Nothing
        Dim re As Exception

        Dim campaign As Models.Campaign
        Dim nCampaign As Models.Campaign = Nothing

        Dim rex As Exception

        Try

            response = Await Me.Manager.Campaigns.ReplicateCampaignAsync(source.Entity.Id)

        Catch ex As Exception
            re = ex
        End Try

        ' A failed replicate leaves response Nothing, so Nothing is returned; the read of the copy
        ' sits outside any Try, so its errors reach the caller.
        If response Is Nothing Then Return result Else campaign = Await Me.Manager.Campaigns.GetAsync(response.Id)

        ' Only the title changes; every other setting is sent back as read.
        campaign.Settings.Title = newTitle

        Try

            nCampaign = Await Me.Manager.Campaigns.UpdateAsync(campaign.Id, campaign, Nothing)

        Catch ex As Exception

            rex = ex

        End Try

        ' If the update fails, result stays Nothing even though the copy already exists on the
        ' service.
        If nCampaign IsNot Nothing Then result = Helper.ToSupraCampaign(nCampaign, Me)

        Return result

    End Function

#End Region

End Class
