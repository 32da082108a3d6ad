' Deserialization shape for an open event, mapping the JSON "timestamp" key to a string.
Imports Newtonsoft.Json

Public Class Open
    <JsonProperty("timestamp")>
    Public Property TimeStamp As String
End Class
