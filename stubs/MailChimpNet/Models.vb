' Stand-in for the MailChimp.Net v3 client's models (compiled into 033 by MailChimpNet.props, beside the
' ones 033 vendors): the Marketing API v3 objects the add-on reads and writes, under their JSON names.
Imports System.ComponentModel
Imports Newtonsoft.Json
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core

Namespace Mailchimp.Net.Models
    ''' <summary>
    ''' MailChimp.Net's List also maps contact details, campaign defaults and more; here only the
    ''' id, name, creation date and member count are kept, and the rest of an answer is dropped on
    ''' reading.
    ''' </summary>
    Public Class List
        <JsonProperty("id")> Public Property Id As String
        <JsonProperty("name")> Public Property Name As String
        <JsonProperty("date_created")> Public Property DateCreated As Date?
        <JsonProperty("stats")> Public Property Stats As New Stats
    End Class

    Public Class Stats
        <JsonProperty("member_count")> Public Property MemberCount As Integer
    End Class

    Public Class ListResponse
        <JsonProperty("lists")> Public Property Lists As List(Of List)
        <JsonProperty("total_items")> Public Property TotalItems As Integer
    End Class

    Public Enum StatusEnum
        <Description("subscribed")> Subscribed
        <Description("unsubscribed")> Unsubscribed
        <Description("cleaned")> Cleaned
        <Description("pending")> Pending
        <Description("archived")> Archived
    End Enum

    ''' <summary>
    ''' Only these fields are mapped, so the answer's other member fields (tags, stats, timestamps,
    ''' location and so on) are dropped on reading, unlike MailChimp.Net's Member, which keeps them.
    ''' </summary>
    Public Class Member
        <JsonProperty("id")> Public Property Id As String
        <JsonProperty("email_address")> Public Property EmailAddress As String
        <JsonProperty("status"), JsonConverter(GetType(DescriptionEnumConverter))> Public Property Status As StatusEnum?
        ''' <summary>The status an address that isn't a member yet gets when it is put.</summary>
        <JsonProperty("status_if_new"), JsonConverter(GetType(DescriptionEnumConverter))> Public Property StatusIfNew As StatusEnum? = StatusEnum.Subscribed
        <JsonProperty("merge_fields")> Public Property MergeFields As New Dictionary(Of String, Object)
        <JsonProperty("interests")> Public Property Interests As New Dictionary(Of String, Boolean)
        <JsonProperty("list_id")> Public Property ListId As String
    End Class

    ''' <summary>
    ''' MailChimp.Net's MergeField also maps the default value, display order, options and help
    ''' text; here they are dropped on reading.
    ''' </summary>
    Public Class MergeField
        <JsonProperty("tag")> Public Property Tag As String
        <JsonProperty("name")> Public Property Name As String
        <JsonProperty("type")> Public Property Type As String
        <JsonProperty("required")> Public Property Required As Boolean
    End Class

    ''' <summary>A segment of a list: a tag (static) or a saved segment (conditions).</summary>
    Public Class ListSegment
        <JsonProperty("id")> Public Property Id As Integer
        <JsonProperty("name")> Public Property Name As String
        <JsonProperty("member_count")> Public Property MemberCount As Integer
        <JsonProperty("type")> Public Property Type As String
        <JsonProperty("created_at")> Public Property CreatedAt As Date?
        <JsonProperty("updated_at")> Public Property UpdatedAt As Date?
        <JsonProperty("options")> Public Property Options As SegmentOptions
        <JsonProperty("list_id")> Public Property ListId As String

        ''' <summary>The body that puts a member in this tag (active) or takes it out.</summary>
        Public Function ToAddRemoveRequest(ByVal active As Boolean) As TagAddRemoveRequestList
            Return New TagAddRemoveRequestList With {.Requests = New List(Of TagAddRemoveRequest) From {New TagAddRemoveRequest With {.Name = Name, .Status = If(active, "active", "inactive")}}}
        End Function
    End Class

    Public Enum MatchEnum
        <Description("any")> Any
        <Description("all")> All
    End Enum

    Public Enum ConditionTypeEnum
        StaticSegment
        Interests
        Radio
        TextMerge
        EmailAddress
    End Enum

    Public Enum OperatorEnum
        <Description("is")> [Is]
        <Description("not")> [Not]
        <Description("contains")> Contains
        <Description("static_is")> StaticIs
        <Description("static_not")> StaticNot
        <Description("interestcontains")> InterestContains
        <Description("interestnotcontains")> InterestNotContains
    End Enum

    Public Class SegmentOptions
        <JsonProperty("saved_segment_id")> Public Property SegmentId As Integer?
        <JsonProperty("match")> Public Property Match As MatchEnum?
        <JsonProperty("conditions")> Public Property Conditions As List(Of Condition)
        <JsonIgnore> Public Property Name As String
    End Class

    Public Class Condition
        <JsonProperty("condition_type")> Public Property Type As String
        <JsonProperty("field")> Public Property Field As String
        <JsonProperty("op")> Public Property [Operator] As OperatorEnum
        <JsonProperty("value")> Public Property Value As Object
        <JsonProperty("extra")> Public Property Extra As Object

        Public Function IsEqualTo(ByVal other As Condition) As Boolean
            Return other IsNot Nothing AndAlso Field = other.Field AndAlso [Operator] = other.Operator AndAlso
                JsonConvert.SerializeObject(Value) = JsonConvert.SerializeObject(other.Value) AndAlso JsonConvert.SerializeObject(Extra) = JsonConvert.SerializeObject(other.Extra)
        End Function
    End Class

    Public Class BatchSegmentMembers
        <JsonProperty("members_to_add")> Public Property MembersToAdd As String()
        <JsonProperty("members_to_remove")> Public Property MembersToRemove As String()
    End Class

    Public Class BatchSegmentMembersResponse
        <JsonProperty("members_added")> Public Property MembersAdded As List(Of Member)
        <JsonProperty("members_removed")> Public Property MembersRemoved As List(Of Member)
        <JsonProperty("total_added")> Public Property TotalAdded As Integer
        <JsonProperty("total_removed")> Public Property TotalRemoved As Integer
        <JsonProperty("error_count")> Public Property ErrorCount As Integer
    End Class

    Public Class InterestCategory
        <JsonProperty("id")> Public Property Id As String
        <JsonProperty("list_id")> Public Property ListId As String
        <JsonProperty("title")> Public Property Title As String
        <JsonProperty("type")> Public Property Type As String

        ''' <summary>The field a segment condition names the category's interests by.</summary>
        <JsonIgnore> Public ReadOnly Property ConditionField As String
            Get
                Return "interests-" & Id
            End Get
        End Property
    End Class

    Public Class Interest
        <JsonProperty("id")> Public Property Id As String
        <JsonProperty("category_id")> Public Property CategoryId As String
        <JsonProperty("name")> Public Property Name As String
        <JsonProperty("subscriber_count")> Public Property SubscriberCount As Integer
    End Class

    Public Class ListActivity
        <JsonProperty("day")> Public Property Day As String
        <JsonProperty("emails_sent")> Public Property EmailsSent As Integer
        <JsonProperty("unique_opens")> Public Property UniqueOpens As Integer
        <JsonProperty("recipient_clicks")> Public Property RecipientClicks As Integer
        <JsonProperty("hard_bounce")> Public Property HardBounce As Integer
        <JsonProperty("soft_bounce")> Public Property SoftBounce As Integer
        <JsonProperty("subs")> Public Property Subs As Integer
        <JsonProperty("unsubs")> Public Property Unsubs As Integer
    End Class

    ''' <summary>
    ''' Only these campaign fields are mapped, unlike MailChimp.Net's Campaign, which also maps
    ''' tracking, content type, report summary and more; the rest of an answer is dropped on
    ''' reading.
    ''' </summary>
    Public Class Campaign
        <JsonProperty("id")> Public Property Id As String
        <JsonProperty("type")> Public Property Type As CampaignTypeEnum?
        <JsonProperty("status")> Public Property Status As CampaignStatusEnum?
        <JsonProperty("create_time")> Public Property CreateTime As Date?
        <JsonProperty("send_time")> Public Property UTCSendTime As Date?
        <JsonProperty("emails_sent")> Public Property EmailsSent As Integer?
        <JsonProperty("recipients")> Public Property Recipients As New Recipient
        <JsonProperty("settings")> Public Property Settings As New Setting
    End Class

    Public Class Recipient
        <JsonProperty("list_id")> Public Property ListId As String
        <JsonProperty("segment_opts")> Public Property SegmentOptions As SegmentOptions
        <JsonProperty("recipient_count")> Public Property RecipientCount As Integer?
    End Class

    Public Class Setting
        <JsonProperty("subject_line")> Public Property SubjectLine As String
        <JsonProperty("title")> Public Property Title As String
        <JsonProperty("from_name")> Public Property FromName As String
        <JsonProperty("reply_to")> Public Property ReplyTo As String
    End Class

    Public Class ReplicateResponse
        <JsonProperty("id")> Public Property Id As String
    End Class

    Public Enum ResultEnum
        <Description("success")> Success
        <Description("warning")> Warning
        <Description("error")> [Error]
    End Enum

    Public Class SendChecklistResponse
        <JsonProperty("is_ready")> Public Property IsReady As Boolean
        <JsonProperty("items")> Public Property CheckListItems As List(Of CheckListItem)
    End Class

    Public Class CheckListItem
        <JsonProperty("type")> Public Property Type As ResultEnum
        <JsonProperty("id")> Public Property Id As Integer
        <JsonProperty("heading")> Public Property Heading As String
        <JsonProperty("details")> Public Property Details As String
    End Class

    Public Class Report
        <JsonProperty("id")> Public Property Id As String
        <JsonProperty("emails_sent")> Public Property EmailsSent As Integer
    End Class

    Public Enum SentToStatusEnum
        <Description("sent")> Sent = 1
        <Description("hard")> Hard = 2
        <Description("soft")> Soft = 3
    End Enum

    ''' <summary>A recipient of a campaign: delivered (sent) or bounced (hard, soft), and its opens.</summary>
    Public Class SentTo
        <JsonProperty("email_address")> Public Property EmailAddress As String
        <JsonProperty("status")> Public Property Status As SentToStatusEnum
        <JsonProperty("open_count")> Public Property OpenCount As Integer
        <JsonProperty("absplit_group")> Public Property AbsplitGroup As String
    End Class

    ''' <summary>A recipient's activity on a campaign (open, click, bounce).</summary>
    Public Class EmailActivity
        <JsonProperty("campaign_id")> Public Property CampaignId As String
        <JsonProperty("email_address")> Public Property EmailAddress As String
        <JsonProperty("activity")> Public Property Activity As List(Of MemberActivity)
    End Class
End Namespace
