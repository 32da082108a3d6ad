' Models for Mailchimp batch results, mapped to JSON keys for Newtonsoft.Json. BatchReport holds
' one operation's HTTP status code, operation id and raw JSON response. BatchReportResponse holds
' an error body whose Summary joins Detail with each ErrorResponse field and message into one
' string.
Imports System.Collections.Generic
Imports Newtonsoft.Json

Namespace Mailchimp.Net.Models
    Public Class BatchReport

        ''' <summary>
        ''' The http status code of the individual request.
        ''' </summary>
        <JsonProperty("status_code")>
        Public Property StatusCode() As Integer

        ''' <summary>
        ''' The operation id of the individual request.
        ''' </summary>
        <JsonProperty("operation_id")>
        Public Property OperationId() As String

        ''' <summary>
        ''' The raw response of the individual request, as a json-encoded string.
        ''' </summary>
        <JsonProperty("response")>
        Public Property Response() As String
    End Class

    Public Class BatchReportResponse

        <JsonProperty("type")>
        Public Property Type As String

        <JsonProperty("title")>
        Public Property Title As String

        <JsonProperty("status")>
        Public Property Status As Integer

        <JsonProperty("detail")>
        Public Property Detail As String

        <JsonProperty("instance")>
        Public Property Instance As String

        <JsonProperty("errors")>
        Public Property Errors As List(Of ErrorResponse)

        Public ReadOnly Property Summary As String
            Get
                Dim retval As String = Detail
                ' A missing or empty Errors list returns Detail unchanged, which may be Nothing.
                If Errors IsNot Nothing AndAlso Errors.Count > 0 Then
                    For Each er As ErrorResponse In Errors
                        ' Each pair is appended with no separator, so Detail "Bad" plus one error
                        ' for field "email" with message "invalid" gives "Bademail: invalid".
                        retval &= String.Format("{0}: {1}", er.Field, er.Message)
                    Next
                End If
                Return retval
            End Get
        End Property

    End Class

    ''' <summary>
    ''' One field-level error inside BatchReportResponse.Errors.
    ''' </summary>
    Public Class ErrorResponse

        <JsonProperty("field")>
        Public Property Field As String

        <JsonProperty("message")>
        Public Property Message As String

    End Class
End Namespace
