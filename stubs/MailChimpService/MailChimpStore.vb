' Stand-in for the MailChimp service's data: the accounts it keeps (each known by its API key
' "<key>-<data center>"), their lists with merge fields, interest groupings and members, and their
' campaigns with recipients and activity. Every API version the server answers reads and changes this
' one store; it starts from a data file (MailChimp.json beside the server) or empty.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace MailChimpService
    Public Class MailChimpStore
        Public Property Accounts As New List(Of McAccount)

        ''' <summary>The store of a data file (JSON: {"Accounts": [...]}, the classes below).</summary>
        Public Shared Function Load(ByVal file As String) As MailChimpStore
            Return JsonConvert.DeserializeObject(Of MailChimpStore)(IO.File.ReadAllText(file))
        End Function

        ''' <summary>The account of an API key; Nothing for an unknown key or one of another data center.</summary>
        Public Function Account(ByVal apiKey As String, ByVal dataCenter As String) As McAccount
            SyncLock Me
                Return Accounts.FirstOrDefault(Function(a) a.ApiKey = apiKey AndAlso apiKey.EndsWith("-" & dataCenter))
            End SyncLock
        End Function

        ''' <summary>A new empty account; its key is "<32 hex digits>-<data center>".</summary>
        Public Function AddAccount(ByVal dataCenter As String) As McAccount
            Dim a As New McAccount With {.ApiKey = Guid.NewGuid().ToString("N") & "-" & dataCenter}
            SyncLock Me
                Accounts.Add(a)
            End SyncLock
            Return a
        End Function
    End Class

    Public Class McAccount
        Public Property ApiKey As String
        Public Property Lists As New List(Of McList)
        Public Property Campaigns As New List(Of McCampaign)

        Public Function List(ByVal id As String) As McList
            Return Lists.FirstOrDefault(Function(l) l.Id = id)
        End Function

        Public Function Campaign(ByVal id As String) As McCampaign
            Return Campaigns.FirstOrDefault(Function(c) c.Id = id)
        End Function

        ''' <summary>A new list with the EMAIL merge field every list has.</summary>
        Public Function AddList(ByVal name As String) As McList
            Dim l As New McList With {.Id = Guid.NewGuid().ToString("N").Substring(0, 10), .Name = name, .Created = Date.UtcNow}
            l.MergeFields.Add(New McMergeField With {.Tag = "EMAIL", .Name = "Email Address", .FieldType = "email", .Required = True, .Order = 1})
            Lists.Add(l)
            Return l
        End Function

        ''' <summary>A new campaign of a list, sent now to its subscribed members, or a draft ("save").</summary>
        Public Function AddCampaign(ByVal list As McList, ByVal title As String, ByVal send As Boolean) As McCampaign
            Dim c As New McCampaign With {.Id = Guid.NewGuid().ToString("N").Substring(0, 10), .ListId = list.Id, .Title = title, .Subject = title, .Status = "save"}
            If send Then
                c.Status = "sent" : c.SendTime = Date.UtcNow
                c.Recipients.AddRange(list.Members.Where(Function(m) m.Status = "subscribed").Select(Function(m) m.Email))
            End If
            Campaigns.Add(c)
            Return c
        End Function
    End Class

    Public Class McList
        Public Property Id As String
        Public Property Name As String
        Public Property Created As Date
        Public Property MergeFields As New List(Of McMergeField)
        Public Property Groupings As New List(Of McGrouping)
        Public Property Members As New List(Of McMember)

        Public Function Member(ByVal email As String) As McMember
            Return Members.FirstOrDefault(Function(m) String.Equals(m.Email, email, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The members of a status (subscribed, unsubscribed, cleaned).</summary>
        Public Function WithStatus(ByVal status As String) As IEnumerable(Of McMember)
            Return Members.Where(Function(m) m.Status = status)
        End Function
    End Class

    Public Class McMergeField
        Public Property Tag As String
        Public Property Name As String
        ''' <summary>text, email, number, date, address, phone, url, imageurl, dropdown, radio.</summary>
        Public Property FieldType As String = "text"
        Public Property Required As Boolean
        Public Property [Public] As Boolean = True
        Public Property Order As Integer
    End Class

    Public Class McGrouping
        Public Property Id As Integer
        Public Property Name As String
        Public Property Groups As New List(Of String)
    End Class

    Public Class McMember
        Public Property Email As String
        ''' <summary>subscribed, unsubscribed or cleaned.</summary>
        Public Property Status As String = "subscribed"
        ''' <summary>The merge fields' values by tag (EMAIL aside).</summary>
        Public Property Merges As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>The groups the member chose, by grouping id.</summary>
        Public Property Interests As New Dictionary(Of Integer, List(Of String))
        Public Property Changed As Date = Date.UtcNow

        Public Function InGroup(ByVal groupingId As Integer, ByVal group As String) As Boolean
            Return Interests.ContainsKey(groupingId) AndAlso Interests(groupingId).Contains(group)
        End Function
    End Class

    Public Class McCampaign
        Public Property Id As String
        Public Property ListId As String
        Public Property Title As String
        Public Property Subject As String
        ''' <summary>save (a draft), schedule, sending or sent.</summary>
        Public Property Status As String
        Public Property SendTime As Date?
        Public Property Html As String = ""
        Public Property Text As String = ""
        ''' <summary>The e-mail addresses the campaign was sent to.</summary>
        Public Property Recipients As New List(Of String)
        ''' <summary>What the recipients did with it: opened, clicked, bounced (hard or soft), unsubscribed.</summary>
        Public Property Activity As New List(Of McActivity)

        ''' <summary>The recipients of a delivery status: "hard" or "soft" bounced, else "sent" (delivered).</summary>
        Public Function Delivered(ByVal status As String) As IEnumerable(Of String)
            Dim bounced = Activity.Where(Function(a) a.Action = "bounce").ToDictionary(Function(a) a.Email.ToLowerInvariant(), Function(a) a.Type, StringComparer.OrdinalIgnoreCase)
            Return Recipients.Where(Function(r) If(bounced.ContainsKey(r), bounced(r), "sent") = status)
        End Function

        ''' <summary>The recipients who opened it, with their count of opens.</summary>
        Public Function Opens() As IEnumerable(Of KeyValuePair(Of String, Integer))
            Return Activity.Where(Function(a) a.Action = "open").GroupBy(Function(a) a.Email.ToLowerInvariant()).Select(Function(g) New KeyValuePair(Of String, Integer)(g.First().Email, g.Count()))
        End Function
    End Class

    Public Class McActivity
        Public Property Email As String
        ''' <summary>open, click, bounce or unsub.</summary>
        Public Property Action As String
        ''' <summary>A bounce's kind: hard or soft.</summary>
        Public Property Type As String
        Public Property Url As String
        Public Property Timestamp As Date = Date.UtcNow
    End Class
End Namespace
