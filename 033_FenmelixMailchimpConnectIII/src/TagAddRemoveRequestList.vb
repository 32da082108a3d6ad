' Wraps tag entries so that they serialize under a top-level JSON "tags" array.
Imports Newtonsoft.Json

Public Class TagAddRemoveRequestList
    <JsonProperty("tags")>
    Public Property Requests As List(Of TagAddRemoveRequest)

End Class
