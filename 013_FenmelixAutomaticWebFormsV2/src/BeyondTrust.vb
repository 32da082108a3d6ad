' Sends HTTPS requests to the host named in settings.CustomUrl and turns the replies into objects.
' The POST sends a form-encoded body with Basic credentials built by Encode and deserializes a
' JSON reply. The GET sends a Bearer token and reads an OK reply as XML. Both share one error
' path: a WebException that carries a response is handled as a normal reply, a non-OK reply is
' read as an ErrorResponse whose message is shown in a message box, and any other failure is
' rethrown.
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json

Public Class BeyondTrust

   ''' <summary>
   ''' The token goes in after "Bearer " as given. When the reply is not OK, the message box is
   ''' shown and the function ends without a Return, so the caller gets the default of T.
   ''' </summary>
   Friend Shared Function SendGetRequestApiReportingXmlResponse(Of T)(ByVal resource As String, ByVal token As String, ByVal settings As AutoForms.BeyondTrustSettings) As T
      ' Create a request for the URL
      Dim request As HttpWebRequest = WebRequest.Create(String.Format("https://{0}/{1}", settings.CustomUrl, resource))
      ' Get the response.
      request.Headers.Add("Authorization", "Bearer " + token)
      request.Method = "GET"
      Debug.Print("Sending: " + String.Format("https://{0}/{1}", settings.CustomUrl, resource))
      Dim myResponse As HttpWebResponse = Nothing
      ' Error replies are read from the exception's response; other request failures are printed to debug output and rethrown.
      Try
         myResponse = request.GetResponse()
      Catch ex As WebException When ex.Response IsNot Nothing
         Debug.Print(ex.Message)
         myResponse = DirectCast(ex.Response, HttpWebResponse)
      Catch ex As Exception
         Debug.Print(ex.Message)
         Throw
      End Try

      If myResponse IsNot Nothing Then
         If myResponse.StatusCode = System.Net.HttpStatusCode.OK Then
            Return myResponse.ReadApiReportingxmlResponse(Of T)()
         Else
            Dim status As ErrorResponse = myResponse.ReadJsonResponse(Of ErrorResponse)()
            MsgBox(status.Message)
         End If

      End If
   End Function

   ''' <summary>
   ''' Basic credentials are client id and client secret joined by a colon, then Base64-encoded by
   ''' Encode.
   ''' </summary>
   Friend Shared Function SendPostRequestJsonResponse(Of TOutput)(ByVal resource As String, ByVal content As String,
                                                                  ByVal settings As AutoForms.BeyondTrustSettings) As TOutput
      ' Create a request for the URL
      Dim request As HttpWebRequest = WebRequest.Create(String.Format("https://{0}/{1}", settings.CustomUrl, resource))
      ' Get the response.
      request.Headers.Add("Authorization", "Basic " + Encode(String.Format("{0}:{1}", settings.ClientId, settings.ClientSecret)))
      request.Method = "POST"
      ' With Nothing content, no body, length or content type is sent.
      If content IsNot Nothing Then
         Debug.Print("Sending POST: " + vbCrLf + request.Address.ToString + vbCrLf + content)

         ' ContentLength is the UTF-8 byte count, not the character count, and must be set before
         ' the request stream is opened.
         Dim byteArray() As Byte = Encoding.UTF8.GetBytes(content.ToString)
         request.ContentLength = byteArray.Length
         request.ContentType = "application/x-www-form-urlencoded"

         Dim requestStream As Stream = request.GetRequestStream()
         requestStream.Write(byteArray, 0, byteArray.Length)
         requestStream.Close()
      End If

      Dim response As HttpWebResponse = Nothing
      Try
         response = request.GetResponse()
      Catch ex As WebException When ex.Response IsNot Nothing
         Debug.Print(ex.Message)
         response = DirectCast(ex.Response, HttpWebResponse)
      Catch ex As Exception
         Debug.Print(ex.Message)
         Throw
      End Try

      If response IsNot Nothing Then
         If response.StatusCode = System.Net.HttpStatusCode.OK Then
            Return response.ReadJsonResponse(Of TOutput)()
         Else
            Dim status As ErrorResponse = response.ReadJsonResponse(Of ErrorResponse)()
            MsgBox(status.Message)
         End If

      End If
   End Function

   ''' <summary>
   ''' Base64 of the UTF-8 bytes, so "a:b" gives "YTpi".
   ''' </summary>
   Private Shared Function Encode(ByVal text As String) As String
      Return Convert.ToBase64String(Encoding.UTF8.GetBytes(text))
   End Function
End Class
