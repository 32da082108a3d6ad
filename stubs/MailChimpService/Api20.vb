' Stand-in for MailChimp's API 2.0 (the methods the second-generation add-on calls through its client
' library): POST /<dc>/2.0/<section>/<method>.json with the parameters as a JSON object, the answer JSON;
' an error answers with HTTP 500 and {"status": "error", "code", "name", "error"}, an unknown API key (or
' one of another data center) with code 104. On the same store as API 1.3, with what API 2.0 adds to it:
' a list's static segments (members by e-mail) and saved segments (conditions), a campaign's segment
' options (whom it goes to) and the addresses its tests were sent to, kept where the Marketing API v3
' keeps them (Store30.vb: a list's segments, static or saved; a campaign's segment options and tests).
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace MailChimpService
    Friend Module Api20

        Function Answer(ByVal store As MailChimpStore, ByVal dataCenter As String, ByVal method As String, ByVal request As Net.HttpListenerRequest, ByVal response As Net.HttpListenerResponse) As String
            Dim p As JObject
            Using reader As New IO.StreamReader(request.InputStream)
                Dim body = reader.ReadToEnd()
                p = If(body.Trim() = "", New JObject(), JObject.Parse(body))
            End Using
            Dim key = CStr(p("apikey"))
            Dim account = If(key Is Nothing, Nothing, store.Account(key, dataCenter))
            Dim reply As JToken
            If account Is Nothing Then
                reply = Failure(104, "Invalid_ApiKey", "Invalid MailChimp API Key: " & key)
            ElseIf method.StartsWith("lists/") Then
                reply = List(account, method.Substring(6).Replace(".json", ""), p)
            ElseIf method.StartsWith("campaigns/") OrElse method.StartsWith("reports/") Then
                reply = Campaign(account, method.Replace(".json", ""), p)
            Else
                Return Nothing
            End If
            If reply Is Nothing Then Return Nothing
            If TypeOf reply Is JObject AndAlso CStr(reply("status")) = "error" Then response.StatusCode = 500
            Return reply.ToString(Formatting.None)
        End Function

        Private Function Failure(ByVal code As Integer, ByVal name As String, ByVal message As String) As JObject
            Return New JObject From {{"status", "error"}, {"code", code}, {"name", name}, {"error", message}}
        End Function

        ''' <summary>An API 1.3 error answer ({"error", "code"}) as API 2.0 gives it.</summary>
        Private Function Failure(ByVal reply13 As String) As JObject
            Dim e = JObject.Parse(reply13)
            Return Failure(CInt(e("code")), "Error", CStr(e("error")))
        End Function

        Private Function Email(ByVal address As String) As JObject
            ' euid and leid are both the hash of the lower-cased address, which .NET may give
            ' differently in another process; the service issues lasting ids that differ from each
            ' other.
            Return New JObject From {{"email", address}, {"euid", address.ToLowerInvariant().GetHashCode().ToString("x")}, {"leid", address.ToLowerInvariant().GetHashCode().ToString("x")}}
        End Function

        Private Function BatchError(ByVal address As String, ByVal code As Integer, ByVal message As String) As JObject
            Return New JObject From {{"email", New JObject From {{"email", address}}}, {"code", code}, {"error", message}}
        End Function

        ''' <summary>The addresses of a batch ([{"email": ...}, ...]).</summary>
        Private Function Addresses(ByVal batch As JToken) As List(Of String)
            Return If(batch, New JArray()).Select(Function(e) CStr(e("email"))).ToList()
        End Function

        Private Function MemberInfo(ByVal l As McList, ByVal m As McMember) As JObject
            Dim merges As New JObject From {{"EMAIL", m.Email}}
            For Each kv In m.Merges
                merges(kv.Key) = kv.Value
            Next
            Return New JObject From {{"email", m.Email}, {"status", m.Status}, {"timestamp", MailChimpServer.Stamp(m.Changed)}, {"list_id", l.Id}, {"merges", merges}}
        End Function

        ''' <summary>Whether the member meets a segment's options (none: every member).</summary>
        Friend Function Selects(ByVal l As McList, ByVal m As McMember, ByVal options As JObject) As Boolean
            If options Is Nothing Then Return True
            If options("saved_segment_id") IsNot Nothing AndAlso options("saved_segment_id").Type <> JTokenType.Null Then
                Dim saved = l.Segments.FirstOrDefault(Function(s) s.Type = "saved" AndAlso CStr(s.Id) = CStr(options("saved_segment_id")))
                Return saved IsNot Nothing AndAlso Selects(l, m, saved.Options)
            End If
            Dim conditions = TryCast(options("conditions"), JArray)
            If conditions Is Nothing OrElse conditions.Count = 0 Then Return True
            Dim results = conditions.Select(Function(c) Condition(l, m, CStr(c("field")), CStr(c("op")), If(c("value").Type = JTokenType.Array, String.Join(",", c("value").Values(Of String)()), CStr(c("value"))))).ToList()
            Return If(CStr(options("match")) = "any", results.Any(Function(r) r), results.All(Function(r) r))
        End Function

        ''' <summary>One condition: a static segment (eq, ne), interest groups (all, one, none of the groups,
        ''' separated by commas) or a merge field's value (eq, ne, like, starts, ends; EMAIL too).</summary>
        Friend Function Condition(ByVal l As McList, ByVal m As McMember, ByVal field As String, ByVal op As String, ByVal value As String) As Boolean
            value = If(value, "")
            If field = "static_segment" Then
                Dim s = StaticSegment(l, value)
                Dim inIt = s IsNot Nothing AndAlso s.Emails.Contains(m.Email, StringComparer.OrdinalIgnoreCase)
                Return If(op = "ne" OrElse op = "static_not", Not inIt, inIt)
            End If
            Dim id As Integer
            If field IsNot Nothing AndAlso field.StartsWith("interests-") AndAlso Integer.TryParse(field.Substring(10), id) Then
                Dim groups = value.Split(","c).Select(Function(g) g.Trim()).ToList()
                Dim grouping = l.Groupings.FirstOrDefault(Function(g) g.Id = id)
                ' The Marketing API v3's conditions name interests by their ids.
                If grouping IsNot Nothing AndAlso op.StartsWith("interest") Then groups = grouping.Groups.Where(Function(n) groups.Contains(McList.InterestId(id, n))).ToList()
                If op = "interestcontains" Then op = "one"
                If op = "interestnotcontains" Then op = "none"
                If op = "none" Then Return Not groups.Any(Function(g) m.InGroup(id, g))
                If op = "one" Then Return groups.Any(Function(g) m.InGroup(id, g))
                Return groups.All(Function(g) m.InGroup(id, g))
            End If
            Dim tag = If(field, "").ToUpperInvariant()
            Dim actual = If(tag = "EMAIL", m.Email, If(m.Merges.ContainsKey(tag), m.Merges(tag), ""))
            Select Case op
                Case "eq", "is" : Return String.Equals(actual, value, StringComparison.OrdinalIgnoreCase)
                Case "ne", "not" : Return Not String.Equals(actual, value, StringComparison.OrdinalIgnoreCase)
                Case "like", "contains" : Return actual.IndexOf(value, StringComparison.OrdinalIgnoreCase) >= 0
                Case "starts" : Return actual.StartsWith(value, StringComparison.OrdinalIgnoreCase)
                Case "ends" : Return actual.EndsWith(value, StringComparison.OrdinalIgnoreCase)
            End Select
            Return False
        End Function

        ''' <summary>The subscribed members the options select.</summary>
        Private Function Recipients(ByVal l As McList, ByVal options As JObject) As List(Of McMember)
            Return l.WithStatus("subscribed").Where(Function(m) Selects(l, m, options)).ToList()
        End Function

        ''' <summary>The list's static segment (a tag, as the Marketing API v3 calls it) of that id.</summary>
        Private Function StaticSegment(ByVal l As McList, ByVal id As String) As McSegment
            Return l.Segments.FirstOrDefault(Function(s) s.Type = "static" AndAlso CStr(s.Id) = id)
        End Function

        Private Function StaticSegmentInfo(ByVal l As McList, ByVal s As McSegment) As JObject
            Return New JObject From {{"id", s.Id}, {"name", s.Name}, {"member_count", Recipients(l, StaticOptions(s)).Count},
                {"created_date", MailChimpServer.Stamp(s.Created)}, {"last_update", MailChimpServer.Stamp(s.Updated)}}
        End Function

        Private Function StaticOptions(ByVal s As McSegment) As JObject
            Return New JObject From {{"match", "all"}, {"conditions", New JArray(New JObject From {{"field", "static_segment"}, {"op", "eq"}, {"value", CStr(s.Id)}})}}
        End Function

        Private Function List(ByVal account As McAccount, ByVal method As String, ByVal p As JObject) As JToken
            If method = "list" Then
                ' filters, sort_field and sort_dir are ignored: lists always come newest first,
                ' whatever the request asks.
                Dim all = account.Lists.OrderByDescending(Function(x) x.Created).Select(Function(x) New JObject From {{"id", x.Id}, {"name", x.Name}, {"date_created", MailChimpServer.Stamp(x.Created)},
                    {"stats", New JObject From {{"member_count", x.WithStatus("subscribed").Count()}, {"unsubscribe_count", x.WithStatus("unsubscribed").Count()}, {"cleaned_count", x.WithStatus("cleaned").Count()}}}}).ToList()
                Dim limit = If(p("limit") Is Nothing, 25, CInt(p("limit"))), start = If(p("start") Is Nothing, 0, CInt(p("start")))
                Return New JObject From {{"total", all.Count}, {"data", New JArray(all.Skip(start * limit).Take(limit))}}
            End If
            Dim id = If(TypeOf p("id") Is JArray, CStr(p("id")(0)), CStr(If(p("id"), p("list_id"))))
            Dim l = account.List(id)
            If l Is Nothing Then Return Failure(200, "List_DoesNotExist", "Invalid MailChimp List ID: " & id)
            Select Case method
                Case "merge-vars"
                    ' show and size are fixed here, while the service reports each field's own
                    ' settings.
                    Dim fields = l.MergeFields.OrderBy(Function(f) f.Order).Select(Function(f) New JObject From {{"name", f.Name}, {"req", f.Required}, {"field_type", f.FieldType},
                        {"public", f.Public}, {"show", True}, {"order", f.Order}, {"tag", f.Tag}, {"size", 25}})
                    Return New JObject From {{"success_count", 1}, {"error_count", 0}, {"errors", New JArray()}, {"data", New JArray(New JObject From {{"id", l.Id}, {"name", l.Name}, {"merge_vars", New JArray(fields)}})}}
                Case "interest-groupings"
                    If l.Groupings.Count = 0 Then Return Failure(211, "List_InvalidOption", "This list does not have interest groups enabled")
                    Return New JArray(l.Groupings.Select(Function(g) New JObject From {{"id", g.Id}, {"name", g.Name}, {"form_field", "checkboxes"},
                        {"groups", New JArray(g.Groups.Select(Function(n, i) New JObject From {{"bit", 1 << i}, {"name", n}, {"display_order", i + 1}}))}}))
                Case "member-info"
                    Dim data As New JArray(), errors As New JArray()
                    For Each address In Addresses(p("emails"))
                        Dim m = l.Member(address)
                        If m Is Nothing Then errors.Add(BatchError(address, 232, "The email address passed does not exist on this list")) Else data.Add(MemberInfo(l, m))
                    Next
                    Return New JObject From {{"success_count", data.Count}, {"error_count", errors.Count}, {"errors", errors}, {"data", data}}
                Case "member-activity"
                    Dim data As New JArray()
                    For Each address In Addresses(p("emails"))
                        Dim acts = account.Campaigns.Where(Function(c) c.ListId = l.Id).SelectMany(Function(c) c.Activity.Where(Function(a) String.Equals(a.Email, address, StringComparison.OrdinalIgnoreCase)).Select(Function(a) New JObject From {
                            {"action", a.Action}, {"timestamp", MailChimpServer.Stamp(a.Timestamp)}, {"url", a.Url}, {"type", a.Type}, {"campaign_id", c.Id}}))
                        data.Add(New JObject From {{"email", New JObject From {{"email", address}}}, {"activity", New JArray(acts)}})
                    Next
                    Return New JObject From {{"success_count", data.Count}, {"error_count", 0}, {"data", data}}
                Case "subscribe"
                    Dim address = CStr(p.SelectToken("email.email"))
                    ' double_optin and send_welcome are ignored, so a valid address is subscribed
                    ' at once instead of waiting for the member's confirmation, as the service
                    ' does by default.
                    Dim failed = Api13.Subscribe(l, address, TryCast(p("merge_vars"), JObject), CBool(If(p("update_existing"), False)), CBool(If(p("replace_interests"), True)))
                    Return If(failed Is Nothing, Email(address), Failure(failed))
                Case "batch-subscribe"
                    Dim adds As New JArray(), updates As New JArray(), errors As New JArray()
                    For Each entry As JObject In If(p("batch"), New JArray())
                        Dim address = CStr(entry.SelectToken("email.email"))
                        Dim existed = address IsNot Nothing AndAlso l.Member(address) IsNot Nothing AndAlso l.Member(address).Status = "subscribed"
                        Dim failed = Api13.Subscribe(l, address, TryCast(entry("merge_vars"), JObject), CBool(If(p("update_existing"), False)), CBool(If(p("replace_interests"), True)))
                        If failed IsNot Nothing Then
                            Dim e = JObject.Parse(failed)
                            errors.Add(BatchError(address, CInt(e("code")), CStr(e("error"))))
                        ElseIf existed Then
                            updates.Add(Email(address))
                        Else
                            adds.Add(Email(address))
                        End If
                    Next
                    Return New JObject From {{"add_count", adds.Count}, {"adds", adds}, {"update_count", updates.Count}, {"updates", updates}, {"error_count", errors.Count}, {"errors", errors}}
                Case "batch-unsubscribe"
                    ' send_goodbye and send_notify are ignored; no goodbye or notice e-mail is
                    ' sent for any address.
                    Dim deleteMember = CBool(If(p("delete_member"), False))
                    Dim errors As New JArray()
                    For Each address In Addresses(p("batch"))
                        Dim m = l.Member(address)
                        If m Is Nothing Then
                            errors.Add(BatchError(address, 232, "There is no record of """ & address & """ in the database"))
                        ElseIf deleteMember Then
                            l.Members.Remove(m)
                        ElseIf m.Status <> "subscribed" Then
                            errors.Add(BatchError(address, 215, address & " is not subscribed to list " & l.Name))
                        Else
                            m.Status = "unsubscribed" : m.Changed = Date.UtcNow
                        End If
                    Next
                    Dim count = Addresses(p("batch")).Count
                    Return New JObject From {{"success_count", count - errors.Count}, {"error_count", errors.Count}, {"errors", errors}}
                Case "segment-test"
                    Return New JObject From {{"total", Recipients(l, TryCast(p("options"), JObject)).Count}}
                Case "segments"
                    Dim type = CStr(p("type"))
                    Dim result As New JObject()
                    If type Is Nothing OrElse type = "static" Then result("static") = New JArray(l.Segments.Where(Function(s) s.Type = "static").Select(Function(s) StaticSegmentInfo(l, s)))
                    If type Is Nothing OrElse type = "saved" Then result("saved") = New JArray(l.Segments.Where(Function(s) s.Type = "saved").Select(Function(s) New JObject From {{"id", s.Id}, {"name", s.Name},
                        {"segment_opts", s.Options}, {"segment_text", String.Join(" and ", If(s.Options?("conditions"), New JArray()).Select(Function(c) CStr(c("field")) & " " & CStr(c("op")) & " " & CStr(c("value"))))},
                        {"created_date", MailChimpServer.Stamp(s.Created)}, {"last_update", MailChimpServer.Stamp(s.Updated)}}))
                    Return result
                Case "static-segments"
                    Return New JArray(l.Segments.Where(Function(s) s.Type = "static").Select(Function(s) StaticSegmentInfo(l, s)))
                Case "static-segment-add"
                    Dim s As New McSegment With {.Id = If(l.Segments.Count = 0, 1, l.Segments.Max(Function(x) x.Id) + 1), .Name = CStr(p("name"))}
                    l.Segments.Add(s)
                    Return New JObject From {{"id", s.Id}}
            End Select
            Dim segment = StaticSegment(l, CStr(p("seg_id")))
            If segment Is Nothing Then Return Failure(-100, "ValidationError", "Invalid static segment id: " & CStr(p("seg_id")))
            Select Case method
                Case "segment-update"
                    segment.Name = CStr(p.SelectToken("opts.name")) : segment.Updated = Date.UtcNow
                    Return New JObject From {{"complete", True}}
                Case "static-segment-del"
                    l.Segments.Remove(segment)
                    Return New JObject From {{"complete", True}}
                Case "static-segment-reset"
                    segment.Emails.Clear() : segment.Updated = Date.UtcNow
                    Return New JObject From {{"complete", True}}
                Case "static-segment-members-add", "static-segment-members-del"
                    Dim adding = method.EndsWith("add")
                    Dim errors As New JArray()
                    Dim done = 0
                    For Each address In Addresses(p("batch"))
                        Dim m = l.Member(If(address, ""))
                        Dim inIt = segment.Emails.Contains(If(address, ""), StringComparer.OrdinalIgnoreCase)
                        If adding AndAlso (m Is Nothing OrElse m.Status <> "subscribed") Then
                            errors.Add(BatchError(address, 215, address & " is not subscribed to list " & l.Name))
                        ElseIf Not adding AndAlso Not inIt Then
                            errors.Add(BatchError(address, 215, address & " is not in the segment " & segment.Name))
                        Else
                            If adding AndAlso Not inIt Then segment.Emails.Add(m.Email)
                            If Not adding Then segment.Emails.RemoveAll(Function(x) String.Equals(x, address, StringComparison.OrdinalIgnoreCase))
                            done += 1
                        End If
                    Next
                    segment.Updated = Date.UtcNow
                    Return New JObject From {{"success_count", done}, {"error_count", errors.Count}, {"errors", errors}}
            End Select
            Return Nothing
        End Function

        Private Function CampaignInfo(ByVal c As McCampaign) As JObject
            Return New JObject From {{"id", c.Id}, {"list_id", c.ListId}, {"title", c.Title}, {"subject", c.Subject}, {"status", c.Status},
                {"send_time", MailChimpServer.Stamp(c.SendTime)}, {"emails_sent", c.Recipients.Count}, {"segment_opts", If(c.SegmentOptions, JValue.CreateNull())}}
        End Function

        Private Function Campaign(ByVal account As McAccount, ByVal method As String, ByVal p As JObject) As JToken
            If method = "campaigns/list" Then
                Dim f = If(TryCast(p("filters"), JObject), New JObject())
                Dim statuses = If(CStr(f("status")), "").Split({","c}, StringSplitOptions.RemoveEmptyEntries)
                Dim since = If(f("sendtime_start") Is Nothing, Date.MinValue, Date.Parse(CStr(f("sendtime_start")), Globalization.CultureInfo.InvariantCulture))
                Dim all = account.Campaigns.Where(Function(c) (f("list_id") Is Nothing OrElse c.ListId = CStr(f("list_id"))) AndAlso (statuses.Length = 0 OrElse statuses.Contains(c.Status)) AndAlso
                    (since = Date.MinValue OrElse (c.SendTime.HasValue AndAlso c.SendTime.Value >= since))).Select(AddressOf CampaignInfo).ToList()
                Dim limit = If(p("limit") Is Nothing, 25, CInt(p("limit"))), start = If(p("start") Is Nothing, 0, CInt(p("start")))
                Return New JObject From {{"total", all.Count}, {"data", New JArray(all.Skip(start * limit).Take(limit))}, {"errors", New JArray()}}
            End If
            If method = "campaigns/segment-test" Then
                Dim l = account.List(CStr(p("list_id")))
                If l Is Nothing Then Return Failure(200, "List_DoesNotExist", "Invalid MailChimp List ID: " & CStr(p("list_id")))
                Return New JObject From {{"total", Recipients(l, TryCast(p("options"), JObject)).Count}}
            End If
            Dim cmp = account.Campaign(CStr(p("cid")))
            If cmp Is Nothing Then Return Failure(300, "Campaign_DoesNotExist", "Invalid Campaign ID: " & CStr(p("cid")))
            Dim list = account.List(cmp.ListId)
            Dim draft = cmp.Status = "save" OrElse cmp.Status = "paused"
            Select Case method
                Case "campaigns/content"
                    Return New JObject From {{"html", cmp.Html}, {"text", cmp.Text}}
                Case "campaigns/ready"
                    Dim count = Recipients(list, cmp.SegmentOptions).Count
                    ' Only three checks are made here (status, recipients, subject line), fewer
                    ' than the service runs before it calls a campaign ready.
                    Dim items As New JArray(New JObject From {{"type", If(draft, "success", "error")}, {"heading", "Status"}, {"details", "The campaign is " & cmp.Status & "."}},
                                            New JObject From {{"type", If(count > 0, "success", "error")}, {"heading", "Recipients"}, {"details", count & " recipient(s)."}},
                                            New JObject From {{"type", If(String.IsNullOrEmpty(cmp.Subject), "error", "success")}, {"heading", "Subject Line"}, {"details", If(cmp.Subject, "")}})
                    Return New JObject From {{"is_ready", items.All(Function(i) CStr(i("type")) = "success")}, {"items", items}}
                Case "campaigns/replicate"
                    Dim copy As New McCampaign With {.Id = Guid.NewGuid().ToString("N").Substring(0, 10), .ListId = cmp.ListId, .Title = cmp.Title & " (copy)", .Subject = cmp.Subject,
                        .Status = "save", .Html = cmp.Html, .Text = cmp.Text, .SegmentOptions = If(cmp.SegmentOptions Is Nothing, Nothing, CType(cmp.SegmentOptions.DeepClone(), JObject))}
                    account.Campaigns.Add(copy)
                    Return CampaignInfo(copy)
                Case "campaigns/update"
                    Dim value = p("value")
                    Select Case CStr(p("name"))
                        Case "options"
                            If value("title") IsNot Nothing Then cmp.Title = CStr(value("title"))
                            If value("subject") IsNot Nothing Then cmp.Subject = CStr(value("subject"))
                        Case "segment_opts"
                            If Not draft Then Return Failure(313, "Campaign_InvalidStatus", "This campaign has been sent and can't be changed.")
                            Dim opts = TryCast(value, JObject)
                            cmp.SegmentOptions = If(opts Is Nothing OrElse Not opts.HasValues, Nothing, opts)
                        Case Else
                            Return Failure(312, "Campaign_InvalidOption", "Invalid option: " & CStr(p("name")))
                    End Select
                    Return New JObject From {{"data", CampaignInfo(cmp)}, {"errors", New JArray()}}
                Case "campaigns/delete"
                    account.Campaigns.Remove(cmp)
                    Return New JObject From {{"complete", True}}
                Case "campaigns/send-test"
                    ' No test e-mail is sent: the addresses are only recorded on the campaign.
                    cmp.Tests.AddRange(p("test_emails").Values(Of String)().Select(Function(e) e.Trim()))
                    Return New JObject From {{"complete", True}}
                Case "campaigns/send", "campaigns/schedule"
                    If Not draft Then Return Failure(313, "Campaign_InvalidStatus", "The campaign is " & cmp.Status & ".")
                    If method.EndsWith("schedule") Then
                        cmp.Status = "schedule"
                        cmp.SendTime = Date.Parse(CStr(p("schedule_time")), Globalization.CultureInfo.InvariantCulture)
                    Else
                        ' Sending delivers no mail: the campaign is only marked sent and the
                        ' addresses of the members the segment options select are recorded as its
                        ' recipients.
                        Dim members = Recipients(list, cmp.SegmentOptions)
                        If members.Count = 0 Then Return Failure(311, "Campaign_InvalidContent", "The campaign has no recipients.")
                        cmp.Status = "sent" : cmp.SendTime = Date.UtcNow
                        cmp.Recipients.AddRange(members.Select(Function(m) m.Email))
                    End If
                    Return New JObject From {{"complete", True}}
                Case "campaigns/unschedule"
                    If cmp.Status <> "schedule" Then Return Failure(313, "Campaign_InvalidStatus", "The campaign is " & cmp.Status & ".")
                    cmp.Status = "save" : cmp.SendTime = Nothing
                    Return New JObject From {{"complete", True}}
                Case "reports/sent-to", "reports/opened"
                    Dim o = If(TryCast(p("opts"), JObject), New JObject())
                    Dim rows As List(Of JObject)
                    If method.EndsWith("sent-to") Then
                        Dim status = CStr(o("status"))
                        rows = {"sent", "hard", "soft"}.Where(Function(s) String.IsNullOrEmpty(status) OrElse s = status).SelectMany(Function(s) cmp.Delivered(s).Select(Function(e) New JObject From {
                            {"member", MemberInfo(list, If(list.Member(e), New McMember With {.Email = e}))}, {"status", s}})).ToList()
                    Else
                        rows = cmp.Opens().Select(Function(x) New JObject From {{"member", MemberInfo(list, If(list.Member(x.Key), New McMember With {.Email = x.Key}))}, {"opens", x.Value}}).ToList()
                    End If
                    Dim limit = If(o("limit") Is Nothing, 25, CInt(o("limit"))), start = If(o("start") Is Nothing, 0, CInt(o("start")))
                    Return New JObject From {{"total", rows.Count}, {"data", New JArray(rows.Skip(start * limit).Take(limit))}}
            End Select
            Return Nothing
        End Function
    End Module
End Namespace
