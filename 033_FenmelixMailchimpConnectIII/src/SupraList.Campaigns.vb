' Reads this list's Mailchimp campaigns through Manager.Campaigns, either every page gathered into
' one list or a single page, and turns them into SupraCampaign wrappers with
' Helper.ToSupraCampaignList. Sent-only filtering and send-time sorting go into the
' CampaignRequest and happen on the server. The other filters and the by-name sort run locally
' after the fetch. The fetching methods first clear LastExceptions and then add any exception the
' Manager call hands back, so callers check LastExceptions afterwards. The rest of the file
' fetches one campaign by id, deletes a campaign, collects interest groups across categories, and
' runs AddContactToAct on a task.
Imports Act.Framework.Contacts
Imports Act.Shared.Collections
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models

Partial Public Class SupraList
    Inherits SupraEntity(Of Mailchimp.Net.Models.List)

    ''' <summary>
    ''' Get Campagns for "this list" according to the specific request and filters
    ''' </summary>
    ''' <param name="filter"></param>
    ''' <param name="sort"></param>
    ''' <param name="operationStatus">Check cancellation and set AbortedDueToError</param>
    ''' <param name="reporting">each 100 campaign, if reporting return canceled stop gathering</param>
    ''' <returns>return empty list if error otherwise a list of SupraCampaigns</returns>
    Private Function GetCampaigns(filter As SupraCampaign.FilterEnum,
                                  sort As SupraCampaign.SortEnum,
                                  ByRef operationStatus As ProgressReporting.OperationStatusEnum,
                                  Optional reporting As ProgressReporting = Nothing) As List(Of SupraCampaign)


        ' This list is returned empty when the fetch fails or is cancelled, because it is only
        ' replaced inside the final NotCancelled branch.
        Dim result As New List(Of SupraCampaign)

        LastExceptions.Clear()
        Dim listCampaigns As List(Of Campaign)

        Dim ex As Exception = Nothing
        Dim pageCount As Integer = 0
        Dim limit As Integer = 100
        ' The first GetAll call receives totalItems as its third argument, and the code reads it
        ' afterwards to decide whether more pages are needed.
        Dim totalItems As Integer = 0
        Dim campRequest As CampaignRequest = New CampaignRequest() With {.ListId = Entity.Id, .Limit = limit, .Offset = 0}

        ' Send-time order is newest first and is done by the server; ByName has no request field
        ' and is applied after conversion.
        If sort = SupraCampaign.SortEnum.BySendTime Then
            campRequest.SortField = CampaignSortFieldEnum.SendTime
            campRequest.SortOrder = SortOrderEnum.DESC
        End If

        ' SentOnly is the only filter pushed to the server; All, ABOnly and NotSentOnly are
        ' handled in the Select Case below.
        If filter = SupraCampaign.FilterEnum.SentOnly Then campRequest.Status = CampaignStatusEnum.Sent

        listCampaigns = Manager.Campaigns.GetAll(ex, campRequest, totalItems)?.ToList
        ' A Nothing result counts as an error only when an exception came back with it.
        If listCampaigns Is Nothing AndAlso ex IsNot Nothing Then
            LastExceptions.Add(ex)
            operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
        End If


        ' Example: with totalItems 250 and limit 100, pageCount is Ceiling(2.5) = 3, and pages 1
        ' and 2 are fetched at offsets 100 and 200. With 100 or fewer items, the first call
        ' already holds everything.
        If totalItems > limit AndAlso operationStatus = ProgressReporting.OperationStatusEnum.NotCancelled Then

            pageCount = CInt(Math.Ceiling(totalItems / limit))

            ' Once the status leaves NotCancelled, the remaining iterations do nothing. Only a
            ' user cancel leaves the loop early through Exit For.
            For page As Integer = 1 To pageCount - 1
                If operationStatus = ProgressReporting.OperationStatusEnum.NotCancelled Then

                    campRequest.Offset = page * limit

                    ' Nothing is passed instead of totalItems, so the count from the first call is
                    ' kept.
                    Dim pageCamps As List(Of Campaign) = Manager.Campaigns.GetAll(ex, campRequest, Nothing)?.ToList
                    If pageCamps Is Nothing AndAlso ex IsNot Nothing Then
                        LastExceptions.Add(ex)
                        operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
                    Else
                        listCampaigns.AddRange(pageCamps)
                    End If

                    If reporting IsNot Nothing Then
                        ' (page + 1) * limit is the number of items fetched so far, counted as
                        ' whole pages: 200 after page 1 in the example above. A CancelledByUser
                        ' answer from the reporter stops further paging.
                        If reporting.Reporting((page + 1) * limit, totalItems, Nothing) = ProgressReporting.OperationStatusEnum.CancelledByUser Then
                            operationStatus = ProgressReporting.OperationStatusEnum.CancelledByUser
                            Exit For
                        End If
                    End If
                End If
            Next
        End If


        ' Campaigns gathered before a cancel or an error are discarded, not partially returned.
        If operationStatus = ProgressReporting.OperationStatusEnum.NotCancelled AndAlso listCampaigns IsNot Nothing Then
            If listCampaigns.Count > 0 Then
                ' In GetCampaigns, ABOnly keeps both variate and absplit campaign types, and
                ' NotSentOnly drops every campaign whose status is sent.
                Select Case filter
                    Case SupraCampaign.FilterEnum.All
                        'do nothing
                    Case SupraCampaign.FilterEnum.ABOnly
                        ' Don't filter "(c.Settings.SubjectLine Is Nothing OrElse c.Settings.FromName Is Nothing OrElse c.Settings.ReplyTo Is Nothing)", take AB_Variate campaign even without value ...
                        listCampaigns = listCampaigns.Where(Function(c) c.Type = CampaignTypeEnum.variate OrElse c.Type = CampaignTypeEnum.absplit).Select(Function(c) c).ToList
                    Case SupraCampaign.FilterEnum.NotSentOnly
                        listCampaigns = listCampaigns.Where(Function(c) c.Status <> CampaignStatusEnum.sent).Select(Function(c) c).ToList
                End Select
            End If

            ' The filtered Mailchimp models become SupraCampaign objects tied to this list; the
            ' by-name sort has to wait for this step because it uses SupraCampaign.Name.
            result = Mailchimp.Net.Models.Helper.ToSupraCampaignList(listCampaigns, Me)

            If sort = SupraCampaign.SortEnum.ByName Then
                result = result.OrderBy(Function(mc) mc.Name).ToList
            End If

        End If

        Return result

    End Function

    ''' <summary>
    ''' Get Campagns for "this list" according to the specific request and filters
    ''' </summary>
    ''' <param name="PageIndex">This is the page #</param>
    ''' <param name="filter"></param>
    ''' <param name="sort"></param>
    ''' <param name="operationStatus">Check cancellation and set AbortedDueToError</param>
    ''' <param name="reporting"></param>
    ''' <returns>return empty list if error otherwise a list of SupraCampaigns</returns>
    Private Function GetCampaignsPage(PageIndex As Integer,
                                      filter As SupraCampaign.FilterEnum,
                                      sort As SupraCampaign.SortEnum,
                                      ByRef operationStatus As ProgressReporting.OperationStatusEnum,
                                      Optional reporting As ProgressReporting = Nothing) As SupraCampaignPagedList

        ' PageIndex is zero-based: GetCampaignRequest sets the offset to PageIndex * limit.
        Dim result As New SupraCampaignPagedList
        result.PageIndex = PageIndex

        LastExceptions.Clear()
        Dim listCampaigns As List(Of Campaign)

        Dim ex As Exception = Nothing
        Dim limit As Integer = 100

        Dim campRequest As CampaignRequest = GetCampaignRequest(PageIndex, limit, filter, sort)

        ' TotalItems is filled the same way as totalItems in GetCampaigns, and PageCount is
        ' derived from it below.
        listCampaigns = Manager.Campaigns.GetAll(ex, campRequest, result.TotalItems)?.ToList

        If listCampaigns Is Nothing AndAlso ex IsNot Nothing Then
            LastExceptions.Add(ex)
            operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
        End If

        ' Example: 250 total items give 3 pages. This is computed even after an error, when the
        ' list itself stays unset.
        result.PageCount = CInt(Math.Ceiling(result.TotalItems / limit))

        If operationStatus = ProgressReporting.OperationStatusEnum.NotCancelled AndAlso listCampaigns IsNot Nothing Then
            If listCampaigns.Count > 0 Then
                ' The filtering runs after the server has paged the results, so a filtered page
                ' can hold fewer than limit campaigns. Here ABOnly keeps only variate campaigns,
                ' unlike GetCampaigns, which also keeps absplit.
                Select Case filter
                    Case SupraCampaign.FilterEnum.All
                        'do nothing
                    Case SupraCampaign.FilterEnum.ABOnly
                        ' Don't filter "(c.Settings.SubjectLine Is Nothing OrElse c.Settings.FromName Is Nothing OrElse c.Settings.ReplyTo Is Nothing)", take AB_Variate campaign even without value ...
                        listCampaigns = listCampaigns.Where(Function(c) c.Type = CampaignTypeEnum.variate).Select(Function(c) c).ToList
                    Case SupraCampaign.FilterEnum.NotSentOnly
                        listCampaigns = listCampaigns.Where(Function(c) c.Status <> CampaignStatusEnum.sent).Select(Function(c) c).ToList
                End Select
            End If

            result.SupraCampaignList = Mailchimp.Net.Models.Helper.ToSupraCampaignList(listCampaigns, Me)

            If sort = SupraCampaign.SortEnum.ByName Then
                result.SupraCampaignList = result.SupraCampaignList.OrderBy(Function(mc) mc.Name).ToList
            End If

        End If

        Return result

    End Function

    ''' <summary>
    ''' Builds the same request that GetCampaigns builds inline, with an offset derived from the
    ''' page: PageIndex 2 with limit 100 gives offset 200.
    ''' </summary>
    Private Function GetCampaignRequest(PageIndex As Integer, limit As Integer,
                                        filter As SupraCampaign.FilterEnum, sort As SupraCampaign.SortEnum) As CampaignRequest
        Dim result As New CampaignRequest() With {.ListId = Entity.Id, .Limit = limit, .Offset = PageIndex * limit}
        If sort = SupraCampaign.SortEnum.BySendTime Then
            result.SortField = CampaignSortFieldEnum.SendTime
            result.SortOrder = SortOrderEnum.DESC
        End If

        If filter = SupraCampaign.FilterEnum.SentOnly Then result.Status = CampaignStatusEnum.Sent

        Return result
    End Function

    Private Function GetCampaignById(campaignId As String) As SupraCampaign
        Dim result As SupraCampaign = Nothing
        LastExceptions.Clear()
        Dim ex As Exception = Nothing

        ' On a Nothing result, the method returns Nothing and the exception from Get is added to
        ' LastExceptions.
        Dim mcCampaign As Campaign = Manager.Campaigns.Get(campaignId, ex)
        If mcCampaign Is Nothing Then
            LastExceptions.Add(ex)
        Else
            result = Mailchimp.Net.Models.Helper.ToSupraCampaign(mcCampaign, Me)
        End If
        Return result
    End Function

    Private Function DeleteCampaign(campaign As SupraCampaign) As Boolean
        LastExceptions.Clear()
        Dim result As Boolean
        Dim ex As Exception = Nothing

        ' The delete is addressed by the wrapped Mailchimp entity's Id. A False result adds the
        ' accompanying exception to LastExceptions.
        result = Manager.Campaigns.Delete(campaign.Entity.Id, ex)
        If Not result Then LastExceptions.Add(ex)

        Return result
    End Function

    Private Function GetInterests() As List(Of SupraInterest)
        Dim result As List(Of SupraInterest) = New List(Of SupraInterest)
        Dim ex As Exception = Nothing
        LastExceptions.Clear()
        Dim mcCategories As IEnumerable(Of InterestCategory) = Manager.InterestCategories.GetAll(Entity.Id, ex, Nothing)
        If mcCategories IsNot Nothing Then
            ' Keying by Name makes the result come out in name order and keeps only the first
            ' interest found for each name. Later duplicates, including ones from other
            ' categories, are dropped.
            Dim dic As SortedDictionary(Of String, SupraInterest) = New SortedDictionary(Of String, SupraInterest)
            For ic = 0 To mcCategories.Count - 1
                ' Each category gets its own exception variable. One failing category is recorded
                ' in LastExceptions while the remaining categories are still read.
                Dim ex2 As Exception = Nothing
                Dim mcInterests As IEnumerable(Of Interest) = Manager.Interests.GetAll(Entity.Id, mcCategories(ic).Id, ex2, Nothing)
                If mcInterests IsNot Nothing Then
                    For ii = 0 To mcInterests.Count - 1
                        Dim sInt As SupraInterest = New SupraInterest(mcCategories(ic), mcInterests(ii), Me)
                        Try
                            ' Some Group names duplicate
                            If Not dic.ContainsKey(sInt.Name) Then dic.Add(sInt.Name, sInt)
                        Catch ex3 As Exception

                        End Try
                    Next
                ElseIf ex2 IsNot Nothing Then
                    LastExceptions.Add(ex2)
                End If
            Next
            ' SortedDictionary enumerates in key order, so result is sorted by interest name.
            For Each sortInt As KeyValuePair(Of String, SupraInterest) In dic
                result.Add(sortInt.Value)
            Next
        ElseIf ex IsNot Nothing Then
            LastExceptions.Add(ex)
        End If
        Return result
    End Function

    ''' <summary>
    ''' None of these properties caches anything. Each read makes fresh Manager requests, and
    ''' GetInterests also clears LastExceptions.
    ''' </summary>
    Private ReadOnly Property Tags As List(Of SupraTag)
        Get
            Return GetTags()
        End Get
    End Property

    Private ReadOnly Property Segments As List(Of SupraSavedSegment)
        Get
            Return GetSegments()
        End Get
    End Property

    Private ReadOnly Property InterestGroups As List(Of SupraInterest)
        Get
            Return GetInterests()
        End Get
    End Property

#Region "Async Functions"

    ''' <summary>
    ''' AddContactToAct runs on a thread-pool task. It is given result.Status, and the contact it
    ''' returns becomes OutputObject.
    ''' </summary>
    Public Async Function AddContactToActAsync(member As SupraMember) As Task(Of AsyncResponse1(Of Contact))
        Dim result = New AsyncResponse1(Of Contact)

        result.OutputObject = Await Task.Run(Of Contact)(Function() AddContactToAct(member, result.Status))

        Return result
    End Function

#End Region

End Class
