' Stand-in for the MailChimp.NET client's manager of MailChimp's API 2.0 (not served), compiled into 121:
' each method posts its parameters as JSON to <HKCU\Software\Fenmelix\MailChimpServerURL>/<data center of
' the key>/2.0/<section>/<method>.json and reads the answer into 121's model classes; an error answer
' ({"status": "error", "code", "name", "error"}) throws Errors.MailChimpAPIException with it, a failed
' connection one with the code "ex".
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace MailChimp
    ''' <summary>
    ''' Stands in for the API 2.0 manager. Each public method builds a JSON object from its
    ''' arguments and passes it through Call to Post. Post adds the key and takes the data center
    ''' from the text after the key's last dash, or us1 if there is none. It then sends the request
    ''' and returns the reply, which Call deserializes. Post sends to a server URL read from a
    ''' current-user registry value when one is set, with the data center appended, and otherwise to
    ''' the public api.mailchimp.com host for that data center; the library itself has no such
    ''' registry lookup.
    ''' </summary>
    Public Class MailChimpManager
        ''' <summary>The service's format of dates and times (UTC).</summary>
        Public Const DATE_FORMAT As String = "yyyy-MM-dd HH:mm:ss"

        Private ReadOnly ApiKey As String

        ''' <summary>The key ("&lt;key&gt;-&lt;data center&gt;") and the object calling (not used).</summary>
        Public Sub New(ByVal apiKey As String, ByVal caller As Object)
            Me.ApiKey = If(apiKey, "")
        End Sub

        ''' <summary>Posts the parameters (the key added) and returns the answer's text.</summary>
        Private Function Post(ByVal method As String, ByVal parameters As JObject) As String
            parameters("apikey") = ApiKey
            Dim dc = If(ApiKey.Contains("-"), ApiKey.Substring(ApiKey.LastIndexOf("-"c) + 1), "us1")
            Dim server = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Fenmelix", "MailChimpServerURL", ""))
            If String.IsNullOrEmpty(server) Then server = "https://" & dc & ".api.mailchimp.com" Else server &= "/" & dc
            Using client As New Net.WebClient()
                client.Encoding = Text.Encoding.UTF8
                client.Headers(Net.HttpRequestHeader.ContentType) = "application/json"
                Try
                    Return client.UploadString(String.Format("{0}/2.0/{1}.json", server, method), parameters.ToString(Formatting.None))
                Catch ex As Net.WebException When ex.Response IsNot Nothing
                    Dim answer As String
                    Using reader As New IO.StreamReader(ex.Response.GetResponseStream())
                        answer = reader.ReadToEnd()
                    End Using
                    Dim apiError As Errors.ApiError
                    Try
                        apiError = JsonConvert.DeserializeObject(Of Errors.ApiError)(answer)
                    Catch
                        apiError = Nothing
                    End Try
                    If apiError Is Nothing OrElse apiError.Code Is Nothing Then apiError = New Errors.ApiError With {.Status = "error", .Code = "-99", .Error = ex.Message}
                    Throw New Errors.MailChimpAPIException(apiError.Error, ex, apiError)
                Catch ex As Net.WebException
                    Throw New Errors.MailChimpAPIException(ex.Message, ex, New Errors.ApiError With {.Status = "error", .Code = "ex", .Error = ex.Message})
                End Try
            End Using
        End Function

        Private Function [Call](Of T)(ByVal method As String, ByVal parameters As JObject) As T
            Return JsonConvert.DeserializeObject(Of T)(Post(method, parameters))
        End Function

        Private Shared Function Emails(ByVal list As IEnumerable(Of Helper.EmailParameter)) As JArray
            Return New JArray(list.Select(Function(e) JObject.FromObject(e)))
        End Function

        Private Shared Function Merges(ByVal mergeVars As Lists.SubscribeMergeVars) As JObject
            Return If(mergeVars Is Nothing, New JObject(), JObject.Parse(mergeVars.ToString()))
        End Function

        Public Function GetLists(ByVal filters As Object, ByVal start As Integer, ByVal limit As Integer, ByVal sortField As String, ByVal sortDir As String) As Lists.ListResult
            ' The filters argument is ignored in this stub, unlike the library, which sends it as
            ' the filters parameter.
            Return [Call](Of Lists.ListResult)("lists/list", New JObject From {{"start", start}, {"limit", limit}, {"sort_field", sortField}, {"sort_dir", sortDir}})
        End Function

        Public Function Subscribe(ByVal listId As String, ByVal email As Helper.EmailParameter, ByVal mergeVars As Lists.SubscribeMergeVars, ByVal emailType As String, ByVal doubleOptIn As Boolean, ByVal updateExisting As Boolean, ByVal replaceInterests As Boolean, ByVal sendWelcome As Boolean) As Helper.EmailParameter
            Return [Call](Of Helper.EmailParameter)("lists/subscribe", New JObject From {{"id", listId}, {"email", JObject.FromObject(email)}, {"merge_vars", Merges(mergeVars)}, {"email_type", emailType},
                {"double_optin", doubleOptIn}, {"update_existing", updateExisting}, {"replace_interests", replaceInterests}, {"send_welcome", sendWelcome}})
        End Function

        ''' <summary>Subscribes the batch; the answer's text is handed back in response.</summary>
        Public Function BatchSubscribe(ByVal listId As String, ByVal batch As List(Of Lists.BatchEmailParameter), ByVal doubleOptIn As Boolean, ByVal updateExisting As Boolean, ByVal replaceInterests As Boolean, ByRef response As String) As Lists.BatchSubscribeResult
            ' Every row's email_type is fixed to html in this stub, unlike the library, which
            ' sends each batch entry's own email type.
            Dim rows As New JArray(batch.Select(Function(b) New JObject From {{"email", JObject.FromObject(b.Email)}, {"email_type", "html"}, {"merge_vars", Merges(b.MergeVars)}}))
            response = Post("lists/batch-subscribe", New JObject From {{"id", listId}, {"batch", rows}, {"double_optin", doubleOptIn}, {"update_existing", updateExisting}, {"replace_interests", replaceInterests}})
            Return JsonConvert.DeserializeObject(Of Lists.BatchSubscribeResult)(response)
        End Function

        Public Function BatchUnsubscribe(ByVal listId As String, ByVal batch As List(Of Helper.EmailParameter), ByVal deleteMember As Boolean, ByVal sendGoodbye As Boolean, ByVal sendNotify As Boolean) As Lists.BatchUnsubscribeResult
            Return [Call](Of Lists.BatchUnsubscribeResult)("lists/batch-unsubscribe", New JObject From {{"id", listId}, {"batch", Emails(batch)}, {"delete_member", deleteMember}, {"send_goodbye", sendGoodbye}, {"send_notify", sendNotify}})
        End Function

        Public Function GetMemberInfo(ByVal listId As String, ByVal emails As List(Of Helper.EmailParameter)) As Lists.MemberInfoResult
            Return [Call](Of Lists.MemberInfoResult)("lists/member-info", New JObject From {{"id", listId}, {"emails", MailChimpManager.Emails(emails)}})
        End Function

        Public Function GetMemberActivity(ByVal listId As String, ByVal emails As List(Of Helper.EmailParameter)) As Lists.MemberActivityResult
            Return [Call](Of Lists.MemberActivityResult)("lists/member-activity", New JObject From {{"id", listId}, {"emails", MailChimpManager.Emails(emails)}})
        End Function

        Public Function GetListAbuseReports(ByVal listId As String, ByVal start As Integer, ByVal limit As Integer, ByVal since As String) As Lists.AbuseResult
            Return [Call](Of Lists.AbuseResult)("lists/abuse-reports", New JObject From {{"id", listId}, {"start", start}, {"limit", limit}, {"since", since}})
        End Function

        Public Function GetListActivity(ByVal listId As String) As List(Of Lists.ListActivity)
            Return [Call](Of List(Of Lists.ListActivity))("lists/activity", New JObject From {{"id", listId}})
        End Function

        ''' <summary>The merge fields of the list.</summary>
        Public Function GetFieldsForList(ByVal listId As String) As Lists.FieldResult
            Return [Call](Of Lists.TagQueryResult)("lists/merge-vars", New JObject From {{"id", New JArray(listId)}}).Data.FirstOrDefault()
        End Function

        Public Function GetListInterestGroupings(ByVal listId As String) As List(Of Lists.InterestGrouping)
            Return [Call](Of List(Of Lists.InterestGrouping))("lists/interest-groupings", New JObject From {{"id", listId}})
        End Function

        Public Function ListSegmentTest(ByVal listId As String, ByVal options As Campaigns.CampaignSegmentOptions) As CampaignSegmentTestResult
            Return [Call](Of CampaignSegmentTestResult)("lists/segment-test", New JObject From {{"list_id", listId}, {"options", JObject.FromObject(options)}})
        End Function

        Public Function GetSegmentsForList(ByVal listId As String, ByVal type As String) As Lists.SegmentResult
            Return [Call](Of Lists.SegmentResult)("lists/segments", New JObject From {{"id", listId}, {"type", type}})
        End Function

        Public Function GetStaticSegmentsForList(ByVal listId As String) As List(Of Lists.StaticSegmentResult)
            Return [Call](Of List(Of Lists.StaticSegmentResult))("lists/static-segments", New JObject From {{"id", listId}})
        End Function

        Public Function AddStaticSegment(ByVal listId As String, ByVal name As String) As Lists.StaticSegmentAddResult
            Return [Call](Of Lists.StaticSegmentAddResult)("lists/static-segment-add", New JObject From {{"id", listId}, {"name", name}})
        End Function

        Public Function RenameStaticSegment(ByVal listId As String, ByVal segmentId As Integer, ByVal name As String) As Lists.CompleteResult
            Return [Call](Of Lists.CompleteResult)("lists/segment-update", New JObject From {{"list_id", listId}, {"seg_id", segmentId}, {"opts", New JObject From {{"name", name}}}})
        End Function

        Public Function DeleteStaticSegment(ByVal listId As String, ByVal segmentId As Integer) As Lists.StaticSegmentActionResult
            Return [Call](Of Lists.StaticSegmentActionResult)("lists/static-segment-del", New JObject From {{"id", listId}, {"seg_id", segmentId}})
        End Function

        Public Function ResetStaticSegment(ByVal listId As String, ByVal segmentId As Integer) As Lists.StaticSegmentActionResult
            Return [Call](Of Lists.StaticSegmentActionResult)("lists/static-segment-reset", New JObject From {{"id", listId}, {"seg_id", segmentId}})
        End Function

        Public Function AddStaticSegmentMembers(ByVal listId As String, ByVal segmentId As Integer, ByVal emails As List(Of Helper.EmailParameter)) As Lists.StaticSegmentMembersAddResult
            Return [Call](Of Lists.StaticSegmentMembersAddResult)("lists/static-segment-members-add", New JObject From {{"id", listId}, {"seg_id", segmentId}, {"batch", MailChimpManager.Emails(emails)}})
        End Function

        Public Function DeleteStaticSegmentMembers(ByVal listId As String, ByVal segmentId As Integer, ByVal emails As List(Of Helper.EmailParameter)) As Lists.StaticSegmentMembersDeleteResult
            Return [Call](Of Lists.StaticSegmentMembersDeleteResult)("lists/static-segment-members-del", New JObject From {{"id", listId}, {"seg_id", segmentId}, {"batch", MailChimpManager.Emails(emails)}})
        End Function

        Public Function GetCampaigns(ByVal filter As Campaigns.CampaignFilter, ByVal start As Integer, ByVal limit As Integer, ByVal sortField As String, ByVal sortDir As String) As Campaigns.CampaignListResult
            Return [Call](Of Campaigns.CampaignListResult)("campaigns/list", New JObject From {{"filters", If(filter Is Nothing, New JObject(), JObject.FromObject(filter))}, {"start", start}, {"limit", limit}, {"sort_field", sortField}, {"sort_dir", sortDir}})
        End Function

        ''' <summary>Changes one part of the campaign (options, segment_opts...) to the value.</summary>
        Public Function UpdateCampaign(ByVal campaignId As String, ByVal name As String, ByVal value As Object) As Campaigns.CampaignUpdateResult
            Return [Call](Of Campaigns.CampaignUpdateResult)("campaigns/update", New JObject From {{"cid", campaignId}, {"name", name}, {"value", JToken.FromObject(value)}})
        End Function

        Public Function ReplicateCampaign(ByVal campaignId As String) As Campaigns.Campaign
            Return [Call](Of Campaigns.Campaign)("campaigns/replicate", New JObject From {{"cid", campaignId}})
        End Function

        Public Function DeleteCampaign(ByVal campaignId As String) As Campaigns.CampaignActionResult
            Return [Call](Of Campaigns.CampaignActionResult)("campaigns/delete", New JObject From {{"cid", campaignId}})
        End Function

        Public Function SendCampaign(ByVal campaignId As String) As Campaigns.CampaignActionResult
            Return [Call](Of Campaigns.CampaignActionResult)("campaigns/send", New JObject From {{"cid", campaignId}})
        End Function

        Public Function ScheduleCampaign(ByVal campaignId As String, ByVal scheduleTime As Date, ByVal scheduleTimeB As Date?) As Campaigns.CampaignActionResult
            ' The scheduleTimeB argument is ignored in this stub, unlike the library, which sends
            ' it as schedule_time_b for split campaigns.
            Return [Call](Of Campaigns.CampaignActionResult)("campaigns/schedule", New JObject From {{"cid", campaignId}, {"schedule_time", scheduleTime.ToUniversalTime().ToString(DATE_FORMAT)}})
        End Function

        Public Function UnscheduleCampaign(ByVal campaignId As String) As Campaigns.CampaignActionResult
            Return [Call](Of Campaigns.CampaignActionResult)("campaigns/unschedule", New JObject From {{"cid", campaignId}})
        End Function

        Public Function PauseCampaign(ByVal campaignId As String) As Campaigns.CampaignActionResult
            Return [Call](Of Campaigns.CampaignActionResult)("campaigns/pause", New JObject From {{"cid", campaignId}})
        End Function

        Public Function SendCampaignTest(ByVal campaignId As String, ByVal emails As List(Of String), ByVal sendType As String) As Campaigns.CampaignActionResult
            Return [Call](Of Campaigns.CampaignActionResult)("campaigns/send-test", New JObject From {{"cid", campaignId}, {"test_emails", New JArray(emails)}, {"send_type", sendType}})
        End Function

        Public Function IsCampaignReady(ByVal campaignId As String) As Campaigns.CampaignReadyResult
            Return [Call](Of Campaigns.CampaignReadyResult)("campaigns/ready", New JObject From {{"cid", campaignId}})
        End Function

        Public Function CampaignSegmentTest(ByVal listId As String, ByVal options As Campaigns.CampaignSegmentOptions) As CampaignSegmentTestResult
            Return [Call](Of CampaignSegmentTestResult)("campaigns/segment-test", New JObject From {{"list_id", listId}, {"options", JObject.FromObject(options)}})
        End Function

        Public Function GetCampaignContent(ByVal campaignId As String, ByVal view As String, ByVal options As Object) As Campaigns.CampaignContent
            Return [Call](Of Campaigns.CampaignContent)("campaigns/content", New JObject From {{"cid", campaignId}, {"options", New JObject From {{"view", view}}}})
        End Function

        Public Function GetReportSentTo(ByVal campaignId As String, ByVal limits As Reports.SentToLimits) As Reports.SentToMembers
            Return [Call](Of Reports.SentToMembers)("reports/sent-to", New JObject From {{"cid", campaignId}, {"opts", If(limits Is Nothing, New JObject(), JObject.FromObject(limits))}})
        End Function

        Public Function GetReportOpened(ByVal campaignId As String, ByVal limits As Reports.OpenLimits) As Reports.OpenedMembers
            Return [Call](Of Reports.OpenedMembers)("reports/opened", New JObject From {{"cid", campaignId}, {"opts", If(limits Is Nothing, New JObject(), JObject.FromObject(limits))}})
        End Function
    End Class

    ''' <summary>How many members of the list the segment's conditions select.</summary>
    <Runtime.Serialization.DataContract>
    Public Class CampaignSegmentTestResult
        <Runtime.Serialization.DataMember(Name:="total")> Public Property Total As Integer
    End Class
End Namespace
