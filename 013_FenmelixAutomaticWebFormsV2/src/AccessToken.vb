' Maps the access_token, token_type and expires_in fields of a JSON token reply onto properties
' for deserialization.
Imports Newtonsoft.Json

Public Class AccessToken

   <JsonProperty("access_token")> _
   Public Property AccessToken As String

   <JsonProperty("token_type")> _
   Public Property TokenType As String

   <JsonProperty("expires_in")> _
   Public Property ExpiresIn As Integer

End Class
