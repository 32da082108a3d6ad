' Stand-in for MailChimp's Export API 1.0: GET /<dc>/export/1.0/<method>?apikey=...&id=..., one JSON
' text per line.
'   list: a header line (the column names), then a line per member of the status asked (subscribed by
'         default, unsubscribed, cleaned), narrowed by a segment of interest-group conditions
'         (segment[match]=all|any, segment[conditions][n][field]=interests-<grouping id>,
'         [op]=all|one|none, [value]=groups separated by commas; or API 2.0's conditions, Api20.vb:
'         static_segment eq <id>, a merge field's value; or segment[saved_segment_id]=<id>).
'   campaignSubscriberActivity: a line per recipient with activity, {"email": [{"action", "timestamp", "url", "type"}]}.
' An unknown key gets the error object (code 104) as its only line.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace MailChimpService
    Friend Module Export10

        Function Answer(ByVal store As MailChimpStore, ByVal dataCenter As String, ByVal method As String, ByVal q As Specialized.NameValueCollection) As String
            Dim account = If(q("apikey") Is Nothing, Nothing, store.Account(q("apikey"), dataCenter))
            If account Is Nothing Then Return MailChimpServer.ErrorReply(104, "Invalid MailChimp API Key: " & q("apikey"))
            Dim lines As New List(Of JToken)
            If method = "list" Then
                Dim l = account.List(q("id"))
                If l Is Nothing Then Return MailChimpServer.ErrorReply(200, "Invalid MailChimp List ID: " & q("id"))
                Dim status = If(q("status"), "subscribed")
                Dim fields = l.MergeFields.Where(Function(f) f.Tag <> "EMAIL").OrderBy(Function(f) f.Order).ToList()
                lines.Add(New JArray({l.MergeFields.First(Function(f) f.Tag = "EMAIL").Name}.Concat(fields.Select(Function(f) f.Name)).Concat({"LAST_CHANGED"})))
                For Each m In l.WithStatus(status).Where(Function(x) InSegment(l, x, q))
                    lines.Add(New JArray({m.Email}.Concat(fields.Select(Function(f) If(m.Merges.ContainsKey(f.Tag), m.Merges(f.Tag), ""))).Concat({m.Changed.ToString("yyyy-MM-dd HH:mm:ss")})))
                Next
            ElseIf method = "campaignSubscriberActivity" Then
                Dim c = account.Campaign(q("id"))
                If c Is Nothing Then Return MailChimpServer.ErrorReply(300, "Invalid Campaign ID: " & q("id"))
                For Each g In c.Activity.GroupBy(Function(a) a.Email.ToLowerInvariant())
                    lines.Add(New JObject From {{g.First().Email, New JArray(g.Select(Function(a) New JObject From {{"action", a.Action},
                        {"timestamp", MailChimpServer.Stamp(a.Timestamp)}, {"url", a.Url}, {"type", a.Type}}))}})
                Next
            Else
                Return Nothing
            End If
            Return String.Join(vbLf, lines.Select(Function(t) t.ToString(Formatting.None))) & vbLf
        End Function

        ''' <summary>Whether the member meets the segment's interest conditions (no segment: every member).</summary>
        Private Function InSegment(ByVal l As McList, ByVal m As McMember, ByVal q As Specialized.NameValueCollection) As Boolean
            If q("segment[saved_segment_id]") IsNot Nothing Then Return Api20.Selects(l, m, New JObject From {{"saved_segment_id", q("segment[saved_segment_id]")}})
            Dim results As New List(Of Boolean)
            Dim i = 0
            While q(String.Format("segment[conditions][{0}][field]", i)) IsNot Nothing
                Dim field = q(String.Format("segment[conditions][{0}][field]", i))
                Dim op = q(String.Format("segment[conditions][{0}][op]", i))
                Dim groups = If(q(String.Format("segment[conditions][{0}][value]", i)), "").Split(","c).Select(Function(g) g.Trim()).ToList()
                Dim id As Integer
                If Not field.StartsWith("interests-") OrElse Not Integer.TryParse(field.Substring(10), id) Then
                    results.Add(Api20.Condition(l, m, field, op, q(String.Format("segment[conditions][{0}][value]", i))))
                ElseIf op = "none" Then
                    results.Add(Not groups.Any(Function(g) m.InGroup(id, g)))
                ElseIf op = "one" Then
                    results.Add(groups.Any(Function(g) m.InGroup(id, g)))
                Else
                    results.Add(groups.All(Function(g) m.InGroup(id, g)))
                End If
                i += 1
            End While
            If results.Count = 0 Then Return True
            Return If(q("segment[match]") = "any", results.Any(Function(r) r), results.All(Function(r) r))
        End Function
    End Module
End Namespace
