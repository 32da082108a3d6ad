' Pings the Mailchimp API through the inherited GET helper and returns the parsed health status,
' or, when no result comes back, Invalid if the error message mentions 401 and Unsure otherwise.
Imports Newtonsoft.Json
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports System.Net.Http

Namespace Mailchimp.Net.Logic
    Public Class PingLogic
        Inherits BaseLogic

        Sub New(mailChimpConfiguration As MailChimpOptions)
            MyBase.New(mailChimpConfiguration)
        End Sub

        Public Function Response() As HealthStatusResponse
            Dim ex As Exception = Nothing
            Dim result = Me.SendGetRequest(Of HealthStatusResponse)("ping", ex)
            If Not result Is Nothing Then
                Return result
            Else
                If Not ex Is Nothing Then
                    ' A 401 is HTTP Unauthorized, so the credentials are treated as invalid; any
                    ' other error, or none, falls through to Unsure.
                    If ex.Message.Contains("401") Then
                        Return New HealthStatusResponse With {
                            .apiStatus = Core.HealthStatusResponse.ApiStatusEnum.Invalid
                        }
                    End If
                End If
                Return New HealthStatusResponse With {
                    .apiStatus = Core.HealthStatusResponse.ApiStatusEnum.Unsure
                }
            End If
        End Function

    End Class
End Namespace
