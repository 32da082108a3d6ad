Imports Newtonsoft.Json
Namespace Mailchimp.Net.Models
    ''' <summary>
    ''' Represents the member advice model object.
    ''' </summary>
    ''' <seealso cref="https://developer.mailchimp.com/documentation/mailchimp/reference/root/" />

    Public Class Advice
        ''' <summary>
        ''' Message about the account, like any action it needs or warnings about status.
        ''' </summary>
        <JsonProperty("message")>
        Public Property Message() As String

        ''' <summary>
        ''' The advice type.
        ''' </summary>
        <JsonProperty("type")>
        Public Property Type() As String
    End Class
End Namespace
