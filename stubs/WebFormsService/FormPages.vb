' Part of the stand-in for the web-forms service: each form's page (form.aspx?ID=<form>, or
' ?SID=<series> for a series' first form; &Validating=<id> pre-fills an uploaded record) and its
' submission, which becomes a form result waiting for import: its values in the order of the
' form's fields, the form's field schema, the parent's reference value (a sub-record's form) or
' parent result (&PR=<result>; in a series, the series' relation to it), and the record it validates. Mandatory fields and a private form's
' credentials are checked first; then the form's triggers run: a ticket number (the next one, in
' the form's syntax) goes into its target field, and the e-mail to the submitter, its fields'
' [names] replaced by the values sent, goes into the outbox.
Imports System.Net

Namespace WebFormsService
    Partial Public Class AutomaticFormService

        Private Shared Function Value(ByVal el As XElement, ByVal path As String()) As String
            For Each name In path
                If el Is Nothing Then Return Nothing
                el = el.Element(Ns + name)
            Next
            Return If(el Is Nothing, Nothing, el.Value)
        End Function

        Private Function PageForm(ByVal query As Dictionary(Of String, String)) As XElement
            Dim id As String = Nothing
            If query.ContainsKey("SID") Then
                id = Value(Series.FirstOrDefault(Function(x) Value(x, {"ID"}) = query("SID")), {"Form1ID"})
            ElseIf query.ContainsKey("ID") Then
                id = query("ID")
            End If
            Return Forms.FirstOrDefault(Function(f) Value(f, {"ID"}) = id)
        End Function

        Private Shared Function Fields(ByVal form As XElement) As List(Of XElement)
            Return form.Element(Ns + "FieldDetailsAndSchemas")?.Elements().ToList()
        End Function

        Private Function UploadOf(ByVal query As Dictionary(Of String, String)) As Upload
            Return If(query.ContainsKey("Validating"), Uploads.FirstOrDefault(Function(u) u.ValidationID = query("Validating")), Nothing)
        End Function

        ''' <summary>The form's page; Nothing when there is no such form.</summary>
        Friend Function Page(ByVal query As Dictionary(Of String, String), Optional ByVal message As String = Nothing) As String
            SyncLock Me
                Dim form = PageForm(query)
                If form Is Nothing Then Return Nothing
                Dim upload = UploadOf(query)
                Dim prefill = If(upload?.Data?.Element(Ns + "ResultDataList")?.Elements().Select(Function(d) Value(d, {"Value"})).ToList(), New List(Of String))
                Dim html As New Text.StringBuilder()
                html.AppendFormat("<html><head><title>{0}</title></head><body><form method=""post"">", WebUtility.HtmlEncode(Value(form, {"Name"})))
                html.AppendFormat("<h1>{0}</h1><p>{1}</p>", Value(form, {"Data", "Title"}), Value(form, {"Data", "IntroductoryText"}))
                If message IsNot Nothing Then html.AppendFormat("<p class=""error"">{0}</p>", WebUtility.HtmlEncode(message))
                If Value(form, {"isPrivateAccess"}) = "true" Then html.Append("<label>User name <input name=""username""/></label><label>Password <input name=""password"" type=""password""/></label>")
                Dim reference = Value(form, {"CustomTableInfo", "MainTableReferenceFieldSchema", "Label"})
                If reference IsNot Nothing Then html.AppendFormat("<label>{0} <input name=""ref""/></label>", reference)
                Dim k = 0
                For Each f In If(Fields(form), New List(Of XElement)).Select(Function(x, i) New With {x, i})
                    Dim isDatabaseField = Value(f.x, {"RealName"}) <> Value(f.x, {"DisplayName"})
                    Dim shown = If(isDatabaseField AndAlso k < prefill.Count, prefill(k), Value(f.x, {"DefaultValue"}))
                    If isDatabaseField Then k += 1
                    If Value(f.x, {"Hidden"}) = "true" Then Continue For
                    html.AppendFormat("<label for=""f{0}"">{1}{2}</label>", f.i, If(Value(f.x, {"Label"}), Value(f.x, {"DisplayName"})), If(Value(f.x, {"Mandatory"}) = "true", " *", ""))
                    Dim items = Value(f.x, {"DropdownItems"})
                    If Value(f.x, {"FieldType"}) = "Checkbox" Then
                        html.AppendFormat("<input type=""checkbox"" name=""f{0}""/>", f.i)
                    ElseIf Not String.IsNullOrEmpty(items) Then
                        html.AppendFormat("<select name=""f{0}"">{1}</select>", f.i, String.Concat(items.Split("~"c).Select(Function(o) String.Format("<option>{0}</option>", WebUtility.HtmlEncode(o.Split("^"c).Last())))))
                    Else
                        html.AppendFormat("<input name=""f{0}"" value=""{1}""/>", f.i, WebUtility.HtmlEncode(If(shown, "")))
                    End If
                Next
                html.AppendFormat("<input type=""submit"" value=""{0}""/></form></body></html>", WebUtility.HtmlEncode(If(Value(form, {"Data", "SubmitButtonText"}), "Submit")))
                Return html.ToString()
            End SyncLock
        End Function

        ''' <summary>A submission of the form's page: a new result, or the page again with what is wrong.</summary>
        Friend Function Submit(ByVal query As Dictionary(Of String, String), ByVal posted As Dictionary(Of String, String), ByVal ip As String) As String
            SyncLock Me
                Dim form = PageForm(query)
                If form Is Nothing Then Return Nothing
                Dim formID = Value(form, {"ID"})
                Dim posts = Function(name As String) If(posted.ContainsKey(name), posted(name), "")
                If Value(form, {"isPrivateAccess"}) = "true" Then
                    Dim owner = If(Value(form, {"UseCredentialFrom"}), formID)
                    If Not Credentials.Any(Function(c) (Value(c, {"FormID"}) = formID OrElse Value(c, {"FormID"}) = owner) AndAlso Value(c, {"Username"}) = posts("username") AndAlso Value(c, {"Password"}) = posts("password") AndAlso Value(c, {"isActive"}) <> "false") Then
                        Return Page(query, "The user name or password is not valid.")
                    End If
                End If
                Dim r As New Result With {.FormID = formID, .IP = ip}
                Dim schema As New List(Of XElement)
                For Each f In If(Fields(form), New List(Of XElement)).Select(Function(x, i) New With {x, i})
                    Dim v As String
                    If Value(f.x, {"Hidden"}) = "true" Then
                        v = If(Value(f.x, {"DefaultValue"}), "")
                    ElseIf Value(f.x, {"FieldType"}) = "Checkbox" Then
                        v = If(posted.ContainsKey("f" & f.i), "on", "")
                    Else
                        v = posts("f" & f.i)
                    End If
                    If v = "" AndAlso Value(f.x, {"Mandatory"}) = "true" Then Return Page(query, String.Format("{0} is required.", If(Value(f.x, {"Label"}), Value(f.x, {"DisplayName"}))))
                    r.Values.Add(v)
                    schema.Add(Make("FieldSchemaData", "DisplayName", Value(f.x, {"DisplayName"}), "RealName", Value(f.x, {"RealName"}), "FieldType", If(Value(f.x, {"FieldType"}), "Text"),
                        "FieldLength", If(Value(f.x, {"FieldLength"}), "0"), "Disabled", If(Value(f.x, {"Disabled"}), "false")))
                Next
                ' The form's triggers on the server: the next ticket number into its target field, and
                ' the e-mail to the submitter.
                Dim ticket = form.Element(Ns + "TicketNumberSettings")
                Dim target = ticket?.Element(Ns + "Data")?.Element(Ns + "TargetField")
                If target IsNot Nothing Then
                    Dim number = CLng(Val(If(Value(ticket, {"NextNumber"}), "1")))
                    r.Values.Add(If(Value(ticket, {"Data", "Syntax"}), "[#]").Replace("[#]", number.ToString()))
                    schema.Add(Make("FieldSchemaData", "DisplayName", Value(target, {"DisplayName"}), "RealName", Value(target, {"RealName"}), "FieldType", If(Value(target, {"FieldType"}), "Text"), "FieldLength", "0", "Disabled", "false"))
                    SetMember(ticket, "TicketNumberSettings", "NextNumber", number + 1)
                End If
                Dim mail As XElement = Nothing
                If Settings.TryGetValue("EmailToSubmitterSettings|" & formID, mail) AndAlso mail.Element(Ns + "Data") IsNot Nothing Then
                    Dim named = Function(text As String) schema.Select(Function(x, i) New With {.Name = Value(x, {"DisplayName"}), .Value = r.Values(i)}).Aggregate(If(text, ""), Function(t, x) t.Replace("[" & x.Name & "]", x.Value))
                    Dim toField = Value(mail, {"Data", "EmailField"})
                    Dim at = schema.FindIndex(Function(x) Value(x, {"DisplayName"}) = toField)
                    If at >= 0 AndAlso r.Values(at) <> "" Then
                        Outbox.Add(New Mail With {.From = Value(mail, {"Data", "FromAddress"}), .To = r.Values(at), .Subject = named(Value(mail, {"Data", "Subject"})), .Body = named(Value(mail, {"Data", "Body"})).Replace("|", vbCrLf)})
                    End If
                End If
                r.Schema = Make("FieldSchema", "ID", If(Value(form, {"FieldSchemaID"}), formID), "CreateDate", CDate(form.Element(Ns + "EditDate")), "Data", schema, "FormID", formID, "EntityTypeID", Value(form, {"EntityTypeID"}))
                If posted.ContainsKey("ref") OrElse query.ContainsKey("PR") Then
                    ' A series' next form after its first: the parent is of the first form's kind, with the series' relation between the two.
                    Dim parentID = If(query.ContainsKey("PR"), Results.FirstOrDefault(Function(x) x.ID = query("PR"))?.FormID, Nothing)
                    Dim parentForm = If(parentID Is Nothing, Nothing, Forms.FirstOrDefault(Function(x) Value(x, {"ID"}) = parentID))
                    Dim series = If(parentForm Is Nothing, Nothing, Me.Series.FirstOrDefault(Function(x) Value(x, {"Form1ID"}) = Value(parentForm, {"ID"}) AndAlso (Value(x, {"Form2ID"}) = formID OrElse Value(x, {"Form3ID"}) = formID)))
                    r.Relation = Make("FormResultRelationship", "ChildResultID", r.ID, "ParentResultID", If(query.ContainsKey("PR"), query("PR"), Nothing),
                        "ReferenceValue", If(posted.ContainsKey("ref"), posted("ref"), Nothing), "ParentEntityType", If(series Is Nothing, Value(form, {"CustomTableInfo", "MainTable"}), Value(parentForm, {"EntityTypeID"})),
                        "Relation", series?.Element(Ns + "Settings")?.Element(Ns + If(Value(series, {"Form2ID"}) = formID, "Relation1to2", "Relation1to3")))
                End If
                Dim upload = UploadOf(query)
                If upload IsNot Nothing AndAlso upload.FormID = formID Then
                    r.RecordIDToValidate = upload.RecordID
                    upload.Validated = True
                End If
                Results.Add(r)
                Return String.Format("<html><body><p>{0}</p><p id=""result"">{1}</p></body></html>", If(Value(form, {"Data", "ThankYouMessage"}), "Thank you!"), r.ID)
            End SyncLock
        End Function
    End Class
End Namespace
