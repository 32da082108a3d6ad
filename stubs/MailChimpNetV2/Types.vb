' Stand-in for the MailChimp.NET client's model classes of MailChimp's API 2.0 that 121's own files don't
' hold (compiled into 121, under its namespaces): only the members 121 and 035 read, with the JSON names
' of the service's answers.
Imports System.Runtime.Serialization

Namespace Helper
    ''' <summary>A member's address (or its ids).</summary>
    <DataContract>
    Public Class EmailParameter
        ''' <summary>
        ''' This stub's class has no data contract, unlike the library's BatchEmailParameter, whose
        ''' members carry the JSON names email and merge_vars.
        ''' </summary>
        <DataMember(Name:="email")> Public Property Email As String
        <DataMember(Name:="euid", EmitDefaultValue:=False)> Public Property EUId As String
        <DataMember(Name:="leid", EmitDefaultValue:=False)> Public Property LEId As String
    End Class
End Namespace

Namespace Lists
    ''' <summary>The address an error of a batch is about.</summary>
    <DataContract>
    Public Class Email
        Inherits Helper.EmailParameter
    End Class

    <DataContract>
    Public Class ListInfo
        <DataMember(Name:="id")> Public Property Id As String
        <DataMember(Name:="name")> Public Property Name As String
    End Class

    <DataContract>
    Public Class MemberInfo
        <DataMember(Name:="email")> Public Property Email As String
        <DataMember(Name:="status")> Public Property Status As String
        <DataMember(Name:="timestamp")> Public Property Timestamp As String
        ''' <summary>The merge fields' values by tag, EMAIL too.</summary>
        <DataMember(Name:="merges")> Public Property MemberMergeInfo As Dictionary(Of String, String)
    End Class

    Public Class BatchEmailParameter
        Public Property Email As Helper.EmailParameter
        Public Property MergeVars As SubscribeMergeVars
    End Class

    <DataContract>
    Public Class BatchSubscribeResult
        <DataMember(Name:="add_count")> Public Property AddCount As Integer
        <DataMember(Name:="adds")> Public Property Adds As List(Of Helper.EmailParameter)
        <DataMember(Name:="update_count")> Public Property UpdateCount As Integer
        <DataMember(Name:="error_count")> Public Property ErrorCount As Integer
        <DataMember(Name:="errors")> Public Property Errors As List(Of ListError)
    End Class

    <DataContract>
    Public Class BatchUnsubscribeResult
        <DataMember(Name:="success_count")> Public Property SuccessCount As Integer
        <DataMember(Name:="error_count")> Public Property ErrorCount As Integer
        <DataMember(Name:="errors")> Public Property Errors As List(Of ListError)
    End Class

    <DataContract>
    Public Class CompleteResult
        <DataMember(Name:="complete")> Public Property Complete As Boolean
    End Class

    <DataContract>
    Public Class AbuseResult
        <DataMember(Name:="total")> Public Property Total As Integer
        <DataMember(Name:="data")> Public Property Data As List(Of AbuseReport)
    End Class

    <DataContract>
    Public Class AbuseReport
        <DataMember(Name:="date")> Public Property [Date] As String
        <DataMember(Name:="email")> Public Property Email As String
        <DataMember(Name:="campaign_id")> Public Property CampaignId As String
    End Class

    <DataContract>
    Public Class ListActivity
        <DataMember(Name:="day")> Public Property Day As String
        <DataMember(Name:="emails_sent")> Public Property EmailsSent As Integer
    End Class
End Namespace

Namespace Campaigns
    <DataContract>
    Public Class Campaign
        <DataMember(Name:="id")> Public Property Id As String
        <DataMember(Name:="list_id")> Public Property ListId As String
        <DataMember(Name:="title")> Public Property Title As String
        <DataMember(Name:="status")> Public Property Status As String
        <DataMember(Name:="send_time")> Public Property SendTime As String
        <DataMember(Name:="segment_opts")> Public Property SegmentOpts As CampaignSegmentOptions
    End Class

    <DataContract>
    Public Class CampaignFilter
        <DataMember(Name:="list_id", EmitDefaultValue:=False)> Public Property ListId As String
        <DataMember(Name:="status", EmitDefaultValue:=False)> Public Property Status As String
        <DataMember(Name:="sendtime_start", EmitDefaultValue:=False)> Public Property SendtimeStart As String
    End Class

    <DataContract>
    Public Class CampaignListResult
        <DataMember(Name:="total")> Public Property Total As Integer
        <DataMember(Name:="data")> Public Property Data As List(Of Campaign)
    End Class

    <DataContract>
    Public Class CampaignUpdateResult
        <DataMember(Name:="data")> Public Property Data As Campaign
        <DataMember(Name:="errors")> Public Property Errors As New List(Of CampaignError)
    End Class

    <DataContract>
    Public Class CampaignReadyResult
        <DataMember(Name:="is_ready")> Public Property IsReady As Boolean
        <DataMember(Name:="items")> Public Property Items As List(Of CampaignReadyCheckItem)
    End Class

    <DataContract>
    Public Class CampaignReadyCheckItem
        <DataMember(Name:="type")> Public Property Type As String
        <DataMember(Name:="heading")> Public Property Heading As String
        <DataMember(Name:="details")> Public Property Details As String
    End Class

    ''' <summary>Whom a campaign goes to: the conditions (all or any of them), or a saved segment.</summary>
    <DataContract>
    Public Class CampaignSegmentOptions
        <DataMember(Name:="saved_segment_id", EmitDefaultValue:=False)> Public Property SavedSegmentId As String
        <DataMember(Name:="match", EmitDefaultValue:=False)> Public Property Match As String
        <DataMember(Name:="conditions", EmitDefaultValue:=False)> Public Property Conditions As List(Of CampaignSegmentCriteria)
    End Class

    <DataContract>
    Public Class CampaignSegmentCriteria
        <DataMember(Name:="field")> Public Property Field As String
        <DataMember(Name:="op")> Public Property [Operator] As String
        <DataMember(Name:="value")> Public Property Value As String
        <DataMember(Name:="extra", EmitDefaultValue:=False)> Public Property Extra As String

        Public Function IsEqualTo(ByVal other As CampaignSegmentCriteria) As Boolean
            Return other IsNot Nothing AndAlso Field = other.Field AndAlso [Operator] = other.Operator AndAlso Value = other.Value AndAlso Extra = other.Extra
        End Function
    End Class
