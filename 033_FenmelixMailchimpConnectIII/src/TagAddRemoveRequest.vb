' Single tag entry serialized as JSON with "name" and "status" keys.
Imports Newtonsoft.Json

Public Class TagAddRemoveRequest
    <JsonProperty("name")>
    Public Property Name As String
    <JsonProperty("status")>
    Public Property Status As String
End Class
