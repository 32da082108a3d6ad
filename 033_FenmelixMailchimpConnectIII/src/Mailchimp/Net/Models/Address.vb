Imports Newtonsoft.Json
Namespace Mailchimp.Net.Models
    ''' <summary>
    ''' Represents a member address.
    ''' </summary>
    ''' <seealso cref="https://developer.mailchimp.com/documentation/mailchimp/reference/lists/members/#create-post_lists__list_id__members" />
    Public Class Address
        ''' <summary>
        ''' The street address.
        ''' </summary>
        <JsonProperty("address1")>
        Public Property Address1() As String

        ''' <summary>
        ''' The street address.
        ''' </summary>
        <JsonProperty("address2")>
        Public Property Address2() As String

        ''' <summary>
        ''' The city.
        ''' </summary>
        <JsonProperty("city")>
        Public Property City() As String

        ''' <summary>
        ''' The country.
        ''' </summary>
        <JsonProperty("country")>
        Public Property Country() As String

        ''' <summary>
        ''' The [ISO_3166-1 ALPHA-2](http://en.wikipedia.org/wiki/ISO_3166-1_alpha-2)
        ''' </summary>
        <JsonProperty("country_code")>
        Public Property CountryCode() As String

        ''' <summary>
        ''' The postal or zip code.
        ''' </summary>
        <JsonProperty("postal_code")>
        Public Property PostalCode() As String

        ''' <summary>
        ''' The state, province or region.
        ''' </summary>
        <JsonProperty("province")>
        Public Property Province() As String

        ''' <summary>
        ''' The state, province or region code.
        ''' </summary>
        <JsonProperty("province_code")>
        Public Property ProvinceCode() As String
    End Class
End Namespace
