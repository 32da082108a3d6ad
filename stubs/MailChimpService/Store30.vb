' Stand-in for the MailChimp service's data (continued): what the Marketing API v3 adds to the store's
' lists, campaigns and accounts (segments: tags and saved segments; a campaign's type, sender, segment
' and test e-mails; the account's batches of operations).
Imports Newtonsoft.Json.Linq

Namespace MailChimpService
    Partial Public Class McList
        ''' <summary>The list's tags (static segments) and saved segments.</summary>
        Public Property Segments As New List(Of McSegment)

        ''' <summary>An interest's id: its grouping's id and its name, hashed.</summary>
        Public Shared Function InterestId(ByVal groupingId As Integer, ByVal name As String) As String
            Using md5 = Security.Cryptography.MD5.Create()
                Return String.Concat(md5.ComputeHash(Text.Encoding.UTF8.GetBytes(groupingId & ":" & name)).Take(5).Select(Function(b) b.ToString("x2")))
            End Using
        End Function
    End Class

    Public Class McSegment
        Public Property Id As Integer
        Public Property Name As String
        ''' <summary>static (a tag: its members' e-mails) or saved (its conditions).</summary>
        Public Property Type As String = "static"
        Public Property Emails As New List(Of String)
        ''' <summary>A saved segment's options: match (all, any) and conditions, as the API names them.</summary>
        Public Property Options As JObject
        Public Property Created As Date = Date.UtcNow
        Public Property Updated As Date = Date.UtcNow
    End Class

    Partial Public Class McCampaign
        ''' <summary>regular, plaintext, absplit, rss or variate.</summary>
        Public Property Type As String = "regular"
        Public Property FromName As String
        Public Property ReplyTo As String
        Public Property Created As Date = Date.UtcNow
        ''' <summary>Who it goes to within its list (saved_segment_id, or match and conditions); Nothing: all.</summary>
        Public Property SegmentOptions As JObject
        ''' <summary>The addresses test e-mails of it were sent to.</summary>
        Public Property Tests As New List(Of String)
    End Class

    Partial Public Class McAccount
        Public Property Batches As New List(Of McBatch)
    End Class

    ''' <summary>A batch of operations the service ran, with each one's answer.</summary>
    Public Class McBatch
        Public Property Id As String
        Public Property Results As New JArray()
    End Class
End Namespace
