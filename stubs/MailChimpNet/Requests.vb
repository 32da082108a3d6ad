' Stand-in for the MailChimp.Net v3 client's requests (compiled into 033 by MailChimpNet.props): each
' gives the query string or body of its call as the Marketing API v3 names them.
Imports System.ComponentModel
Imports Newtonsoft.Json

Namespace Mailchimp.Net.Core
    ''' <summary>
    ''' Request and body types for the v3 client. Each paged request builds an escaped query string
    ''' from its count, offset, optional field list and its own parameters, leaving out any
    ''' parameter whose value is Nothing. Enum and nullable values are turned into text by
    ''' serializing them with BaseLogic.Settings and trimming the quotes. The body classes carry
    ''' JsonProperty names for serialization.
    ''' </summary>
    Public Enum SortOrderEnum
        <Description("ASC")> ASC
        <Description("DESC")> DESC
    End Enum

    Public Enum ListSortFieldEnum
        <Description("date_created")> DateCreated
    End Enum

    Public Enum ListSegmentTypeEnum
        <Description("saved")> Saved
        <Description("static")> [Static]
        <Description("fuzzy")> Fuzzy
    End Enum

    ''' <summary>A page of a collection: count, offset and the fields to include.</summary>
    Public Class QueryableBaseRequest
        Public Property Limit As Integer = 10
        Public Property Offset As Integer
        Public Property FieldsToInclude As String()

        Public Function ToQueryString() As String
            Dim p As New List(Of String) From {"count=" & Limit, "offset=" & Offset}
            If FieldsToInclude IsNot Nothing Then p.Add("fields=" & Uri.EscapeDataString(String.Join(",", FieldsToInclude)))
            For Each kv In Parameters()
                If kv.Value IsNot Nothing Then p.Add(kv.Key & "=" & Uri.EscapeDataString(kv.Value))
            Next
            Return String.Join("&", p)
        End Function

        Protected Overridable Function Parameters() As Dictionary(Of String, String)
            Return New Dictionary(Of String, String)
        End Function

        Protected Shared Function Name(ByVal value As Object) As String
            If value Is Nothing Then Return Nothing
            Return JsonConvert.SerializeObject(value, BaseLogic.Settings).Trim(""""c)
        End Function
    End Class

    Public Class ListRequest
        Inherits QueryableBaseRequest
        Public Property SortField As ListSortFieldEnum?
        Public Property SortOrder As SortOrderEnum?

        Protected Overrides Function Parameters() As Dictionary(Of String, String)
            Return New Dictionary(Of String, String) From {{"sort_field", Name(SortField)}, {"sort_dir", Name(SortOrder)}}
        End Function
    End Class

    Public Class MemberRequest
        Inherits QueryableBaseRequest
        Public Property Status As Models.StatusEnum?
        Public Property InterestCategoryId As String
        Public Property InterestIds As String
        Public Property InterestMatch As String

        Protected Overrides Function Parameters() As Dictionary(Of String, String)
            Return New Dictionary(Of String, String) From {{"status", Name(Status)}, {"interest_category_id", InterestCategoryId}, {"interest_ids", InterestIds}, {"interest_match", InterestMatch}}
        End Function
    End Class

    ''' <summary>The members of a status (Nothing: every status) of a list.</summary>
    Public Class MemberRequestExt
        Inherits MemberRequest

        Public Sub New(ByVal status As Models.StatusEnum?, ByVal list As SupraList)
            Me.Status = status
        End Sub
    End Class

    ''' <summary>The members of a segment, with the unsubscribed and cleaned ones or without.</summary>
    Public Class SegmentMemberRequestExt
        Inherits QueryableBaseRequest
        Public Property IncludeUnsubscribedCleaned As Boolean

        Public Sub New(ByVal includeUnsubscribedCleaned As Boolean, ByVal list As SupraList)
            Me.IncludeUnsubscribedCleaned = includeUnsubscribedCleaned
        End Sub

        Protected Overrides Function Parameters() As Dictionary(Of String, String)
            Dim include = IncludeUnsubscribedCleaned.ToString().ToLowerInvariant()
            Return New Dictionary(Of String, String) From {{"include_cleaned", include}, {"include_unsubscribed", include}}
        End Function
    End Class

    Public Class ListSegmentRequest
        Inherits QueryableBaseRequest
        Public Property Type As ListSegmentTypeEnum?

        Protected Overrides Function Parameters() As Dictionary(Of String, String)
            Return New Dictionary(Of String, String) From {{"type", Name(Type)}}
        End Function
    End Class

    Public Class CampaignRequest
        Inherits QueryableBaseRequest
        Public Property ListId As String
        Public Property Status As CampaignStatusEnum?
        Public Property SortField As CampaignSortFieldEnum?
        Public Property SortOrder As SortOrderEnum?

        Protected Overrides Function Parameters() As Dictionary(Of String, String)
            Return New Dictionary(Of String, String) From {{"list_id", ListId}, {"status", Name(Status)}, {"sort_field", Name(SortField)}, {"sort_dir", Name(SortOrder)}}
        End Function
    End Class

    Public Class ReportRequest
        Inherits QueryableBaseRequest
        Public Property Since As Date?

        Protected Overrides Function Parameters() As Dictionary(Of String, String)
            Return New Dictionary(Of String, String) From {{"since", If(Since.HasValue, Since.Value.ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ss\Z"), Nothing)}}
        End Function
    End Class

    ''' <summary>A new segment (tag): its name and its members' e-mail addresses.</summary>
    Public Class Segment
        <JsonProperty("name")> Public Property Name As String
        <JsonProperty("static_segment")> Public Property EmailAddresses As List(Of String)
        <JsonProperty("options")> Public Property Options As Models.SegmentOptions
    End Class

    Public Class CampaignScheduleRequest
        <JsonProperty("schedule_time")> Public Property ScheduleTime As String
        <JsonProperty("timewarp")> Public Property Timewarp As Boolean
    End Class

    Public Class CampaignTestRequest
        <JsonProperty("test_emails")> Public Property Emails As String()
        <JsonProperty("send_type")> Public Property EmailType As String
    End Class

    Public Class HealthStatusResponse
        Public Enum ApiStatusEnum
            Valid
            Invalid
            Unsure
        End Enum
        <JsonProperty("health_status")> Public Property HealthStatus As String
        ''' <summary>Valid for a key the service answered; the ping's callers set the others.</summary>
        <JsonIgnore> Public Property apiStatus As ApiStatusEnum
    End Class

    ''' <summary>Operations the service runs on its own (batch request), and the batch's state.</summary>
    Public Class BatchRequest
        <JsonProperty("operations")> Public Property Operations As List(Of Operation)
    End Class

    Public Class Operation
        <JsonProperty("method")> Public Property Method As String
        <JsonProperty("path")> Public Property Path As String
        <JsonProperty("body")> Public Property Body As String
        <JsonProperty("operation_id")> Public Property OperationId As String
    End Class

    Public Class Batch
        <JsonProperty("id")> Public Property Id As String
        ''' <summary>pending, started or finished.</summary>
        <JsonProperty("status")> Public Property Status As String
        <JsonProperty("total_operations")> Public Property TotalOperations As Integer
        <JsonProperty("finished_operations")> Public Property FinishedOperations As Integer
        <JsonProperty("errored_operations")> Public Property ErroredOperations As Integer
        <JsonProperty("response_body_url")> Public Property ResponseBodyUrl As String
    End Class
End Namespace
