' Wraps one Mailchimp campaign (the Entity held by the base class) and exposes its operations:
' scheduling, sending, test mails, replication, renaming, choosing recipients by tag, saved
' segment or interest, paging through report recipients and email activity, and keeping a
' per-campaign last-import date in an Act database table. A MailChimpManager built lazily from the
' parent list's current API key serves every API call, and the campaign report is cached after its
' first successful fetch. Most operations clear LastExceptions first and then add the error the
' manager handed back, so after a call returns False or Nothing the caller reads LastExceptions
' for the cause. The private synchronous methods do the work, and their Async counterparts run
' them on the thread pool through Task.Run.
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models
Imports Fenmelix.ACTExpo.DirectAccess
Imports System.Data.SqlClient
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Lookups
Imports Act.UI
Imports Act.Shared.Collections

Public Class SupraCampaign
    Inherits SupraEntity(Of Campaign)

    ''' <summary>
    ''' Value written to the action column of the settings table; together with the campaign id it
    ''' picks out the single row that holds this campaign's last import date.
    ''' </summary>
    Private Const CAMPAIGN_LASTIMPORTDATE As String = "CampaignLastImportDate"
    ''' <summary>
    ''' Backing field for Manager, created on first read of the property.
    ''' </summary>
    Private _mgr As MailChimpManager


    Public ReadOnly Property Name As String
        Get
            ' The title is preferred and the subject line is the fallback; in VB a Nothing title
            ' also compares equal to String.Empty, so it falls back too.
            Dim result = Me.Entity.Settings.Title
            If result = String.Empty Then
                result = Me.Entity.Settings.SubjectLine
            End If
            Return result
        End Get
    End Property

    Public ReadOnly Property DisplayName As String
        Get
            ' Appends the first letter of the campaign type in brackets, e.g. Name "Spring" with a
            ' type whose text is "Regular" gives "Spring [R]".
            Return Name & String.Format(" [{0}]", Me.Entity.Type.ToString.Substring(0, 1))
        End Get
    End Property

    Public Property Manager As MailChimpManager
        Get
            ' Built on first use from the list's current API key; assigning Manager replaces it,
            ' and later calls then use the new instance.
            If _mgr Is Nothing Then
                _mgr = New MailChimpManager(Me.SupraList.Settings.CurrentApiKeyData.ApiKey)
            End If
            Return _mgr
        End Get
        Set(value As MailChimpManager)
            _mgr = value
        End Set
    End Property
    ''' <summary>
    ''' Errors from the most recent operation; nearly every operation clears the list at its start,
    ''' so it reflects only the latest call.
    ''' </summary>
    Public Property LastExceptions As List(Of Exception)

    Public Sub New()
        LastExceptions = New List(Of Exception)
    End Sub
    Private _report As Report
    ''' <summary>
    ''' Fetched once and cached; a failed fetch leaves _report Nothing, so every later read retries
    ''' the request and clears LastExceptions again.
    ''' </summary>
    Public ReadOnly Property Report() As Report
        Get
            If _report Is Nothing Then
                Me.LastExceptions.Clear()
                Dim ex As System.Exception = Nothing
                ' The error is recorded only when no report came back, so a report returned
                ' together with an error counts as success.
                _report = Manager.Reports.GetReport(Me.Entity.Id, ex)
                If _report Is Nothing AndAlso ex IsNot Nothing Then
                    LastExceptions.Add(ex)
                End If
            End If
            Return _report
        End Get
    End Property
    ''' <summary>
    ''' Schedules the campaign and confirms the schedule by reading the campaign back; failures
    ''' leave their error in LastExceptions.
    ''' </summary>
    Private Function Schedule(ByVal sendDate As DateTime) As Boolean
        Dim result As Boolean
        Dim ex As System.Exception = Nothing
        Me.LastExceptions.Clear()
        ' The time goes out as UTC with milliseconds and a Z suffix, e.g. a local 14:30 in a UTC+2
        ' zone is sent with the time part 12:30:00.000Z.
        Dim req As New CampaignScheduleRequest() With {.ScheduleTime = sendDate.ToUniversalTime.ToString("yyyy-MM-ddTHH:mm:ss.fffZ")}
        result = Manager.Campaigns.Schedule(Me.Entity.Id, ex, req)
        If result Then
            ' Reuses ex for the re-read, so an error here is recorded only when the campaign could
            ' not be read at all.
            Dim camp = Manager.Campaigns.Get(Me.Entity.Id, ex)
            If camp IsNot Nothing AndAlso camp.UTCSendTime.HasValue Then
                ' The schedule only counts as done when the send time read back from the
                ' server equals sendDate in UTC; a re-read with no send time leaves the result True.
                result = camp.UTCSendTime.Value = sendDate.ToUniversalTime
            ElseIf camp Is Nothing AndAlso ex IsNot Nothing Then
                Me.LastExceptions.Add(ex)
            End If
        Else
            If ex IsNot Nothing Then Me.LastExceptions.Add(ex)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Same flow as the single-argument overload, but it also sends the Timewarp flag in the
    ''' schedule request.
    ''' </summary>
    Private Function Schedule(ByVal sendDate As DateTime, ByVal timewarp As Boolean) As Boolean
        Dim result As Boolean
        Dim ex As System.Exception = Nothing
        Me.LastExceptions.Clear()
        Dim req As New CampaignScheduleRequest()
        req.ScheduleTime = sendDate.ToUniversalTime.ToString("yyyy-MM-ddTHH:mm:ss.fffZ")
        req.Timewarp = timewarp
        result = Manager.Campaigns.Schedule(Me.Entity.Id, ex, req)
        If result Then
            Dim camp = Manager.Campaigns.Get(Me.Entity.Id, ex)
            If camp IsNot Nothing AndAlso camp.UTCSendTime.HasValue Then
                ' DateTime equality compares ticks only, so the server's UTC value matches the
                ' converted sendDate regardless of either value's Kind.
                result = camp.UTCSendTime.Value = sendDate.ToUniversalTime
            ElseIf camp Is Nothing AndAlso ex IsNot Nothing Then
                Me.LastExceptions.Add(ex)
            End If
        Else
            Me.LastExceptions.Add(ex)
        End If
        Return result
    End Function

    ''' <summary>
    ''' The result is whatever the unschedule call returned; the follow-up read can only set True,
    ''' so it never turns a success into a failure.
    ''' </summary>
    Private Function Unschedule() As Boolean
        Dim result As Boolean
        Dim ex As System.Exception = Nothing
        Me.LastExceptions.Clear()
        result = Manager.Campaigns.Unschedule(Me.Entity.Id, ex)
        If result Then
            Dim camp = Manager.Campaigns.Get(Me.Entity.Id, ex)
            If camp IsNot Nothing AndAlso camp.UTCSendTime Is Nothing Then
                result = True
            End If
        Else
            Me.LastExceptions.Add(ex)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Sends the campaign immediately through the API; on failure the error goes to LastExceptions.
    ''' </summary>
    Private Function Send() As Boolean
        Dim result As Boolean
        Dim ex As System.Exception = Nothing
        LastExceptions.Clear()
        result = Manager.Campaigns.Send(Entity.Id, ex)
        If Not result Then
            LastExceptions.Add(ex)
        End If
        Return result
    End Function

    Enum FilterEnum
        All
        SentOnly
        NotSentOnly
        ABOnly
    End Enum
    Enum SortEnum
        ByName
        BySendTime
    End Enum

    ''' <summary>
    ''' Pages through the campaign's sent-to recipients and sorts them into the caller's lists by
    ''' status code: 1 into sentStatusList, 2 into hardStatusList and 3 into softStatusList. A
    ''' recipient with any opens is also added to openList. A list passed as Nothing is skipped, and
    ''' the lists are appended to, not cleared, unless the user cancels.
    ''' </summary>
    Public Function GetCampaignMembers(ByRef sentStatusList As List(Of SentTo), ByRef hardStatusList As List(Of SentTo), ByRef softStatusList As List(Of SentTo), ByRef openList As List(Of SentTo), Optional reporting As ProgressReporting = Nothing) As ProgressReporting.OperationStatusEnum
        Dim status = ProgressReporting.OperationStatusEnum.NotCancelled
        Dim ex As System.Exception = Nothing
        LastExceptions.Clear()

        Dim limitperpage As Integer = 1000
        ' Report must load here; a campaign whose report can't be fetched has no EmailsSent to
        ' page over and ends aborted, the fetch's error in LastExceptions.
        If Me.Report Is Nothing Then Return ProgressReporting.OperationStatusEnum.AbortedDueToError
        Dim tot As Integer = Me.Report.EmailsSent
        ' The integer operands of / give a Double in VB, so Ceiling counts a partial last page:
        ' 2500 sent gives 2.5, so 3 pages at offsets 0, 1000 and 2000; 0 sent gives no pages, and
        ' NotCancelled is returned.
        Dim nbreOfPages As Integer = CInt(Math.Ceiling(tot / limitperpage))

        For i = 0 To nbreOfPages - 1
            'We querry server in return we have a batch of member of the campaign
            Dim param As QueryableBaseRequest = New QueryableBaseRequest With
            {
                .Limit = limitperpage,
                .Offset = limitperpage * i,
                .FieldsToInclude = New String() {"sent_to.email_address",
                                                "sent_to.status",
                                                "sent_to.open_count",
                                                "sent_to.absplit_group"}
            }
            Dim campaignsMember = Manager.Reports.GetSentToRecipients(Me.Entity.Id, param, ex)
            If campaignsMember IsNot Nothing Then
                If reporting IsNot Nothing Then
                    ' Progress is reported before the page is sorted, and the count can pass the
                    ' total on the last page, e.g. 3000 of 2500; a cancel empties all four lists,
                    ' dropping earlier pages too.
                    If reporting.Reporting(((i + 1) * limitperpage), tot, Nothing) = ProgressReporting.OperationStatusEnum.CancelledByUser Then
                        status = ProgressReporting.OperationStatusEnum.CancelledByUser
                        If sentStatusList IsNot Nothing Then sentStatusList.Clear()
                        If hardStatusList IsNot Nothing Then hardStatusList.Clear()
                        If softStatusList IsNot Nothing Then softStatusList.Clear()
                        If openList IsNot Nothing Then openList.Clear()
                        Exit For
                    End If
                End If
                For j = 0 To campaignsMember.Count - 1
                    Select Case campaignsMember(j).Status
                        Case 1
                            If sentStatusList IsNot Nothing Then sentStatusList.Add(campaignsMember(j))
                        Case 2
                            If hardStatusList IsNot Nothing Then hardStatusList.Add(campaignsMember(j))
                        Case 3
                            If softStatusList IsNot Nothing Then softStatusList.Add(campaignsMember(j))
                    End Select
                    'If the contact has a count of open we can consider the email as being open by the contact
                    If campaignsMember(j).OpenCount > 0 Then
                        If openList IsNot Nothing Then openList.Add(campaignsMember(j))
                    End If
                Next
            ElseIf ex IsNot Nothing Then
                LastExceptions.Add(ex)
                status = ProgressReporting.OperationStatusEnum.AbortedDueToError
            End If
        Next
        Return status
    End Function

    ''' <summary>
    ''' Copies the campaign, gives the copy newTitle and returns it wrapped for the same list, or
    ''' Nothing when the copy or the update fails. Errors from the intermediate GetAsync are not
    ''' caught and reach the caller.
    ''' </summary>
    Public Async Function ReplicateAsync(ByVal newTitle As String) As Task(Of SupraCampaign)
        Dim suprCampaign As SupraCampaign = Nothing
        Dim replicResp As ReplicateResponse = Nothing
        LastExceptions.Clear()
        Try
            'We create a copy of the campaign
            replicResp = Await Manager.Campaigns.ReplicateCampaignAsync(Entity.Id)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try
        If replicResp IsNot Nothing Then
            ' The replicate response is used only for its id; the full copy is read so the whole
            ' campaign can be sent back with the new title.
            Dim resp = Await Manager.Campaigns.GetAsync(replicResp.Id)
            resp.Settings.Title = newTitle
            Dim mailchimpCampaign As Campaign = Nothing
            Try
                mailchimpCampaign = Await Manager.Campaigns.UpdateAsync(resp.Id, resp, Nothing)
            Catch newEx As Exception
                LastExceptions.Add(newEx)
            End Try
            If mailchimpCampaign IsNot Nothing Then
                suprCampaign = Helper.ToSupraCampaign(mailchimpCampaign, Me.SupraList)
            End If
        End If
        Return suprCampaign
    End Function

    ''' <summary>
    ''' Sets the new title on the passed campaign's entity before the request, so the object keeps
    ''' that title even if the update throws. Exceptions propagate and LastExceptions is not
    ''' touched.
    ''' </summary>
    Public Async Function RenameAsync(ByVal campaign As SupraCampaign, ByVal newTitle As String) As Task(Of SupraCampaign)
        Dim resp As SupraCampaign = Nothing
        campaign.Entity.Settings.Title = newTitle
        Dim cam = Await Manager.Campaigns.AddOrUpdateAsync(campaign.Entity)
        resp = Helper.ToSupraCampaign(cam, Me.SupraList)
        Return resp
    End Function

    ''' <summary>
    ''' Asks the API for the send checklist and returns its ready flag; exceptions propagate to the
    ''' caller.
    ''' </summary>
    Public Async Function IsReadyAsync() As Task(Of Boolean)
        Dim req = Await Manager.Campaigns.SendChecklistAsync(Entity.Id)
        Return req.IsReady
    End Function

    Public Async Function ScheduleAsync(ByVal sendDate As DateTime) As Task(Of Boolean)
        ' Task.Run moves the blocking manager calls onto a thread pool thread; the same pattern is
        ' used by the other Async wrappers below.
        Return Await Task.Run(Function() Schedule(sendDate))
    End Function

    Public Async Function UnscheduleAsync() As Task(Of Boolean)
        Return Await Task.Run(Function() Unschedule())
    End Function

    Public Async Function SendAsync() As Task(Of Boolean)
        Return Await Task.Run(Function() Send())
    End Function

    ''' <summary>
    ''' Sends an HTML test of the campaign to every address in emailList; True only when the test
    ''' call completes without throwing.
    ''' </summary>
    Public Async Function SendTestAsync(ByVal emailList As List(Of String)) As Task(Of Boolean)
        Dim result As Boolean
        LastExceptions.Clear()
        Dim req = New CampaignTestRequest()
        req.Emails = emailList.ToArray
        req.EmailType = "html"
        Try
            Await Manager.Campaigns.TestAsync(Me.Entity.Id, req)
            result = True
        Catch ex As Exception
            Me.LastExceptions.Add(ex)
        End Try
        Return result
    End Function

    Public Async Function RemoveAssignmentAsync() As Task(Of Boolean)
        Return Await Task.Run(Function() RemoveAssignment())
    End Function

    ''' <summary>
    ''' Points the campaign back at the whole list by dropping the segment options. The JSON
    ''' replacement turns the serialized text into the form list_id":"abc", "segment_opts":{} for
    ''' list "abc", so the update body carries an explicit empty segment_opts object. The local
    ''' Entity is changed before the request, so it already shows no segment even if the update
    ''' fails.
    ''' </summary>
    Private Function RemoveAssignment() As Boolean
        Dim result As Boolean
        Dim ex As System.Exception = Nothing
        LastExceptions.Clear()
        Entity.Recipients = New Recipient With {.ListId = Me.Entity.Recipients.ListId, .SegmentOptions = Nothing}
        Dim jsonhack As JsonStringHack
        jsonhack = New JsonStringHack With {.ToBeReplaced = String.Format("list_id"":""{0}""", Entity.Recipients.ListId), .Replacement = String.Format("list_id"":""{0}"", ""segment_opts"":{{}}", Entity.Recipients.ListId)}
        Dim res As Campaign = Manager.Campaigns.Update(Entity.Id, Entity, ex, jsonhack)
        If res IsNot Nothing Then
            result = True
        ElseIf ex IsNot Nothing Then
            LastExceptions.Add(ex)
        End If
        Return result
    End Function

    Public Async Function AssignToTagAsync(ByVal tag As SupraTag) As Task(Of Boolean)
        Return Await Task.Run(Function() AssignToTag(tag))
    End Function

    ''' <summary>
    ''' Targets the members of one tag through a single static_segment condition holding the tag id;
    ''' the list id is kept and any earlier segment options are replaced.
    ''' </summary>
    Private Function AssignToTag(ByVal tag As SupraTag) As Boolean
        Dim result As Boolean
        Dim ex As System.Exception = Nothing
        LastExceptions.Clear()
        Dim cond As New Condition With
        {
            .Type = ConditionTypeEnum.StaticSegment.ToString,
            .Field = "static_segment",
            .Operator = Mailchimp.Net.Models.OperatorEnum.StaticIs,
            .Value = tag.Entity.Id
        }
        Dim segmentOptions As New SegmentOptions With
        {
            .Match = MatchEnum.All,
            .Conditions = New List(Of Condition) From
            {
                cond
            }
        }
        Entity.Recipients = New Recipient With
        {
            .ListId = Entity.Recipients.ListId,
            .SegmentOptions = segmentOptions
        }
        Dim res As Campaign = Manager.Campaigns.Update(Entity.Id, Entity, ex, Nothing)
        If res IsNot Nothing Then
            result = True
        ElseIf ex IsNot Nothing Then
            LastExceptions.Add(ex)
        End If
        Return result
    End Function

    Public Async Function AssignToSegmentAsync(ByVal segment As SupraSavedSegment) As Task(Of Boolean)
        Return Await Task.Run(Function() AssignToSegment(segment))
    End Function

    Private Function AssignToSegment(ByVal segment As SupraSavedSegment) As Boolean
        Dim result As Boolean
        Dim ex As System.Exception = Nothing
        LastExceptions.Clear()
        Dim segmentOptions As New SegmentOptions With
        {
            .SegmentId = CInt(segment.Id)
        }
        Entity.Recipients = New Recipient With
        {
            .ListId = Entity.Recipients.ListId,
            .SegmentOptions = segmentOptions
        }
        Dim res As Campaign = Manager.Campaigns.Update(Entity.Id, Entity, ex, Nothing)
        If res IsNot Nothing Then
            result = True
        Else
            LastExceptions.Add(ex)
        End If
        Return result
    End Function

    Public Async Function AssignToInterestAsync(ByVal interest As SupraInterest) As Task(Of Boolean)
        Return Await Task.Run(Function() AssignToInterest(interest))
    End Function

    ''' <summary>
    ''' Targets one interest: the condition field comes from the interest's category and the value
    ''' is an array holding the single interest id. SendSettingsAsync reads this form back by the
    ''' interests- prefix and the first array element.
    ''' </summary>
    Private Function AssignToInterest(ByVal interest As SupraInterest) As Boolean
        Dim result As Boolean
        Dim ex As System.Exception = Nothing
        LastExceptions.Clear()
        Dim cond As New Condition With
        {
            .Type = ConditionTypeEnum.Interests.ToString,
            .Field = interest.InterestCategory.ConditionField,
            .Operator = Mailchimp.Net.Models.OperatorEnum.InterestContains,
            .Value = New String() {interest.Entity.Id}
        }

        Dim segmentOptions As New SegmentOptions With
        {
            .Match = MatchEnum.All,
            .Conditions = New List(Of Condition) From
            {
                cond
            }
        }
        Entity.Recipients = New Recipient With
        {
            .ListId = Entity.Recipients.ListId,
            .SegmentOptions = segmentOptions
        }
        Dim res As Campaign = Manager.Campaigns.Update(Entity.Id, Entity, ex, Nothing)
        If res IsNot Nothing Then
            result = True
        Else
            LastExceptions.Add(ex)
        End If
        Return result
    End Function

    Public Async Function GetSendCheckListAsync() As Task(Of SendChecklistResponse)
        Dim res As SendChecklistResponse = Nothing
        Dim ex As System.Exception = Nothing
        LastExceptions.Clear()
        ' ex is captured by the lambda and filled through GetSendCheckList's ByRef parameter, so
        ' after the await it holds the error, if any, from the checklist call.
        res = Await Task.Run(Function() GetSendCheckList(ex))
        If res Is Nothing AndAlso ex IsNot Nothing Then LastExceptions.Add(ex)
        Return res
    End Function
    ''' <summary>
    ''' Synchronous variant that hands the error back through ex and leaves LastExceptions
    ''' untouched.
    ''' </summary>
    Public Function GetSendCheckList(ByRef ex As Exception) As SendChecklistResponse
        Return Manager.Campaigns.SendChecklist(Entity.Id, ex)
    End Function

    ''' <summary>
    ''' Describes the campaign's current recipients from the cached Entity, without a new API read.
    ''' No segment options means all members. Otherwise the first condition on a static segment or
    ''' on interests decides the target; the loop stops there, so ConditionSyntaxes lists conditions
    ''' only up to that one. When neither kind appears, the whole segment options are matched
    ''' against the list's saved segments. Segment options with no conditions leave only
    ''' IsAllMembers False set.
    ''' </summary>
    Friend Async Function SendSettingsAsync() As Task(Of SendSettings)
        Dim result As New SendSettings
        result.SendTime = Entity.UTCSendTime
        If Entity.Recipients.SegmentOptions IsNot Nothing Then
            result.IsAllMembers = False
            If Entity.Recipients.SegmentOptions.Conditions IsNot Nothing AndAlso Entity.Recipients.SegmentOptions.Conditions.Count > 0 Then
                Dim found As Boolean
                For Each cond In Entity.Recipients.SegmentOptions.Conditions
                    ' One space-separated line per condition; an empty Extra leaves a trailing
                    ' space.
                    result.ConditionSyntaxes.Add(String.Format("{0} {1} {2} {3}", cond.Field, cond.Operator, cond.Value, cond.Extra))
                    If cond.Field = "static_segment" Then
                        ' Tags are matched by id string; no match flags the segment as unknown
                        ' while still counting the condition as found.
                        Dim tagId As String = CStr(cond.Value)
                        For Each tag In Await SupraList.GetTagsAsync()
                            If tag.Entity.Id = tagId Then
                                result.Tag = tag
                                Exit For
                            End If
                        Next
                        result.IsUnknownSegment = result.Tag Is Nothing
                        found = True
                        Exit For
                    ElseIf cond.Field.StartsWith("interests-") Then
                        ' For example, field "interests-abc" gives category id "abc".
                        Dim categoryId As String = cond.Field.Replace("interests-", "")
                        ' A value selects one interest by its first element; no value means the
                        ' whole category is the target.
                        If cond.Value IsNot Nothing Then
                            Dim interestId As String = cond.Value(0).ToString
                            Dim interest = Await SupraList.GetInterestAsync(categoryId, interestId)
                            If interest IsNot Nothing Then
                                result.Interest = interest
                            Else
                                result.IsUnknownSegment = True
                            End If
                        Else
                            Dim category = Await SupraList.GetInterestCategoryAsync(categoryId)
                            If category IsNot Nothing Then
                                result.InterestCategory = category
                            Else
                                result.IsUnknownSegment = True
                            End If
                        End If
                        found = True
                        Exit For
                    End If
                Next
                If Not found Then
                    Dim segment = Await SupraList.GetSegmentFromSegmentOptionsAsync(Entity.Recipients.SegmentOptions)
                    If segment IsNot Nothing Then
                        result.Segment = segment
                    Else
                        result.IsUnknownSegment = True
                    End If
                End If
            End If
        Else
            result.IsAllMembers = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Looks up Act contacts whose given email field equals email exactly. Any exception is
    ''' swallowed and result stays unassigned, so the function then returns Nothing.
    ''' </summary>
    Public Function GetActContactsByEmail(ByVal email As String, ByVal actappl As ActApplication, ByVal emailField As ContactFieldDescriptor) As Act.Framework.Contacts.ContactList
        Dim result As ContactList
        Try
            Dim col = actappl.ActFramework.Lookups.GetCriteriaColumn(emailField)
            Dim emailCrit = New Criteria() {New Criteria(LogicalOperator.And, 0, 0, col, Act.Framework.Lookups.OperatorEnum.EqualTo, email)}
            Dim lookup As ContactLookup = Nothing
            lookup = actappl.ActFramework.Lookups.LookupContactsReplace(emailCrit, True, True)
            result = lookup.GetContacts(Nothing)
        Catch ex As Exception

        End Try
        Return result
    End Function

    ''' <summary>
    ''' Same lookup as GetActContactsByEmail, but exceptions reach the caller.
    ''' </summary>
    Public Function GetContacts(ByVal email As String, ByVal actFM As ActFramework, ByVal emailField As ContactFieldDescriptor) As ContactList
        Dim col = actFM.Lookups.GetCriteriaColumn(emailField)
        Dim emailCrit = New Criteria() {New Criteria(LogicalOperator.And, 0, 0, col, Act.Framework.Lookups.OperatorEnum.EqualTo, email)}
        Dim lookup As ContactLookup = Nothing
        lookup = actFM.Lookups.LookupContactsReplace(emailCrit, True, True)
        Return lookup.GetContacts(Nothing)
    End Function
    ''' <summary>
    ''' Reads email activity 100 records at a time; the first request also returns the total, which
    ''' sets how many more pages follow. Status flows back through operationStatus: an error marks
    ''' it aborted, and a cancel marks it cancelled and empties the result.
    ''' </summary>
    Private Function GetEmailActivity(ByRef operationStatus As ProgressReporting.OperationStatusEnum, ByVal since As System.Nullable(Of DateTime), Optional reporting As ProgressReporting = Nothing) As List(Of EmailActivity)
        Dim result As New List(Of EmailActivity)
        Me.LastExceptions.Clear()
        Dim ex As System.Exception = Nothing
        Dim limit As Integer = 100
        Dim total As Integer
        Dim req As New ReportRequest() With {.Limit = limit, .Offset = 0}
        ' With no since value every activity is requested; otherwise only activity after that
        ' time.
        If since.HasValue Then req.Since = since.Value
        Dim email = Manager.Reports.GetEmailActivities(Me.Entity.Id, req, total, ex)
        If email IsNot Nothing Then
            result.AddRange(email)
            If total > limit Then
                ' The first page is already read, so one is subtracted: a total of 250 gives 3
                ' pages, hence 2 more at offsets 100 and 200.
                Dim nbreOfPages As Integer = CInt(Math.Ceiling(total / limit)) - 1
                For i = 1 To nbreOfPages
                    ' Once the status is no longer NotCancelled the remaining pages are skipped;
                    ' after an error the pages already read are kept.
                    If operationStatus = ProgressReporting.OperationStatusEnum.NotCancelled Then
                        req.Offset = limit * i
                        Dim email2 = Manager.Reports.GetEmailActivities(Me.Entity.Id, req, total, ex)
                        If email2 IsNot Nothing Then
                            result.AddRange(email2)
                        ElseIf ex IsNot Nothing Then
                            LastExceptions.Add(ex)
                            operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
                        End If
                        If reporting IsNot Nothing Then
                            ' Progress is reported only for the extra pages, as (i + 1) * 100
                            ' against the total, e.g. 200 of 250 after the second page.
                            If reporting.Reporting(((i + 1) * limit), total, Nothing) = ProgressReporting.OperationStatusEnum.CancelledByUser Then
                                result.Clear()
                                operationStatus = ProgressReporting.OperationStatusEnum.CancelledByUser
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
        ElseIf ex IsNot Nothing Then
            LastExceptions.Add(ex)
            operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
        End If
        Return result
    End Function

    Public Async Function GetEmailActivityAsync(ByVal since As System.Nullable(Of DateTime), Optional reporting As ProgressReporting = Nothing) As Task(Of AsyncResponse(Of List(Of EmailActivity)))
        Dim resp As New AsyncResponse(Of List(Of EmailActivity))
        ' resp.Status is passed ByRef into GetEmailActivity, so the status it ends with is what
        ' the caller sees in resp.
        Dim res = Await Task.Run(Function() GetEmailActivity(resp.Status, since, reporting))
        resp.OutputObject = res
        Return resp
    End Function

    ''' <summary>
    ''' Name of the Act settings table that stores the last import date rows.
    ''' </summary>
    Private Const _MCSETTING_ENTITY As String = "CUST_EXPO_MCSETTINGS"

    ''' <summary>
    ''' Reads the stored last import date for this campaign from the settings table; column names
    ''' come from mgr. Returns Nothing when no row exists or any error occurs, including a database
    ''' NULL, which CType cannot turn into a DateTime.
    ''' </summary>
    Private Function GetLastImportDate(ByVal mgr As MCSettingManager) As DateTime?
        Dim result As DateTime? = Nothing
        Dim connection As New ACTConnection
        Dim command As New SqlCommand
        command.Connection = connection.StartSession()
        ' Table and column names cannot be SQL parameters, so they are formatted in; the action
        ' and campaign id values go in as parameters.
        command.CommandText = String.Format(" SELECT {0} FROM {1} WHERE {2} = @action AND {3} = @campaignId",
                                                mgr.RealFieldNames(MCSettingManager.FieldNamesEnum.Summary),
                                                _MCSETTING_ENTITY,
                                                mgr.RealFieldNames(MCSettingManager.FieldNamesEnum.ActionField),
                                                mgr.RealFieldNames(MCSettingManager.FieldNamesEnum.ResourceIdField))
        command.Parameters.AddWithValue("@action", CAMPAIGN_LASTIMPORTDATE)
        command.Parameters.AddWithValue("@campaignId", Me.Entity.Id)
        Dim datard As SqlDataReader = Nothing
        Try
            datard = command.ExecuteReader()
            If datard.HasRows Then
                ' Only the first matching row is read.
                datard.Read()
                result = CType(datard.Item(0), DateTime?)
            End If
        Catch ex As Exception

        Finally
            Try
                datard.Close()
            Catch ex As Exception
            End Try
        End Try
        connection.CloseConexion()
        Return result
    End Function

    ''' <summary>
    ''' Tells whether a last-import row exists for this campaign. It starts a session on the
    ''' caller's connection and leaves closing it to the caller.
    ''' </summary>
    Private Function ExistLastImportDate(ByVal mgr As MCSettingManager, ByVal connection As ACTConnection) As Boolean
        Dim result As Boolean
        Dim command As New SqlCommand
        command.Connection = connection.StartSession()
        command.CommandText = String.Format(" SELECT * FROM {0} WHERE {1} = @action AND {2} = @campaignId",
                                                _MCSETTING_ENTITY,
                                                mgr.RealFieldNames(MCSettingManager.FieldNamesEnum.ActionField),
                                                mgr.RealFieldNames(MCSettingManager.FieldNamesEnum.ResourceIdField))
        command.Parameters.AddWithValue("@action", CAMPAIGN_LASTIMPORTDATE)
        command.Parameters.AddWithValue("@campaignId", Me.Entity.Id)
        Dim datard As SqlDataReader = Nothing
        Try
            datard = command.ExecuteReader()
            result = datard.HasRows
        Catch ex As Exception
        Finally
            Try
                datard.Close()
            Catch ex As Exception
            End Try
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the last import date for this campaign, updating the existing row or inserting a new
    ''' one. Errors from the write are swallowed, so a failed save is silent.
    ''' </summary>
    Private Sub SetLastImportDate(ByVal d As System.Nullable(Of DateTime), ByVal mgr As MCSettingManager)
        Dim connection As New ACTConnection
        Dim command As New SqlCommand
        If d IsNot Nothing Then
            ' Local and unspecified-kind values are shifted to UTC; values already marked UTC stay
            ' as they are.
            d = d.Value.ToUniversalTime
        End If
        If ExistLastImportDate(mgr, connection) Then
            command.CommandText = String.Format(" UPDATE [dbo].[{0}] 
            SET {1} = @importDate,
            EDITUSERID = @userId, [EDITDATE] = @now
            WHERE {2} = @action 
            AND {3} = @campaignId",
                                                _MCSETTING_ENTITY,
                                                mgr.RealFieldNames(MCSettingManager.FieldNamesEnum.Summary),
                                                mgr.RealFieldNames(MCSettingManager.FieldNamesEnum.ActionField),
                                                mgr.RealFieldNames(MCSettingManager.FieldNamesEnum.ResourceIdField))
        Else

            ' A new row gets a fresh GUID and has the current Act user as creator, editor and
            ' manager, is not private, and has a NULL notes column.
            command.CommandText = String.Format("INSERT INTO [dbo].[{0}]
           ([EXPO_MCSETTINGSID]
           ,[CREATEUSERID]
           ,[CREATEDATE]
           ,[EDITUSERID]
           ,[EDITDATE]
           ,[MANAGEUSERID]
           ,[ISPRIVATE]
           ,[{1}]
           ,[{2}]
           ,[{3}]
           ,[{4}])
     VALUES
           (@guid, @userId, @now, @userId, @now, @userId, @private, @action, @campaignId, @importDate, NULL)",
                                                _MCSETTING_ENTITY,
                                                mgr.RealFieldNames(MCSettingManager.FieldNamesEnum.ActionField),
                                                mgr.RealFieldNames(MCSettingManager.FieldNamesEnum.ResourceIdField),
                                                mgr.RealFieldNames(MCSettingManager.FieldNamesEnum.Summary),
                                                mgr.RealFieldNames(MCSettingManager.FieldNamesEnum.NotesField))
            command.Parameters.AddWithValue("@guid", Guid.NewGuid())
            command.Parameters.AddWithValue("@private", False)
        End If
        ' These parameters serve both statements; @guid and @private are only added for the
        ' INSERT.
        command.Parameters.AddWithValue("@userId", ActApplication.Instance.ActFramework.CurrentUser.ID)
        ' Create and edit stamps use local time, while the import date itself is stored in UTC.
        command.Parameters.AddWithValue("@now", Now)
        command.Parameters.AddWithValue("@action", CAMPAIGN_LASTIMPORTDATE)
        command.Parameters.AddWithValue("@campaignId", Me.Entity.Id)
        command.Parameters.AddWithValue("@importDate", ActDatabase.ConvertValue(d))
        command.Connection = connection.StartSession()
        Try
            command.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        connection.CloseConexion()
    End Sub

    ''' <summary>
    ''' Each read and each write goes to the database; mgr supplies the real column names used in
    ''' the SQL.
    ''' </summary>
    Public Property LastImportUTCDate(ByVal mgr As MCSettingManager) As Nullable(Of DateTime)
        Get
            Return GetLastImportDate(mgr)
        End Get
        Set(value As Nullable(Of DateTime))
            SetLastImportDate(value, mgr)
        End Set
    End Property

End Class
