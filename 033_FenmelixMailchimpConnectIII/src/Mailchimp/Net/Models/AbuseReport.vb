Imports Newtonsoft.Json
Namespace Mailchimp.Net.Models
    ''' <summary>
    ''' A response class for abuse reports for the Mailchimp API.
    ''' </summary>
    ''' <seealso cref="https://developer.mailchimp.com/documentation/mailchimp/reference/activity-feed/daily/get-campaigns-daily-1/#_embedded_reports__abuse" />
    Public Class AbuseReport

        ''' <summary>
        ''' The unique id for the campaign.
        ''' </summary>
        <JsonProperty("campaign_id")>
        Public Property CampaignId() As String

        ''' <summary>
        ''' The date of the report.
        ''' </summary>
        <JsonProperty("date")>
        Public Property [Date]() As String

        ''' <summary>
        ''' Holds only the lowercased form, because every write goes through the setter.
        ''' </summary>
        Private _emailAddress As String

        ''' <summary>
        ''' The email address for the subscriber.
        ''' </summary>
        <JsonProperty("email_address")>
        Public Property EmailAddress() As String
            Get
                Return _emailAddress
            End Get
            Set
                ' This runs during deserialization as well, so reads always return lowercase text.
                ' It uses current-culture lowercasing, and a Nothing value throws here.
                _emailAddress = Value.ToLower()
            End Set
        End Property
        ''' <summary>
        ''' The unique id for the email address.
        ''' </summary>
        <JsonProperty("email_id")>
        Public Property EmailId() As String

        ''' <summary>
        ''' The numeric ID for the report.
        ''' </summary>
        <JsonProperty("id")>
        Public Property Id() As Integer

        ''' <summary>
        ''' The unique id of the mailing list the campaign was sent to.
        ''' </summary>
        <JsonProperty("list_id")>
        Public Property ListId() As String
    End Class
End Namespace
