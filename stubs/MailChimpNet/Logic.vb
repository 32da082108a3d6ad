' Stand-in for the MailChimp.Net v3 client's logic classes (compiled into 033 by MailChimpNet.props): each
' call is one request on a Marketing API v3 path. The functions with an ex parameter return Nothing (or
' False) and set ex on an error answer; the Async ones throw it.
Imports Newtonsoft.Json.Linq
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models

Namespace Mailchimp.Net.Logic
    Public Class ListLogic
        Inherits BaseLogic
        Public Sub New(ByVal options As MailChimpOptions)
            MyBase.New(options)
        End Sub

        Public Function GetAll(ByRef ex As Exception, ByVal request As ListRequest) As ListResponse
            Return SendGetRequest(Of ListResponse)("lists?" & request.ToQueryString(), ex)
        End Function
    End Class

    Public Class MergeFieldLogic
        Inherits BaseLogic
        Public Sub New(ByVal options As MailChimpOptions)
            MyBase.New(options)
        End Sub

        Public Function GetAll(ByVal listId As String, ByRef ex As Exception, ByVal request As QueryableBaseRequest) As IEnumerable(Of MergeField)
            Return Paged(Of MergeField)($"lists/{listId}/merge-fields", "merge_fields", ex, If(request, New QueryableBaseRequest With {.Limit = 1000}))
        End Function
    End Class

    Public Class MemberLogic
        Inherits BaseLogic
        Public Sub New(ByVal options As MailChimpOptions)
            MyBase.New(options)
        End Sub

        ''' <summary>A member's id: the MD5 of its address in lower case.</summary>
        Public Function Hash(ByVal email As String) As String
            Using md5 = Security.Cryptography.MD5.Create()
                Return String.Concat(md5.ComputeHash(Text.Encoding.UTF8.GetBytes(email.ToLowerInvariant())).Select(Function(b) b.ToString("x2")))
            End Using
        End Function

        ''' <summary>
        ''' The request is ignored here, so no fields or exclusions go on the query and the whole
        ''' member comes back, unlike MailChimp.Net, which adds the request's query string to the
        ''' path.
        ''' </summary>
        Public Function [Get](ByVal listId As String, ByVal email As String, ByRef ex As Exception, ByVal request As QueryableBaseRequest) As Member
            Return SendGetRequest(Of Member)($"lists/{listId}/members/{Hash(email)}", ex)
        End Function

        Public Function GetAll(ByVal listId As String, ByRef ex As Exception, ByVal request As MemberRequest, ByRef total As Integer) As IEnumerable(Of Member)
            Return Paged(Of Member)($"lists/{listId}/members", "members", ex, request, total)
        End Function

        ''' <summary>Adds the member, or updates the one of its address.</summary>
        Public Function AddOrUpdate(ByVal listId As String, ByVal member As Member, ByRef ex As Exception) As Member
            Return Ask(Of Member)("PUT", $"lists/{listId}/members/{Hash(member.EmailAddress)}", member, ex)
        End Function

        Public Function AddOrUpdateAsync(ByVal listId As String, ByVal member As Member) As Task(Of Member)
            Return Task.Run(Function() [Call](Of Member)("PUT", $"lists/{listId}/members/{Hash(member.EmailAddress)}", member))
        End Function

        ''' <summary>Archives the member of that id (the service deletes none for good).</summary>
        Public Function Delete(ByVal listId As String, ByVal memberHash As String, ByRef ex As Exception) As Boolean
            Return Ask(Of Boolean)("DELETE", $"lists/{listId}/members/{memberHash}", Nothing, ex)
        End Function

        Public Function ArchiveAsync(ByVal listId As String, ByVal email As String) As Task(Of Boolean)
            Return Task.Run(Function() [Call](Of Boolean)("DELETE", $"lists/{listId}/members/{Hash(email)}"))
        End Function
    End Class

    Public Class ListSegmentLogic
        Inherits BaseLogic
        Public Sub New(ByVal options As MailChimpOptions)
            MyBase.New(options)
        End Sub

        Public Function Add(ByVal listId As String, ByVal segment As Segment, ByRef ex As Exception) As ListSegment
            Return Ask(Of ListSegment)("POST", $"lists/{listId}/segments", segment, ex)
        End Function

        Public Function GetAll(ByVal listId As String, ByRef ex As Exception, ByVal request As ListSegmentRequest) As IEnumerable(Of ListSegment)
            Return Paged(Of ListSegment)($"lists/{listId}/segments", "segments", ex, request)
        End Function

        ''' <summary>Renames the segment; a tag's members become the addresses given (none: it is emptied).</summary>
        Public Function Update(ByVal listId As String, ByVal segmentId As Object, ByVal segment As Segment, ByRef ex As Exception) As ListSegment
            If segment.EmailAddresses Is Nothing Then segment.EmailAddresses = New List(Of String)
            Return Ask(Of ListSegment)("PATCH", $"lists/{listId}/segments/{segmentId}", segment, ex)
        End Function

        Public Function Delete(ByVal listId As String, ByVal segmentId As Object, ByRef ex As Exception) As Boolean
            Return Ask(Of Boolean)("DELETE", $"lists/{listId}/segments/{segmentId}", Nothing, ex)
        End Function

        Public Function GetAllMembers(ByVal listId As String, ByVal segmentId As Object, ByRef ex As Exception, ByVal request As QueryableBaseRequest, Optional ByRef total As Integer = 0) As IEnumerable(Of Member)
            Return Paged(Of Member)($"lists/{listId}/segments/{segmentId}/members", "members", ex, request, total)
        End Function

        Public Function AddMember(ByVal listId As String, ByVal segmentId As Object, ByVal member As Member, ByRef ex As Exception) As Member
            Return Ask(Of Member)("POST", $"lists/{listId}/segments/{segmentId}/members", New With {Key .email_address = member.EmailAddress}, ex)
        End Function

        Public Function BatchMember(ByVal listId As String, ByVal segmentId As Object, ByVal members As BatchSegmentMembers, ByRef ex As Exception) As BatchSegmentMembersResponse
            Return Ask(Of BatchSegmentMembersResponse)("POST", $"lists/{listId}/segments/{segmentId}", members, ex)
        End Function

        Public Function DeleteMember(ByVal listId As String, ByVal segmentId As Object, ByVal email As String, ByRef ex As Exception) As Boolean
            Return Ask(Of Boolean)("DELETE", $"lists/{listId}/segments/{segmentId}/members/{New MemberLogic(Options).Hash(email)}", Nothing, ex)
        End Function
    End Class

    Public Class InterestCategoryLogic
        Inherits BaseLogic
        Public Sub New(ByVal options As MailChimpOptions)
            MyBase.New(options)
        End Sub

        Public Function [Get](ByVal listId As String, ByVal categoryId As String, ByRef ex As Exception) As InterestCategory
            Return SendGetRequest(Of InterestCategory)($"lists/{listId}/interest-categories/{categoryId}", ex)
        End Function

        Public Function GetAll(ByVal listId As String, ByRef ex As Exception, ByVal request As QueryableBaseRequest) As IEnumerable(Of InterestCategory)
            Return Paged(Of InterestCategory)($"lists/{listId}/interest-categories", "categories", ex, If(request, New QueryableBaseRequest With {.Limit = 1000}))
        End Function
    End Class

    Public Class InterestLogic
        Inherits BaseLogic
        Public Sub New(ByVal options As MailChimpOptions)
            MyBase.New(options)
        End Sub

        Public Function [Get](ByVal listId As String, ByVal categoryId As String, ByVal interestId As String, ByRef ex As Exception) As Interest
            Return SendGetRequest(Of Interest)($"lists/{listId}/interest-categories/{categoryId}/interests/{interestId}", ex)
        End Function

        Public Function GetAll(ByVal listId As String, ByVal categoryId As String, ByRef ex As Exception, ByVal request As QueryableBaseRequest) As IEnumerable(Of Interest)
            Return Paged(Of Interest)($"lists/{listId}/interest-categories/{categoryId}/interests", "interests", ex, If(request, New QueryableBaseRequest With {.Limit = 1000}))
        End Function
    End Class

    Public Class ActivityLogic
        Inherits BaseLogic
        Public Sub New(ByVal options As MailChimpOptions)
            MyBase.New(options)
        End Sub

        ''' <summary>The list's activity by day.</summary>
        Public Function GetAllAsync(ByVal listId As String, ByVal request As QueryableBaseRequest) As Task(Of IEnumerable(Of ListActivity))
            ' The request is ignored: the path gets no query string, so no count, offset or fields
            ' reach the service, unlike MailChimp.Net, which sends them; the total that Page reads
            ' is thrown away.
            Return Task.Run(Function() CType(Page(Of ListActivity)($"lists/{listId}/activity", "activity", 0), IEnumerable(Of ListActivity)))
        End Function
    End Class

    Public Class CampaignLogic
        Inherits BaseLogic
        Public Sub New(ByVal options As MailChimpOptions)
            MyBase.New(options)
        End Sub

        Public Function GetAll(ByRef ex As Exception, ByVal request As CampaignRequest, ByRef total As Integer) As IEnumerable(Of Campaign)
            Return Paged(Of Campaign)("campaigns", "campaigns", ex, request, total)
        End Function

        Public Function [Get](ByVal id As String, ByRef ex As Exception) As Campaign
            Return SendGetRequest(Of Campaign)($"campaigns/{id}", ex)
        End Function

        Public Function GetAsync(ByVal id As String) As Task(Of Campaign)
            Return Task.Run(Function() [Call](Of Campaign)("GET", $"campaigns/{id}"))
        End Function

        ''' <summary>Changes the campaign's settings and recipients; the hack mends the body's text first.</summary>
        Public Function Update(ByVal id As String, ByVal campaign As Campaign, ByRef ex As Exception, ByVal hack As JsonStringHack) As Campaign
            Return Ask(Of Campaign)("PATCH", $"campaigns/{id}", campaign, ex, hack)
        End Function

        Public Function UpdateAsync(ByVal id As String, ByVal campaign As Campaign, ByVal hack As JsonStringHack) As Task(Of Campaign)
            Return Task.Run(Function() [Call](Of Campaign)("PATCH", $"campaigns/{id}", campaign, hack))
        End Function

        ''' <summary>Updates a campaign that has an id, else adds it.</summary>
        Public Function AddOrUpdateAsync(ByVal campaign As Campaign) As Task(Of Campaign)
            Return If(campaign.Id Is Nothing, Task.Run(Function() [Call](Of Campaign)("POST", "campaigns", campaign)), UpdateAsync(campaign.Id, campaign, Nothing))
        End Function

        Public Function Delete(ByVal id As String, ByRef ex As Exception) As Boolean
            Return Ask(Of Boolean)("DELETE", $"campaigns/{id}", Nothing, ex)
        End Function

        Public Function ReplicateCampaignAsync(ByVal id As String) As Task(Of ReplicateResponse)
            Return Task.Run(Function() [Call](Of ReplicateResponse)("POST", $"campaigns/{id}/actions/replicate"))
        End Function

        Public Function Schedule(ByVal id As String, ByRef ex As Exception, ByVal request As CampaignScheduleRequest) As Boolean
            Return Ask(Of Boolean)("POST", $"campaigns/{id}/actions/schedule", request, ex)
        End Function

        Public Function Unschedule(ByVal id As String, ByRef ex As Exception) As Boolean
            Return Ask(Of Boolean)("POST", $"campaigns/{id}/actions/unschedule", Nothing, ex)
        End Function

        Public Function Send(ByVal id As String, ByRef ex As Exception) As Boolean
            Return Ask(Of Boolean)("POST", $"campaigns/{id}/actions/send", Nothing, ex)
        End Function

        Public Function TestAsync(ByVal id As String, ByVal request As CampaignTestRequest) As Task
            Return Task.Run(Function() [Call](Of Boolean)("POST", $"campaigns/{id}/actions/test", request))
        End Function

        Public Function SendChecklist(ByVal id As String, ByRef ex As Exception) As SendChecklistResponse
            Return SendGetRequest(Of SendChecklistResponse)($"campaigns/{id}/send-checklist", ex)
        End Function

        Public Function SendChecklistAsync(ByVal id As String) As Task(Of SendChecklistResponse)
            Return Task.Run(Function() [Call](Of SendChecklistResponse)("GET", $"campaigns/{id}/send-checklist"))
        End Function
    End Class

    Public Class ReportLogic
        Inherits BaseLogic
        Public Sub New(ByVal options As MailChimpOptions)
            MyBase.New(options)
        End Sub

        Public Function GetReport(ByVal campaignId As String, ByRef ex As Exception) As Report
            Return SendGetRequest(Of Report)($"reports/{campaignId}", ex)
        End Function

        Public Function GetSentToRecipients(ByVal campaignId As String, ByVal request As QueryableBaseRequest, ByRef ex As Exception) As List(Of SentTo)
            Return Paged(Of SentTo)($"reports/{campaignId}/sent-to", "sent_to", ex, request)
        End Function

        Public Function GetEmailActivities(ByVal campaignId As String, ByVal request As ReportRequest, ByRef total As Integer, ByRef ex As Exception) As IEnumerable(Of EmailActivity)
            Return Paged(Of EmailActivity)($"reports/{campaignId}/email-activity", "emails", ex, request, total)
        End Function
    End Class

    Public Class BatchLogic
        Inherits BaseLogic
        Public Sub New(ByVal options As MailChimpOptions)
            MyBase.New(options)
        End Sub

        Public Function AddAsync(ByVal request As BatchRequest) As Task(Of Batch)
            Return Task.Run(Function() [Call](Of Batch)("POST", "batches", request))
        End Function

        Public Function GetBatchStatusAsync(ByVal id As String) As Task(Of Batch)
            Return Task.Run(Function() [Call](Of Batch)("GET", $"batches/{id}"))
        End Function
    End Class
End Namespace
