' Maps the error and message fields of a JSON error reply for deserialization.
Imports Newtonsoft.Json

Public Class ErrorResponse
   <JsonProperty("error")> _
   Public Property [Error] As String

   <JsonProperty("message")> _
   Public Property Message As String
End Class
