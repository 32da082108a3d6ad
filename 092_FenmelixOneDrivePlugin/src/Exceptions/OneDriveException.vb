' Wraps a failed REST call as an exception; only the response constructor records the response and
' its HTTP status code, which otherwise stay unset.
Imports System.Net
Imports RestSharp

Namespace Exceptions
Public Class OneDriveException
    Inherits Exception

    Public StatusCode As HttpStatusCode
    Private privateResponse As IRestResponse

    Public Property Response As IRestResponse
        Get
            Return privateResponse
        End Get
        Private Set(value As IRestResponse)
            privateResponse = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    ''' <summary>
    ''' This reads StatusCode from r directly, so r must not be Nothing.
    ''' </summary>
    Public Sub New(ByVal r As IRestResponse)
        Response = r
        StatusCode = r.StatusCode
    End Sub
End Class
End Namespace
