Imports Newtonsoft.Json
Namespace Mailchimp.Net.Models
    ''' <summary>
    ''' A response class for email activities for the Mailchimp API.
    ''' </summary>
    ''' <seealso cref="https://developer.mailchimp.com/documentation/mailchimp/reference/activity-feed/daily/get-campaigns-daily-1/#_embedded_reports_activities" />
    Public Class MemberActivity
        ''' <summary>
        ''' Every field is kept as a raw string, and Timestamp is not parsed here.
        ''' </summary>
        <JsonProperty("action")>
        Public Property Action() As String
        <JsonProperty("campaign_id")>
        Public Property CampaignId() As String
        <JsonProperty("timestamp")>
        Public Property Timestamp() As String
        <JsonProperty("title")>
        Public Property Title() As String
        <JsonProperty("type")>
        Public Property Type() As String
    End Class
End Namespace
