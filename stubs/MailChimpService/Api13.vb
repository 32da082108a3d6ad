' Stand-in for MailChimp's API 1.3 (the methods the first-generation add-on calls through its client
' library): POST /<dc>/1.3/?method=<name> with the parameters as a JSON object, the answer JSON; an
' unknown API key (or one of another data center) gets error 104.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace MailChimpService
    Friend Module Api13

        Function Answer(ByVal store As MailChimpStore, ByVal dataCenter As String, ByVal request As Net.HttpListenerRequest) As String
            Dim p As JObject
            Using reader As New IO.StreamReader(request.InputStream)
                Dim body = reader.ReadToEnd()
                p = If(body.Trim() = "", New JObject(), JObject.Parse(body))
            End Using
            Dim key = CStr(p("apikey"))
            Dim account = If(key Is Nothing, Nothing, store.Account(key, dataCenter))
            If account Is Nothing Then Return MailChimpServer.ErrorReply(104, "Invalid MailChimp API Key: " & key)
            Dim method = request.QueryString("method")
            If method = "lists" Then Return Page(account.Lists.Select(AddressOf ListInfo), p).ToString(Formatting.None)
            If method = "campaigns" Then
                Dim listId = CStr(p.SelectToken("filters.list_id"))
                Return Page(account.Campaigns.Where(Function(c) listId Is Nothing OrElse c.ListId = listId).Select(Function(c) CampaignInfo(account, c)), p).ToString(Formatting.None)
            End If
            If method.StartsWith("campaign") Then
                Dim c = account.Campaign(CStr(p("cid")))
                If c Is Nothing Then Return MailChimpServer.ErrorReply(300, "Invalid Campaign ID: " & CStr(p("cid")))
                Return Campaign(method, c, p)
            End If
            Dim l = account.List(CStr(p("id")))
            If l Is Nothing Then Return MailChimpServer.ErrorReply(200, "Invalid MailChimp List ID: " & CStr(p("id")))
            Return List(method, l, p)
        End Function

        ''' <summary>One page ("start" the page number, "limit" its size) of the items, with their total.</summary>
        Private Function Page(ByVal items As IEnumerable(Of JToken), ByVal p As JObject) As JObject
            Dim limit = If(p("limit") Is Nothing, 25, CInt(p("limit"))), start = If(p("start") Is Nothing, 0, CInt(p("start")))
            Dim all = items.ToList()
            Return New JObject From {{"total", all.Count}, {"data", New JArray(all.Skip(start * limit).Take(limit))}}
        End Function

        Private Function ListInfo(ByVal l As McList) As JToken
            Return New JObject From {{"id", l.Id}, {"name", l.Name}, {"date_created", MailChimpServer.Stamp(l.Created)},
                {"stats", New JObject From {{"member_count", l.WithStatus("subscribed").Count()}, {"unsubscribe_count", l.WithStatus("unsubscribed").Count()},
                                            {"cleaned_count", l.WithStatus("cleaned").Count()}, {"grouping_count", l.Groupings.Count}}}}
        End Function

        Private Function CampaignInfo(ByVal account As McAccount, ByVal c As McCampaign) As JToken
            Return New JObject From {{"id", c.Id}, {"list_id", c.ListId}, {"title", c.Title}, {"subject", c.Subject}, {"status", c.Status},
                {"send_time", MailChimpServer.Stamp(c.SendTime)}, {"emails_sent", c.Recipients.Count}}
        End Function

        Private Function MemberInfo(ByVal l As McList, ByVal m As McMember) As JObject
            Dim merges As New JObject From {{"EMAIL", m.Email}}
            For Each kv In m.Merges
                merges(kv.Key) = kv.Value
            Next
            merges("GROUPINGS") = New JArray(l.Groupings.Select(Function(g) New JObject From {{"id", g.Id}, {"name", g.Name}, {"groups", String.Join(", ", If(m.Interests.ContainsKey(g.Id), m.Interests(g.Id), New List(Of String)))}}))
            ' The member's id here is the hash of the address text, which .NET may give
            ' differently in another process, and email_type is always html; the service keeps a
            ' lasting id for each member and reports the format the member chose.
            Return New JObject From {{"id", m.Email.GetHashCode().ToString("x")}, {"email", m.Email}, {"email_type", "html"}, {"merges", merges},
                {"status", m.Status}, {"timestamp", MailChimpServer.Stamp(m.Changed)}, {"list_id", l.Id}}
        End Function

        Private Function List(ByVal method As String, ByVal l As McList, ByVal p As JObject) As String
            Select Case method
                Case "listMembers"
                    Dim status = If(CStr(p("status")), "subscribed")
                    Return Page(l.WithStatus(status).Select(Function(m) New JObject From {{"email", m.Email}, {"timestamp", MailChimpServer.Stamp(m.Changed)}}), p).ToString(Formatting.None)
                Case "listMemberInfo"
                    Dim data As New JArray()
                    Dim errors = 0
                    For Each email In p("email_address").Values(Of String)()
                        Dim m = l.Member(email)
                        If m Is Nothing Then
                            errors += 1
                            data.Add(New JObject From {{"email_address", email}, {"error", "The email address passed does not exist on this list"}})
                        Else
                            data.Add(MemberInfo(l, m))
                        End If
                    Next
                    Return New JObject From {{"success", data.Count - errors}, {"errors", errors}, {"data", data}}.ToString(Formatting.None)
                Case "listSubscribe"
                    Dim merges = TryCast(p("merge_vars"), JObject)
                    ' double_optin, send_welcome and the other subscription flags are ignored, so
                    ' a valid address is subscribed at once; the service by default leaves it
                    ' pending until the member confirms by e-mail.
                    Dim result = Subscribe(l, CStr(p("email_address")), merges, CBool(If(p("update_existing"), False)), CBool(If(p("replace_interests"), True)))
                    Return If(result Is Nothing, "true", result)
                Case "listBatchSubscribe"
                    Dim added = 0, updated = 0
                    Dim errors As New JArray()
                    For Each entry As JObject In p("batch")
                        Dim email = CStr(entry.Properties().FirstOrDefault(Function(x) x.Name.ToUpperInvariant() = "EMAIL")?.Value)
                        Dim existed = email IsNot Nothing AndAlso l.Member(email) IsNot Nothing AndAlso l.Member(email).Status = "subscribed"
                        ' As in listSubscribe, double_optin is ignored here, so each valid address
                        ' of the batch becomes subscribed at once instead of pending.
                        Dim result = Subscribe(l, email, entry, CBool(If(p("update_existing"), False)), CBool(If(p("replace_interests"), True)))
                        If result IsNot Nothing Then
                            Dim e = JObject.Parse(result)
                            errors.Add(New JObject From {{"email", email}, {"code", e("code")}, {"message", e("error")}})
                        ElseIf existed Then
                            updated += 1
                        Else
                            added += 1
                        End If
                    Next
                    Return New JObject From {{"add_count", added}, {"update_count", updated}, {"error_count", errors.Count}, {"errors", errors}}.ToString(Formatting.None)
                Case "listUnsubscribe"
                    Dim m = l.Member(CStr(p("email_address")))
                    If m Is Nothing Then Return MailChimpServer.ErrorReply(232, "There is no record of """ & CStr(p("email_address")) & """ in the database")
                    If m.Status <> "subscribed" Then Return MailChimpServer.ErrorReply(215, CStr(p("email_address")) & " is not subscribed to list " & l.Name)
                    ' delete_member, send_goodbye and send_notify are ignored: the member is never
                    ' removed and no e-mail goes out, only the status changes.
                    m.Status = "unsubscribed" : m.Changed = Date.UtcNow
                    Return "true"
                Case "listMergeVars"
                    ' show, default and size are fixed values in this stub; the service reports
                    ' each merge field's own settings.
                    Return New JArray(l.MergeFields.OrderBy(Function(f) f.Order).Select(Function(f) New JObject From {{"name", f.Name}, {"req", f.Required}, {"field_type", f.FieldType},
                        {"public", f.Public}, {"show", True}, {"order", f.Order.ToString()}, {"default", ""}, {"size", "25"}, {"tag", f.Tag}})).ToString(Formatting.None)
                Case "listMergeVarAdd"
                    Dim tag = CStr(p("tag")).ToUpperInvariant()
                    If l.MergeFields.Any(Function(f) f.Tag = tag) Then Return MailChimpServer.ErrorReply(254, "A Merge Field with the tag """ & tag & """ already exists for this list.")
                    Dim o = If(TryCast(p("options"), JObject), New JObject())
                    l.MergeFields.Add(New McMergeField With {.Tag = tag, .Name = CStr(p("name")), .FieldType = If(CStr(o("field_type")), "text"),
                        .Required = CBool(If(o("req"), False)), .Public = CBool(If(o("public"), True)), .Order = l.MergeFields.Max(Function(f) f.Order) + 1})
                    Return "true"
                Case "listMergeVarDel"
                    Dim tag = CStr(p("tag")).ToUpperInvariant()
                    Dim field = l.MergeFields.FirstOrDefault(Function(f) f.Tag = tag)
                    If field Is Nothing OrElse tag = "EMAIL" Then Return MailChimpServer.ErrorReply(251, "Merge Field " & tag & " does not exist or can't be deleted")
                    l.MergeFields.Remove(field)
                    For Each m In l.Members
                        m.Merges.Remove(tag)
                    Next
                    Return "true"
                Case "listInterestGroupings"
                    If l.Groupings.Count = 0 Then Return MailChimpServer.ErrorReply(211, "This list does not have interest groups enabled")
                    Return New JArray(l.Groupings.Select(Function(g) New JObject From {{"id", g.Id}, {"name", g.Name}, {"form_field", "checkboxes"},
                        {"groups", New JArray(g.Groups.Select(Function(n, i) New JObject From {{"bit", CStr(1 << i)}, {"name", n}, {"display_order", CStr(i + 1)},
                            {"subscribers", l.WithStatus("subscribed").Count(Function(m) m.InGroup(g.Id, n))}}))}})).ToString(Formatting.None)
            End Select
            Return Nothing
        End Function

        ''' <summary>Subscribes an address with its merge values and groups (GROUPINGS: id or name, and its
        ''' groups); Nothing when it went, else the error's answer.</summary>
        Friend Function Subscribe(ByVal l As McList, ByVal email As String, ByVal merges As JObject, ByVal updateExisting As Boolean, ByVal replaceInterests As Boolean) As String
            If email Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(email, "^[^@\s]+@[^@\s]+\.[^@\s]+$") Then Return MailChimpServer.ErrorReply(502, "Invalid Email Address: " & email)
            Dim m = l.Member(email)
            If m IsNot Nothing AndAlso m.Status = "subscribed" AndAlso Not updateExisting Then Return MailChimpServer.ErrorReply(214, email & " is already subscribed to list " & l.Name)
            If m Is Nothing Then
                m = New McMember With {.Email = email}
                l.Members.Add(m)
            End If
            m.Status = "subscribed" : m.Changed = Date.UtcNow
            If merges Is Nothing Then Return Nothing
            For Each prop In merges.Properties()
                Dim tag = prop.Name.ToUpperInvariant()
                If tag = "GROUPINGS" Then
                    If replaceInterests Then m.Interests.Clear()
                    For Each g As JObject In prop.Value
                        Dim grouping = l.Groupings.FirstOrDefault(Function(x) (g("id") IsNot Nothing AndAlso g("id").Type <> JTokenType.Null AndAlso CStr(g("id")) = CStr(x.Id)) OrElse CStr(g("name")) = x.Name)
                        If grouping Is Nothing Then Return MailChimpServer.ErrorReply(270, "Invalid interest grouping: " & CStr(g("name")))
                        Dim names = If(g("groups").Type = JTokenType.Array, g("groups").Values(Of String)(), CStr(g("groups")).Split(","c)).Select(Function(n) n.Trim()).ToList()
                        Dim unknown = names.FirstOrDefault(Function(n) Not grouping.Groups.Contains(n))
                        If unknown IsNot Nothing Then Return MailChimpServer.ErrorReply(270, """" & unknown & """ is not a valid Interest Group for the list")
                        If Not m.Interests.ContainsKey(grouping.Id) Then m.Interests(grouping.Id) = New List(Of String)
                        m.Interests(grouping.Id) = m.Interests(grouping.Id).Union(names).ToList()
                    Next
                ElseIf tag <> "EMAIL" AndAlso l.MergeFields.Any(Function(f) f.Tag = tag) Then
                    m.Merges(tag) = CStr(prop.Value)
                End If
            Next
            Return Nothing
        End Function

        Private Function Campaign(ByVal method As String, ByVal c As McCampaign, ByVal p As JObject) As String
            Select Case method
                Case "campaignStats"
                    Dim opens = c.Opens().ToList()
                    Dim clicks = c.Activity.Where(Function(a) a.Action = "click").ToList()
                    ' syntax_errors, abuse_reports, forwards and forwards_opens are always 0 here,
                    ' whereas the service counts them.
                    Return New JObject From {{"syntax_errors", 0}, {"hard_bounces", c.Delivered("hard").Count()}, {"soft_bounces", c.Delivered("soft").Count()},
                        {"unsubscribes", c.Activity.Where(Function(a) a.Action = "unsub").Count()}, {"abuse_reports", 0}, {"forwards", 0}, {"forwards_opens", 0},
                        {"opens", opens.Sum(Function(o) o.Value)}, {"unique_opens", opens.Count}, {"clicks", clicks.Count},
                        {"unique_clicks", clicks.Select(Function(a) a.Email.ToLowerInvariant()).Distinct().Count()}, {"emails_sent", c.Recipients.Count}}.ToString(Formatting.None)
                Case "campaignContent"
                    Return New JObject From {{"html", c.Html}, {"text", c.Text}}.ToString(Formatting.None)
                Case "campaignMembers"
                    Dim status = CStr(p("status"))
                    Dim rows = {"sent", "hard", "soft"}.Where(Function(s) String.IsNullOrEmpty(status) OrElse s = status).SelectMany(Function(s) c.Delivered(s).Select(Function(e) New JObject From {{"email", e}, {"status", s}, {"absplit_group", ""}, {"tz_group", ""}}))
                    Return Page(rows, p).ToString(Formatting.None)
                Case "campaignOpenedAIM"
                    Return Page(c.Opens().Select(Function(o) New JObject From {{"email", o.Key}, {"open_count", o.Value}}), p).ToString(Formatting.None)
            End Select
            Return Nothing
        End Function
    End Module
End Namespace