End Namespace

Namespace Reports
    <DataContract>
    Public Class SentToLimits
        <DataMember(Name:="status", EmitDefaultValue:=False)> Public Property Status As String
        <DataMember(Name:="start")> Public Property Start As Integer
        <DataMember(Name:="limit")> Public Property Limit As Integer
    End Class

    <DataContract>
    Public Class SentToMembers
        <DataMember(Name:="total")> Public Property Total As Integer
        <DataMember(Name:="data")> Public Property Data As List(Of SentToMemberData)
    End Class

    <DataContract>
    Public Class SentToMemberData
        <DataMember(Name:="member")> Public Property Member As Lists.MemberInfo
        <DataMember(Name:="status")> Public Property Status As String
    End Class

    <DataContract>
    Public Class OpenLimits
        <DataMember(Name:="start")> Public Property Start As Integer
        <DataMember(Name:="limit")> Public Property Limit As Integer
    End Class

    <DataContract>
    Public Class OpenedMembers
        <DataMember(Name:="total")> Public Property Total As Integer
        <DataMember(Name:="data")> Public Property Data As List(Of OpenedMemberData)
    End Class

    <DataContract>
    Public Class OpenedMemberData
        <DataMember(Name:="member")> Public Property Member As Lists.MemberInfo
        <DataMember(Name:="opens")> Public Property OpenCount As Integer
    End Class
End Namespace
