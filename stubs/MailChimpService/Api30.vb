' Stand-in for MailChimp's Marketing API v3 (the paths the third-generation add-on's client calls):
' /<dc>/3.0/<path>, the API key in HTTP basic authentication, JSON in and out. An unknown key (or one of
' another data center) gets 401; an unknown resource 404; what can't be done 400, the problem as
' {"type", "title", "status", "detail"}. Batches run their operations at once, through the same paths.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace MailChimpService
    Friend Module Api30

        ''' <summary>A refusal: its HTTP status and the problem's text.</summary>
        Private Class Problem
            Inherits Exception
            Public ReadOnly Status As Integer, Title As String
            Public Sub New(ByVal status As Integer, ByVal title As String, ByVal detail As String)
                MyBase.New(detail)
                Me.Status = status : Me.Title = title
            End Sub
        End Class

        Function Answer(ByVal store As MailChimpStore, ByVal dataCenter As String, ByVal path As String, ByVal request As Net.HttpListenerRequest, ByRef status As Integer) As String
            Dim body As String
            Using reader As New IO.StreamReader(request.InputStream)
                body = reader.ReadToEnd()
            End Using
            Dim auth = If(request.Headers("Authorization"), "")
            ' The key is whatever follows the last colon of the basic credentials, as with
            ' MailChimp, which ignores the user name; an OAuth access token, which MailChimp also
            ' accepts, always gets 401 in this stub.
            Dim key = If(auth.StartsWith("Basic "), Text.Encoding.UTF8.GetString(Convert.FromBase64String(auth.Substring(6))).Split(":"c).Last(), Nothing)
            Dim account = If(key Is Nothing, Nothing, store.Account(key, dataCenter))
            Try
                If account Is Nothing Then Throw New Problem(401, "API Key Invalid", "Your API key may be invalid, or you've attempted to access the wrong datacenter.")
                Dim result = Route(account, request.HttpMethod, path, request.QueryString, If(body.Trim() = "", New JObject(), JObject.Parse(body)), request.Url.GetLeftPart(UriPartial.Authority) & "/" & dataCenter & "/3.0/")
                status = If(result Is Nothing, 204, 200)
                Return If(result Is Nothing, "", result.ToString(Formatting.None))
            Catch p As Problem
                status = p.Status
                ' MailChimp's error body also carries an "instance" field, which this stub leaves
                ' out.
                Return New JObject From {{"type", "https://mailchimp.com/developer/marketing/docs/errors/"}, {"title", p.Title}, {"status", p.Status}, {"detail", p.Message}}.ToString(Formatting.None)
            End Try
        End Function

        Private Function NotFound() As Problem
            Return New Problem(404, "Resource Not Found", "The requested resource could not be found.")
        End Function

        ''' <summary>The resource found, else the refusal: not found, or invalid with the detail given.</summary>
        Private Function Found(Of T)(ByVal resource As T, Optional ByVal invalidDetail As String = Nothing) As T
            If resource Is Nothing Then Throw If(invalidDetail Is Nothing, NotFound(), Invalid(invalidDetail))
            Return resource
        End Function

        Private Function Invalid(ByVal detail As String) As Problem
            Return New Problem(400, "Invalid Resource", detail)
        End Function

        ''' <summary>The answer to a request (Nothing: no content).</summary>
        Private Function Route(ByVal account As McAccount, ByVal method As String, ByVal path As String, ByVal q As Specialized.NameValueCollection, ByVal b As JObject, ByVal root As String) As JToken
            Dim p = path.Trim("/"c).Split("/"c)
            Dim verb = method & " " & p(0) & If(p.Length > 2, "/" & p(2), "") & If(p.Length > 4, "/" & p(4), "") & If(p.Length > 6, "/" & p(6), "")
            If p(0) = "ping" Then Return New JObject From {{"health_status", "Everything's Chimpy!"}}
            If p(0) = "batches" Then Return Batch(account, method, p, b, root)
            If p(0) = "lists" Then
                If p.Length = 1 Then
                    Dim lists = account.Lists.AsEnumerable()
                    If q("sort_field") = "date_created" Then lists = If(q("sort_dir") = "DESC", lists.OrderByDescending(Function(x) x.Created), lists.OrderBy(Function(x) x.Created))
                    Return Page(lists.Select(Function(x) New JObject From {{"id", x.Id}, {"name", x.Name}, {"date_created", Stamp(x.Created)},
                        {"stats", New JObject From {{"member_count", x.WithStatus("subscribed").Count()}}}}), q, "lists")
                End If
                Dim l = Found(account.List(p(1)))
                Return ListRoute(account, l, method, p, q, b)
            End If
            If p(0) = "campaigns" Then Return CampaignRoute(account, method, p, q, b)
            If p(0) = "reports" AndAlso p.Length >= 2 Then
                Dim c = Found(account.Campaign(p(1)))
                If p.Length = 2 Then Return New JObject From {{"id", c.Id}, {"campaign_title", c.Title}, {"emails_sent", c.Recipients.Count}}
                If p(2) = "sent-to" Then
                    Dim opens = c.Opens().ToDictionary(Function(kv) kv.Key, Function(kv) kv.Value, StringComparer.OrdinalIgnoreCase)
                    Return Page(c.Recipients.Select(Function(r) New JObject From {{"email_address", r}, {"status", {"sent", "hard", "soft"}.First(Function(s) c.Delivered(s).Contains(r))},
                        {"open_count", If(opens.ContainsKey(r), opens(r), 0)}, {"absplit_group", ""}}), q, "sent_to")
                End If
                If p(2) = "email-activity" Then
                    Dim since = If(q("since") Is Nothing, Date.MinValue, Date.Parse(q("since"), Nothing, Globalization.DateTimeStyles.AdjustToUniversal))
                    Return Page(c.Activity.Where(Function(a) a.Timestamp > since).GroupBy(Function(a) a.Email.ToLowerInvariant()).Select(Function(g) New JObject From {
                        {"campaign_id", c.Id}, {"email_address", g.First().Email},
                        {"activity", New JArray(g.Select(Function(a) New JObject From {{"action", a.Action}, {"type", a.Type}, {"timestamp", Stamp(a.Timestamp)}, {"url", a.Url}}))}}), q, "emails")
                End If
            End If
            Throw NotFound()
        End Function

        ''' <summary>A page of the items (count, offset) under their key, with total_items.</summary>
        Private Function Page(ByVal items As IEnumerable(Of JObject), ByVal q As Specialized.NameValueCollection, ByVal key As String) As JObject
            Dim all = items.ToList()
            ' MailChimp caps count at 1000 and honours the fields and exclude_fields parameters;
            ' this stub takes any count and ignores both.
            Dim count = If(q("count") Is Nothing, 10, CInt(q("count"))), offset = If(q("offset") Is Nothing, 0, CInt(q("offset")))
            Return New JObject From {{key, New JArray(all.Skip(offset).Take(count))}, {"total_items", all.Count}}
        End Function

        Private Function Stamp(ByVal d As Date?) As JToken
            ' MailChimp writes times with a "+00:00" offset and whole seconds; this stub writes
            ' milliseconds and a trailing Z.
            Return If(d.HasValue, New JValue(DateTime.SpecifyKind(d.Value, DateTimeKind.Utc).ToString("yyyy-MM-ddTHH:mm:ss.fffZ")), JValue.CreateNull())
        End Function

        Private Function Hash(ByVal email As String) As String
            Using md5 = Security.Cryptography.MD5.Create()
                Return String.Concat(md5.ComputeHash(Text.Encoding.UTF8.GetBytes(email.ToLowerInvariant())).Select(Function(x) x.ToString("x2")))
            End Using
        End Function

        Private Function MemberJson(ByVal l As McList, ByVal m As McMember) As JObject
            Dim interests As New JObject
            For Each g In l.Groupings
                For Each n In g.Groups
                    interests(McList.InterestId(g.Id, n)) = m.InGroup(g.Id, n)
                Next
            Next
            Return New JObject From {{"id", Hash(m.Email)}, {"email_address", m.Email}, {"status", m.Status}, {"list_id", l.Id},
                {"merge_fields", JObject.FromObject(m.Merges)}, {"interests", interests}, {"last_changed", Stamp(m.Changed)}}
        End Function

        Private Function SegmentJson(ByVal l As McList, ByVal s As McSegment) As JObject
            Return New JObject From {{"id", s.Id}, {"name", s.Name}, {"type", s.Type}, {"list_id", l.Id}, {"member_count", Members(l, s, False).Count()},
                {"created_at", Stamp(s.Created)}, {"updated_at", Stamp(s.Updated)}, {"options", If(s.Options, New JObject())}}
        End Function

        ''' <summary>The members of a segment: a tag's, or those meeting a saved segment's conditions.</summary>
        Private Function Members(ByVal l As McList, ByVal s As McSegment, ByVal includeAll As Boolean) As IEnumerable(Of McMember)
            Dim all = l.Members.Where(Function(m) m.Status = "subscribed" OrElse (includeAll AndAlso m.Status <> "archived"))
            If s.Type = "static" Then Return all.Where(Function(m) s.Emails.Contains(m.Email, StringComparer.OrdinalIgnoreCase))
            Return all.Where(Function(m) Meets(l, m, s.Options))
        End Function

        ''' <summary>Whether a member meets segment options: a saved segment's, or match and conditions
        ''' (a tag, interests, a merge field or the e-mail; is, not, contains).</summary>
        Private Function Meets(ByVal l As McList, ByVal m As McMember, ByVal o As JObject) As Boolean
            If o Is Nothing OrElse Not o.HasValues Then Return True
            If o("saved_segment_id") IsNot Nothing AndAlso o("saved_segment_id").Type <> JTokenType.Null Then
                Dim saved = l.Segments.FirstOrDefault(Function(x) x.Id = CInt(o("saved_segment_id")))
                Return saved IsNot Nothing AndAlso Members(l, saved, True).Contains(m)
            End If
            Dim results As New List(Of Boolean)
            For Each c As JObject In If(TryCast(o("conditions"), JArray), New JArray())
                Dim field = CStr(c("field")), op = CStr(c("op"))
                Dim r As Boolean
                If field = "static_segment" Then
                    Dim tag = l.Segments.FirstOrDefault(Function(x) x.Id = CInt(c("value")))
                    r = tag IsNot Nothing AndAlso tag.Emails.Contains(m.Email, StringComparer.OrdinalIgnoreCase)
                    If op = "static_not" Then r = Not r
                ElseIf field.StartsWith("interests-") Then
                    Dim g = l.Groupings.FirstOrDefault(Function(x) x.Id.ToString() = field.Substring(10))
                    Dim ids = If(TryCast(c("value"), JArray)?.Values(Of String)(), {CStr(c("value"))}).ToList()
                    r = g IsNot Nothing AndAlso g.Groups.Any(Function(n) ids.Contains(McList.InterestId(g.Id, n)) AndAlso m.InGroup(g.Id, n))
                    If op = "interestnotcontains" Then r = Not r
                Else
                    Dim v = If(field.ToUpperInvariant() = "EMAIL", m.Email, If(m.Merges.ContainsKey(field), m.Merges(field), ""))
                    Dim x = CStr(c("value"))
                    r = If(op = "contains", v.IndexOf(x, StringComparison.OrdinalIgnoreCase) >= 0, String.Equals(v, x, StringComparison.OrdinalIgnoreCase))
                    If op = "not" Then r = Not r
                End If
                results.Add(r)
            Next
            Return If(CStr(o("match")) = "any", results.Any(Function(r) r), results.All(Function(r) r))
        End Function

        Private Function ListRoute(ByVal account As McAccount, ByVal l As McList, ByVal method As String, ByVal p As String(), ByVal q As Specialized.NameValueCollection, ByVal b As JObject) As JToken
            Dim part = If(p.Length > 2, p(2), "")
            If part = "merge-fields" Then
                Return Page(l.MergeFields.Where(Function(f) f.Tag <> "EMAIL").OrderBy(Function(f) f.Order).Select(Function(f) New JObject From {
                    {"tag", f.Tag}, {"name", f.Name}, {"type", f.FieldType}, {"required", f.Required}, {"display_order", f.Order}}), q, "merge_fields")
            End If
            If part = "activity" Then
                Dim campaigns = account.Campaigns.Where(Function(c) c.ListId = l.Id AndAlso c.SendTime.HasValue)
                Dim days = campaigns.Select(Function(c) c.SendTime.Value.Date).Concat(campaigns.SelectMany(Function(c) c.Activity.Select(Function(a) a.Timestamp.Date))).Distinct().OrderByDescending(Function(d) d)
                Return New JObject From {{"activity", New JArray(days.Select(Function(d) New JObject From {{"day", d.ToString("yyyy-MM-dd")},
                    {"emails_sent", campaigns.Where(Function(c) c.SendTime.Value.Date = d).Sum(Function(c) c.Recipients.Count)},
                    {"unique_opens", campaigns.Sum(Function(c) c.Activity.Where(Function(a) a.Action = "open" AndAlso a.Timestamp.Date = d).Select(Function(a) a.Email).Distinct().Count())},
                    {"recipient_clicks", campaigns.Sum(Function(c) c.Activity.Where(Function(a) a.Action = "click" AndAlso a.Timestamp.Date = d).Count())},
                    {"hard_bounce", campaigns.Sum(Function(c) c.Activity.Where(Function(a) a.Type = "hard" AndAlso a.Timestamp.Date = d).Count())},
                    {"soft_bounce", campaigns.Sum(Function(c) c.Activity.Where(Function(a) a.Type = "soft" AndAlso a.Timestamp.Date = d).Count())},
                    {"unsubs", campaigns.Sum(Function(c) c.Activity.Where(Function(a) a.Action = "unsub" AndAlso a.Timestamp.Date = d).Count())}}))}, {"total_items", days.Count()}}
            End If
            If part = "interest-categories" Then
                Dim categories = l.Groupings.Select(Function(x) New JObject From {{"id", x.Id.ToString()}, {"list_id", l.Id}, {"title", x.Name}, {"type", "checkboxes"}})
                If p.Length = 3 Then Return Page(categories, q, "categories")
                Dim g = Found(l.Groupings.FirstOrDefault(Function(x) x.Id.ToString() = p(3)))
                If p.Length = 4 Then Return categories.First(Function(c) CStr(c("id")) = p(3))
                Dim interests = g.Groups.Select(Function(n) New JObject From {{"id", McList.InterestId(g.Id, n)}, {"category_id", g.Id.ToString()}, {"list_id", l.Id}, {"name", n},
                    {"subscriber_count", l.WithStatus("subscribed").Where(Function(m) m.InGroup(g.Id, n)).Count()}}).ToList()
                If p.Length = 5 Then Return Page(interests, q, "interests")
                Return Found(interests.FirstOrDefault(Function(i) CStr(i("id")) = p(5)))
            End If
            If part = "members" Then Return MemberRoute(l, method, p, q, b)
            If part = "segments" Then Return SegmentRoute(l, method, p, q, b)
            Throw NotFound()
        End Function

        Private Function MemberRoute(ByVal l As McList, ByVal method As String, ByVal p As String(), ByVal q As Specialized.NameValueCollection, ByVal b As JObject) As JToken
            If p.Length = 3 Then
                Dim ms = l.Members.Where(Function(m) If(q("status") Is Nothing, m.Status <> "archived", m.Status = q("status")))
                If q("interest_category_id") IsNot Nothing Then
                    Dim g = l.Groupings.FirstOrDefault(Function(x) x.Id.ToString() = q("interest_category_id"))
                    Dim ids = If(q("interest_ids"), "").Split(","c)
                    Dim chosen = If(g Is Nothing, New List(Of String), g.Groups.Where(Function(n) ids.Contains(McList.InterestId(g.Id, n))).ToList())
                    ms = ms.Where(Function(m) If(q("interest_match") = "all", chosen.All(Function(n) m.InGroup(g.Id, n)), If(q("interest_match") = "none", Not chosen.Any(Function(n) m.InGroup(g.Id, n)), chosen.Any(Function(n) m.InGroup(g.Id, n)))))
                End If
                Return Page(ms.Select(Function(m) MemberJson(l, m)), q, "members")
            End If
            ' MailChimp also finds a member by e-mail address or contact_id in place of the hash;
            ' this stub matches only the MD5 hash of the lower-cased address, so any other form
            ' gives 404, or on PUT adds a new member.
            Dim member = l.Members.FirstOrDefault(Function(m) Hash(m.Email) = p(3))
            If method = "PUT" Then
                Dim email = CStr(b("email_address"))
                If email Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(email, "^[^@\s]+@[^@\s]+\.[^@\s]+$") Then Throw Invalid("Please provide a valid email address.")
                If member Is Nothing Then
                    member = New McMember With {.Email = email}
                    l.Members.Add(member)
                    member.Status = If(CStr(b("status_if_new")), If(CStr(b("status")), "subscribed"))
                ElseIf member.Status = "archived" OrElse b("status") IsNot Nothing Then
                    member.Status = If(CStr(b("status")), If(CStr(b("status_if_new")), "subscribed"))
                End If
                For Each f In If(TryCast(b("merge_fields"), JObject)?.Properties(), Enumerable.Empty(Of JProperty)())
                    member.Merges(f.Name) = CStr(f.Value)
                Next
                For Each i In If(TryCast(b("interests"), JObject)?.Properties(), Enumerable.Empty(Of JProperty)())
                    For Each g In l.Groupings
                        Dim n = g.Groups.FirstOrDefault(Function(x) McList.InterestId(g.Id, x) = i.Name)
                        If n Is Nothing Then Continue For
                        If Not member.Interests.ContainsKey(g.Id) Then member.Interests(g.Id) = New List(Of String)
                        member.Interests(g.Id).Remove(n)
                        If CBool(i.Value) Then member.Interests(g.Id).Add(n)
                    Next
                Next
                member.Changed = Date.UtcNow
                Return MemberJson(l, member)
            End If
            If member Is Nothing Then Throw NotFound()
            If p.Length = 5 AndAlso p(4) = "tags" Then
                For Each t As JObject In b("tags")
                    Dim tag = l.Segments.FirstOrDefault(Function(s) s.Type = "static" AndAlso s.Name = CStr(t("name")))
                    If tag Is Nothing Then
                        tag = New McSegment With {.Id = NextSegmentId(l), .Name = CStr(t("name"))}
                        l.Segments.Add(tag)
                    End If
                    tag.Emails.RemoveAll(Function(e) String.Equals(e, member.Email, StringComparison.OrdinalIgnoreCase))
                    If CStr(t("status")) = "active" Then tag.Emails.Add(member.Email)
                Next
                Return Nothing
            End If
            If method = "DELETE" Then
                member.Status = "archived" : member.Changed = Date.UtcNow
                Return Nothing
            End If
            Return MemberJson(l, member)
        End Function

        Private Function NextSegmentId(ByVal l As McList) As Integer
            Return If(l.Segments.Count = 0, 1, l.Segments.Max(Function(s) s.Id) + 1)
        End Function

        Private Function SegmentRoute(ByVal l As McList, ByVal method As String, ByVal p As String(), ByVal q As Specialized.NameValueCollection, ByVal b As JObject) As JToken
            If p.Length = 3 Then
                If method = "POST" Then
                    If l.Segments.Any(Function(x) x.Name = CStr(b("name"))) Then Throw Invalid("A segment named " & CStr(b("name")) & " already exists.")
                    Dim s As New McSegment With {.Id = NextSegmentId(l), .Name = CStr(b("name")), .Type = If(b("options") Is Nothing, "static", "saved"), .Options = TryCast(b("options"), JObject)}
                    s.Emails.AddRange(If(b("static_segment")?.Values(Of String)(), {}).Where(Function(e) l.Member(e) IsNot Nothing))
                    l.Segments.Add(s)
                    Return SegmentJson(l, s)
                End If
                Return Page(l.Segments.Where(Function(x) q("type") Is Nothing OrElse x.Type = q("type")).Select(Function(x) SegmentJson(l, x)), q, "segments")
            End If
            Dim seg = Found(l.Segments.FirstOrDefault(Function(x) x.Id.ToString() = p(3)))
            If p.Length = 4 Then
                Select Case method
                    Case "DELETE"
                        l.Segments.Remove(seg)
                        Return Nothing
                    Case "PATCH"
                        If b("name") IsNot Nothing Then seg.Name = CStr(b("name"))
                        If b("static_segment") IsNot Nothing Then
                            seg.Emails.Clear()
                            seg.Emails.AddRange(b("static_segment").Values(Of String)().Where(Function(e) l.Member(e) IsNot Nothing))
                        End If
                        If b("options") IsNot Nothing Then seg.Options = TryCast(b("options"), JObject)
                        seg.Updated = Date.UtcNow
                    Case "POST"
                        Dim added As New JArray(), removed As New JArray()
                        Dim errors = 0
                        For Each e In If(b("members_to_add")?.Values(Of String)(), {})
                            Dim m = l.Member(e)
                            If m Is Nothing Then errors += 1 : Continue For
                            If Not seg.Emails.Contains(m.Email, StringComparer.OrdinalIgnoreCase) Then seg.Emails.Add(m.Email) : added.Add(MemberJson(l, m))
                        Next
                        For Each e In If(b("members_to_remove")?.Values(Of String)(), {})
                            Dim m = l.Member(e)
                            If m Is Nothing OrElse seg.Emails.RemoveAll(Function(x) String.Equals(x, e, StringComparison.OrdinalIgnoreCase)) = 0 Then errors += 1 Else removed.Add(MemberJson(l, m))
                        Next
                        Return New JObject From {{"members_added", added}, {"members_removed", removed}, {"total_added", added.Count}, {"total_removed", removed.Count}, {"error_count", errors}}
                End Select
                Return SegmentJson(l, seg)
            End If
            If p.Length = 5 Then
                If method = "POST" Then
                    Dim m = Found(l.Member(CStr(b("email_address"))))
                    If Not seg.Emails.Contains(m.Email, StringComparer.OrdinalIgnoreCase) Then seg.Emails.Add(m.Email)
                    Return MemberJson(l, m)
                End If
                Dim all = q("include_unsubscribed") = "true" OrElse q("include_cleaned") = "true"
                Return Page(Members(l, seg, all).Select(Function(m) MemberJson(l, m)), q, "members")
            End If
            If seg.Emails.RemoveAll(Function(e) Hash(e) = p(5)) = 0 Then Throw NotFound()
            Return Nothing
        End Function

        Private Function CampaignJson(ByVal account As McAccount, ByVal c As McCampaign) As JObject
            Dim l = account.List(c.ListId)
            Return New JObject From {{"id", c.Id}, {"type", c.Type}, {"status", c.Status}, {"create_time", Stamp(c.Created)}, {"send_time", Stamp(c.SendTime)},
                {"emails_sent", c.Recipients.Count},
                {"recipients", New JObject From {{"list_id", c.ListId}, {"list_name", l?.Name}, {"segment_opts", If(c.SegmentOptions, JValue.CreateNull())},
                                                 {"recipient_count", If(l Is Nothing, 0, l.Members.Where(Function(m) m.Status = "subscribed" AndAlso Meets(l, m, c.SegmentOptions)).Count())}}},
                {"settings", New JObject From {{"subject_line", c.Subject}, {"title", c.Title}, {"from_name", c.FromName}, {"reply_to", c.ReplyTo}}}}
        End Function

        ''' <summary>What stands between a campaign and its sending: errors, warnings, and what passed.</summary>
        Private Function Checklist(ByVal account As McAccount, ByVal c As McCampaign) As JArray
            Dim l = account.List(c.ListId)
            Dim count = If(l Is Nothing, 0, l.Members.Where(Function(m) m.Status = "subscribed" AndAlso Meets(l, m, c.SegmentOptions)).Count())
            Dim items As New JArray()
            Dim add = Sub(ok As Boolean, failure As String, heading As String, passed As String, failed As String)
                          items.Add(New JObject From {{"type", If(ok, "success", failure)}, {"id", items.Count + 1}, {"heading", heading}, {"details", If(ok, passed, failed)}})
                      End Sub
            add(count > 0, "error", "List", $"The campaign goes to {count} subscribers of {l?.Name}.", "No subscriber of the list meets the campaign's segment.")
            add(Not String.IsNullOrEmpty(c.Subject), "error", "Subject line", "The subject line is set.", "The campaign has no subject line.")
            add(Not String.IsNullOrEmpty(c.FromName), "error", "From name", "The from name is set.", "The campaign has no from name.")
            add(If(c.ReplyTo, "").Contains("@"), "error", "Reply-to address", "The reply-to address is set.", "The campaign has no valid reply-to address.")
            add(Not String.IsNullOrEmpty(c.Html), "error", "Content", "The campaign has content.", "The campaign has no content.")
            add(Not String.IsNullOrEmpty(c.Text), "warning", "Plain-text version", "The campaign has a plain-text version.", "The campaign has no plain-text version.")
            Return items
        End Function

        Private Function CampaignRoute(ByVal account As McAccount, ByVal method As String, ByVal p As String(), ByVal q As Specialized.NameValueCollection, ByVal b As JObject) As JToken
            If p.Length = 1 Then
                If method = "POST" Then
                    Dim l = Found(account.List(CStr(b.SelectToken("recipients.list_id"))), "The list of the campaign doesn't exist.")
                    Dim n = account.AddCampaign(l, CStr(b.SelectToken("settings.title")), False)
                    Update(account, n, b)
                    Return CampaignJson(account, n)
                End If
                Dim cs = account.Campaigns.Where(Function(x) (q("list_id") Is Nothing OrElse x.ListId = q("list_id")) AndAlso (q("status") Is Nothing OrElse x.Status = q("status")))
                If q("sort_field") IsNot Nothing Then
                    Dim by As Func(Of McCampaign, Date) = If(q("sort_field") = "send_time", Function(x As McCampaign) If(x.SendTime, Date.MinValue), Function(x As McCampaign) x.Created)
                    cs = If(q("sort_dir") = "DESC", cs.OrderByDescending(by), cs.OrderBy(by))
                End If
                Return Page(cs.Select(Function(x) CampaignJson(account, x)), q, "campaigns")
            End If
            Dim c = Found(account.Campaign(p(1)))
            If p.Length = 2 Then
                Select Case method
                    Case "DELETE"
                        account.Campaigns.Remove(c)
                        Return Nothing
                    Case "PATCH"
                        Update(account, c, b)
                End Select
                Return CampaignJson(account, c)
            End If
            If p(2) = "send-checklist" Then
                Dim items = Checklist(account, c)
                Return New JObject From {{"is_ready", Not items.Any(Function(i) CStr(i("type")) = "error")}, {"items", items}}
            End If
            Dim ready = Not Checklist(account, c).Any(Function(i) CStr(i("type")) = "error")
            Select Case If(p.Length > 3, p(3), "")
                Case "replicate"
                    Dim copy = account.AddCampaign(account.List(c.ListId), c.Title & " (copy)", False)
                    copy.Subject = c.Subject : copy.FromName = c.FromName : copy.ReplyTo = c.ReplyTo : copy.Html = c.Html : copy.Text = c.Text : copy.Type = c.Type
                    copy.SegmentOptions = CType(c.SegmentOptions?.DeepClone(), JObject)
                    Return CampaignJson(account, copy)
                Case "schedule"
                    If c.Status <> "save" AndAlso c.Status <> "paused" Then Throw Invalid("This campaign cannot be scheduled.")
                    If Not ready Then Throw Invalid("This campaign isn't ready to be scheduled: see its send checklist.")
                    ' MailChimp accepts only a future time on a quarter hour; this stub accepts
                    ' any time, and a scheduled campaign keeps the status "schedule" here, since
                    ' nothing sends it when its time comes.
                    c.SendTime = Date.Parse(CStr(b("schedule_time")), Nothing, Globalization.DateTimeStyles.AdjustToUniversal Or Globalization.DateTimeStyles.AssumeUniversal)
                    c.Status = "schedule"
                Case "unschedule"
                    If c.Status <> "schedule" Then Throw Invalid("This campaign isn't scheduled.")
                    c.Status = "save" : c.SendTime = Nothing
                Case "send"
                    If c.Status <> "save" AndAlso c.Status <> "schedule" Then Throw Invalid("This campaign has already been sent.")
                    If Not ready Then Throw Invalid("This campaign isn't ready to be sent: see its send checklist.")
                    Dim l = account.List(c.ListId)
                    c.Recipients.Clear()
                    c.Recipients.AddRange(l.Members.Where(Function(m) m.Status = "subscribed" AndAlso Meets(l, m, c.SegmentOptions)).Select(Function(m) m.Email))
                    ' MailChimp sends in the background, and the campaign passes through
                    ' "sending"; this stub fixes the recipients and marks the campaign "sent" at
                    ' once.
                    c.Status = "sent" : c.SendTime = Date.UtcNow
                Case "test"
                    ' MailChimp also requires send_type (html or plaintext); this stub ignores it
                    ' and only records the addresses in Tests.
                    Dim emails = If(b("test_emails")?.Values(Of String)().ToList(), New List(Of String))
                    If emails.Count = 0 OrElse emails.Any(Function(e) Not e.Contains("@")) Then Throw Invalid("Please provide valid test e-mail addresses.")
                    c.Tests.AddRange(emails)
                Case Else
                    Throw NotFound()
            End Select
            Return Nothing
        End Function

        ''' <summary>A campaign's settings and recipients as the body gives them (an empty segment_opts: all).</summary>
        Private Sub Update(ByVal account As McAccount, ByVal c As McCampaign, ByVal b As JObject)
            Dim s = TryCast(b("settings"), JObject)
            If s IsNot Nothing Then
                If s("title") IsNot Nothing Then c.Title = CStr(s("title"))
                If s("subject_line") IsNot Nothing Then c.Subject = CStr(s("subject_line"))
                If s("from_name") IsNot Nothing Then c.FromName = CStr(s("from_name"))
                If s("reply_to") IsNot Nothing Then c.ReplyTo = CStr(s("reply_to"))
            End If
            Dim r = TryCast(b("recipients"), JObject)
            If r IsNot Nothing Then
                If r("list_id") IsNot Nothing Then c.ListId = Found(account.List(CStr(r("list_id"))), "The resource submitted could not be validated: list_id.").Id
                If r.ContainsKey("segment_opts") Then
                    Dim o = TryCast(r("segment_opts"), JObject)
                    c.SegmentOptions = If(o Is Nothing OrElse Not o.HasValues, Nothing, o)
                End If
            End If
        End Sub

        ''' <summary>Runs a batch's operations at once; its answers are at its response_body_url.</summary>
        Private Function Batch(ByVal account As McAccount, ByVal method As String, ByVal p As String(), ByVal b As JObject, ByVal root As String) As JToken
            Dim run As McBatch
            If method = "POST" Then
                run = New McBatch With {.Id = Guid.NewGuid().ToString("N").Substring(0, 10)}
                For Each op As JObject In b("operations")
                    ' The query string after "?" is dropped and the operation's "params" field is
                    ' ignored, so count, offset and filters in a batch fall back to their
                    ' defaults, unlike MailChimp, which applies params.
                    Dim path = CStr(op("path")).Trim("/"c).Split("?"c)
                    Dim status = 200
                    Dim answer As String
                    Try
                        Dim body = CStr(op("body"))
                        Dim result = Route(account, CStr(op("method")), path(0), New Specialized.NameValueCollection(), If(String.IsNullOrWhiteSpace(body), New JObject(), JObject.Parse(body)), root)
                        answer = If(result Is Nothing, "", result.ToString(Formatting.None))
                        If result Is Nothing Then status = 204
                    Catch pr As Problem
                        status = pr.Status
                        answer = New JObject From {{"title", pr.Title}, {"status", pr.Status}, {"detail", pr.Message}}.ToString(Formatting.None)
                    End Try
                    run.Results.Add(New JObject From {{"status_code", status}, {"operation_id", op("operation_id")}, {"response", answer}})
                Next
                account.Batches.Add(run)
            Else
                run = Found(account.Batches.FirstOrDefault(Function(x) x.Id = p(1)))
                If p.Length > 2 Then Return run.Results
            End If
            ' MailChimp's response_body_url points to a gzipped tar archive of JSON files, one per
            ' operation; here it points to this stub's own batches/<id>/response path, which
            ' returns the results as one JSON array.
            Return New JObject From {{"id", run.Id}, {"status", If(method = "POST", "pending", "finished")}, {"total_operations", run.Results.Count},
                {"finished_operations", run.Results.Count}, {"errored_operations", run.Results.Where(Function(r) CInt(r("status_code")) >= 400).Count()},
                {"response_body_url", root & "batches/" & run.Id & "/response"}}
        End Function
    End Module
End Namespace
