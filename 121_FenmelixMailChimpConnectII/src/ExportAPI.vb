' Downloads list members and campaign subscriber activity from MailChimp's export API 1.0 using
' plain HTTP GET requests. The URL builders join the data center's base URL with the endpoint path
' and apikey, and each private fetcher adds its own filter parameters. Each fetcher issues one
' request, turns a timeout into a readable exception and returns the whole body as text. The
' Friend methods pair a fetcher with GetEmails or GetMemberData, which read the body as
' newline-separated JSON arrays whose first row holds the column names.
' GetCampaignSubscriberActivity parses its own one-object-per-line format into MemberActivity
' items.
Imports System.IO
Imports System.Net
Imports System.Web.Script.Serialization
Imports Fenmelix.ActExpo
Imports Fenmelix.MailChimpConnectII.Lists
Imports Fenmelix.MailChimpConnectII.MailChimp
Imports ServiceStack.Text


Public Class ExportAPI

	''' <summary>
	''' These values are sent through ToString as the status parameter, so the member names are the
	''' exact lowercase words the service receives.
	''' </summary>
	Public Enum EmailStatus
		subscribed
		unsubscribed
		cleaned
	End Enum

	''' <summary>
	''' The URL ends with the apikey query parameter, so every caller appends further parameters
	''' starting with &amp;.
	''' </summary>
	Private Shared Function GetBaseURLForListFunction(APIKEY As String)
		Return String.Format("{0}/export/1.0/list?apikey={1}", GetBaseURL(APIKEY), APIKEY)
	End Function

	Private Shared Function GetBaseURLForCampaignFunction(APIKEY As String)
		Return String.Format("{0}/export/1.0/campaignSubscriberActivity?apikey={1}", GetBaseURL(APIKEY), APIKEY)
	End Function

	''' <summary>
	''' The service of the key's data center: the setting MailChimpServerURL under HKCU\Software\Fenmelix
	''' names another server (the data center as its path's first part), else MailChimp's host.
	''' </summary>
	Private Shared Function GetBaseURL(ByVal APIKEY As String) As String
		' A missing key or value reads as "" (VB's = treats Nothing as equal to ""), which selects
		' the default host built from the key's data center. With a setting S and data center D,
		' the base becomes S/D.
		Dim server As String = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Fenmelix", "MailChimpServerURL", ""))
		If server = "" Then Return String.Format("https://{0}.api.mailchimp.com", GetDataCenter(APIKEY))
		Return String.Format("{0}/{1}", server, GetDataCenter(APIKEY))
	End Function

	''' <summary>
	''' When since is given, it is added as the since parameter, formatted by
	''' MailChimpManager.DATE_FORMAT. The result is an empty list when the body is blank after
	''' trimming.
	''' </summary>
	Friend Shared Function GetCampaignSubscriberActivity(campaignId As String, APIKEY As String, Optional since As DateTime? = Nothing) As List(Of MemberActivity)
		Dim activities = New List(Of MemberActivity)()
		Dim wr As HttpWebRequest = Nothing

		If since IsNot Nothing Then
			wr = CType(WebRequest.Create(GetBaseURLForCampaignFunction(APIKEY) & "&id=" & campaignId & "&since=" & Format(since, MailChimpManager.DATE_FORMAT)), HttpWebRequest)
		Else
			wr = CType(WebRequest.Create(GetBaseURLForCampaignFunction(APIKEY) & "&id=" & campaignId), HttpWebRequest)
		End If

		Dim resp As WebResponse = Nothing

		' A timeout is rethrown with a readable message; other errors are rethrown as they are.
		Try
			resp = wr.GetResponse()
		Catch e As Exception
			If TypeOf e Is WebException Then
				If (CType(e, WebException)).Status = WebExceptionStatus.Timeout Then
					Throw New Exception("Connection to MailChimp Server timed out.")
				End If

			End If
			Throw
		End Try

		Dim reader As New StreamReader(resp.GetResponseStream())
		Dim data = reader.ReadToEnd().Trim()
		reader.Close()
		resp.Close()


		' Each non-empty line is one JSON object keyed by an address, e.g. {"a@b":[x]}. The first
		' colon splits it: Substring(1, comma - 1) keeps the quoted "a@b", and the activity text
		' drops the line's last character to give [x]. The two parts are then rewritten under the
		' email and activity names so that ServiceStack's FromJson can map them onto
		' MemberActivity.
		If data <> String.Empty Then
			Dim dataSplitNewLine As New List(Of String)()
			' Splits on line feed only; the Trim above removed the final newline, and any blank
			' line that remains is skipped below.
			dataSplitNewLine.AddRange(data.Split(ControlChars.Lf))
			Dim results As New List(Of String)()
			For Each str As String In dataSplitNewLine
				If str <> String.Empty Then
					Dim comma = str.IndexOf(":")
					Dim email = str.Substring(1, comma - 1)
					Dim activityString = str.Substring(comma + 1, str.Length - comma - 2)
					email = "{""email"":{""email"":" & email & "}"
					activityString = """activity"":" & activityString
					Dim fin = email & "," & activityString
					Dim parsed = fin.FromJson(Of MemberActivity)()
					activities.Add(parsed)
				End If
			Next
		End If
		Return activities
	End Function

	''' <summary>
	''' Static segments are filtered by a static_segment condition and saved segments by
	''' saved_segment_id. Both return the lowercased addresses that GetEmails finds under the list's
	''' e-mail column.
	''' </summary>
	Friend Shared Function GetStaticSegmentEmails(ByVal segmentID As String, ml As MailingList, apiKey As String) As List(Of String)
		Return GetEmails(GetDataByStaticSegment(segmentID, ml.Id, apiKey), ml)
	End Function

	Friend Shared Function GetSavedSegmentEmails(ByVal segmentID As String, ml As MailingList, apiKey As String) As List(Of String)
		Return GetEmails(GetDataBySavedSegment(segmentID, ml.Id, apiKey), ml)
	End Function

	''' <summary>
	''' Reads only the static-segment export and returns every column of each row, keyed by header
	''' name, rather than just the address.
	''' </summary>
	Friend Shared Function GetSegmentMembers(segmentID As String, listID As String, apiKey As String) As List(Of MailingListMember)
		Return GetMemberData(GetDataByStaticSegment(segmentID, listID, apiKey), listID)
	End Function


	Friend Shared Function GetListEmails(ml As MailingList, apiKey As String) As List(Of String)
		Return GetEmails(GetFullListData(ml.Id, apiKey), ml)
	End Function

	Friend Shared Function GetListMembers(listId As String, apiKey As String) As List(Of MailingListMember)
		Return GetMemberData(GetFullListData(listId, apiKey), listId)
	End Function

	Friend Shared Function GetGroupEmails(ml As MailingList, [group] As MailingGroup, apiKey As String) As List(Of String)
		Return GetEmails(GetFullListDataByGroup([group], ml.Id, apiKey), ml)
	End Function

	Friend Shared Function GetGroupMembers(listID As String, [group] As MailingGroup, apiKey As String) As List(Of MailingListMember)
		Return GetMemberData(GetFullListDataByGroup([group], listID, apiKey), listID)
	End Function

	Friend Shared Function GetEmailsByStatus(status As EmailStatus, ml As MailingList, apiKey As String) As List(Of String)
		Return GetEmails(GetFullListDataByStatus(status, ml.Id, apiKey), ml)
	End Function

	Friend Shared Function GetMembersModifiedSince(listId As String, since As DateTime, apiKey As String) As List(Of MailingListMember)
		Return GetMemberData(GetListDataChangedSince(listId, since, apiKey), listId)
	End Function


	''' <summary>
	''' Exports the whole list with no status, group or date filter and returns the raw body;
	''' GetEmails or GetMemberData does the parsing.
	''' </summary>
	Private Shared Function GetFullListData(listId As String, APIKEY As String) As String
		Dim data As String = Nothing
		Dim wr As HttpWebRequest = CType(WebRequest.Create(GetBaseURLForListFunction(APIKEY) & "&id=" & listId), HttpWebRequest)
		Dim resp As WebResponse = Nothing

		Try
			resp = wr.GetResponse()
		Catch e As Exception
			If TypeOf e Is WebException Then
				If (CType(e, WebException)).Status = WebExceptionStatus.Timeout Then
					Throw New Exception("Connection to MailChimp Server timed out.")
				End If

			End If
			Throw
		End Try

		Dim reader As New StreamReader(resp.GetResponseStream())
		data = reader.ReadToEnd()
		reader.Close()
		resp.Close()
		Return data


	End Function

	Private Shared Function GetListDataChangedSince(listId As String, since As DateTime, APIKEY As String) As String
		Dim data As String = Nothing
		' The same request as GetFullListData plus since, formatted with
		' MailChimpManager.DATE_FORMAT.
		Dim wr As HttpWebRequest = CType(WebRequest.Create(GetBaseURLForListFunction(APIKEY) & "&id=" & listId & "&since=" & Format(since, MailChimpManager.DATE_FORMAT)), HttpWebRequest)
		Dim resp As WebResponse = Nothing

		Try
			resp = wr.GetResponse()
		Catch e As Exception
			If TypeOf e Is WebException Then
				If (CType(e, WebException)).Status = WebExceptionStatus.Timeout Then
					Throw New Exception("Connection to MailChimp Server timed out.")
				End If

			End If
			Throw
		End Try

		Dim reader As New StreamReader(resp.GetResponseStream())
		data = reader.ReadToEnd()
		reader.Close()
		resp.Close()
		Return data


	End Function

	Private Shared Function GetFullListDataByStatus(status As EmailStatus, listId As String, APIKEY As String) As String
		Dim data As String = Nothing
		' status.ToString() gives subscribed, unsubscribed or cleaned, matching the enum member
		' name.
		Dim wr As HttpWebRequest = CType(WebRequest.Create(GetBaseURLForListFunction(APIKEY) & "&id=" & listId & "&status=" & status.ToString()), HttpWebRequest)
		Dim resp As WebResponse = Nothing

		Try
			resp = wr.GetResponse()
		Catch e As Exception
			If TypeOf e Is WebException Then
				If (CType(e, WebException)).Status = WebExceptionStatus.Timeout Then
					Throw New Exception("Connection to MailChimp Server timed out.")
				End If

			End If
			Throw
		End Try

		Dim reader As New StreamReader(resp.GetResponseStream())
		data = reader.ReadToEnd()
		reader.Close()
		resp.Close()
		Return data


	End Function

	Private Shared Function GetFullListDataByGroup([group] As MailingGroup, listId As String, APIKEY As String) As String
		Dim data As String = Nothing
		' Selects members whose interest grouping {0} (GroupingID) includes the value {1} (the
		' group Name, URL-encoded).
		Dim url As String = String.Format(GetBaseURLForListFunction(APIKEY) & "&id=" & listId & "&segment[match]=all" & "&segment[conditions][0][field]=interests-{0}" & "&segment[conditions][0][op]=all" & "&segment[conditions][0][value]={1}", [group].GroupingID, Uri.EscapeDataString([group].Name))
		' A group named "VIP Members" is sent as VIP%20Members by Uri.EscapeDataString, while
		' GroupingID is inserted unchanged into the field name interests-{id}.
		Dim wr As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
		Dim resp As WebResponse = Nothing
		Try
			resp = wr.GetResponse()
		Catch e As Exception
			If TypeOf e Is WebException Then
				If (CType(e, WebException)).Status = WebExceptionStatus.Timeout Then
					Throw New Exception("Connection to MailChimp Server timed out.")
				End If
			End If
			Throw
		End Try
		Dim reader As New StreamReader(resp.GetResponseStream())
		data = reader.ReadToEnd()
		reader.Close()
		resp.Close()
		Return data
	End Function

	Private Shared Function GetDataByStaticSegment(segmentID As String, listId As String, APIKEY As String) As String
		Dim data As String = Nothing
		' A single condition, with match set to all, selects members whose static_segment equals
		' segmentID.
		Dim wr As HttpWebRequest = CType(WebRequest.Create(GetBaseURLForListFunction(APIKEY) & "&id=" & listId & "&segment[match]=all" & "&segment[conditions][0][field]=static_segment" & "&segment[conditions][0][op]=eq" & "&segment[conditions][0][value]=" & segmentID), HttpWebRequest)
		Dim resp As WebResponse = Nothing

		Try
			resp = wr.GetResponse()
		Catch e As Exception
			If TypeOf e Is WebException Then
				If (CType(e, WebException)).Status = WebExceptionStatus.Timeout Then
					Throw New Exception("Connection to MailChimp Server timed out.")
				End If

			End If
			Throw
		End Try

		Dim reader As New StreamReader(resp.GetResponseStream())
		data = reader.ReadToEnd()
		reader.Close()
		resp.Close()
		Return data


	End Function

	Private Shared Function GetDataBySavedSegment(segmentID As String, listId As String, APIKEY As String) As String
		Dim data As String = Nothing
		' A saved segment is named by its id alone, and no conditions are sent.
		Dim wr As HttpWebRequest = CType(WebRequest.Create(GetBaseURLForListFunction(APIKEY) & "&id=" & listId & "&segment[saved_segment_id]=" & segmentID), HttpWebRequest)
		Dim resp As WebResponse = Nothing

		Try
			resp = wr.GetResponse()
		Catch e As Exception
			If TypeOf e Is WebException Then
				If (CType(e, WebException)).Status = WebExceptionStatus.Timeout Then
					Throw New Exception("Connection to MailChimp Server timed out.")
				End If

			End If
			Throw
		End Try

		Dim reader As New StreamReader(resp.GetResponseStream())
		data = reader.ReadToEnd()
		reader.Close()
		resp.Close()
		Return data


	End Function

	''' <summary>
	''' Finds the e-mail column in the header row, then returns that column of each later row,
	''' lowercased. Rows that are blank, fail to parse, are too short for the column or hold null in
	''' it are skipped without error.
	''' </summary>
	Private Shared Function GetEmails(data As String, ml As MailingList) As List(Of String)
		Dim emails As New List(Of String)()
		Dim rows = data.Split(ControlChars.Lf)

		Dim useField As Integer = -1
		Dim jss As New JavaScriptSerializer()
		' Row zero is the header and must parse as a JSON array; otherwise this line throws.
		' (Mono's serializer gives a JSON array as an ArrayList, taken as the array.)
		Dim obj = CType(jss.Deserialize(Of Object)(rows(0)), IEnumerable).Cast(Of Object)().ToArray()
		Dim upp = obj.GetUpperBound(0)
		For i As Integer = 0 To upp
			' Each header cell is compared case-insensitively with the e-mail field's DisplayName,
			' then with its Tag, and the first column matching either wins. For example, header
			' ["Email Address","First Name"] with DisplayName "Email Address" gives useField 0.
			If obj(i).ToString().ToLower() = ml.EmailMailingField.DisplayName.ToLower() Then
				useField = i
				Exit For
			End If
			If obj(i).ToString().ToLower() = ml.EmailMailingField.Tag.ToLower() Then
				useField = i
				Exit For
			End If
		Next

		' As a fallback, take the position of the field tagged email in ml.GetFields(); this gives
		' the right column only if the export's columns follow that field order.
		If useField = -1 Then
			Dim fields = ml.GetFields()
			For i As Integer = 0 To fields.Count - 1
				If fields(i).Tag.ToLower() = "email" Then
					useField = i
					Exit For
				End If
			Next
		End If

		If useField = -1 Then
			Throw New Exception("Unable to find the e-mail field in the list.")
		End If


		' Row 0 is the header, so members start at 1; the empty last row that a trailing newline
		' leaves is skipped by the check below.
		For i As Integer = 1 To rows.GetUpperBound(0)


			If rows(i) <> String.Empty Then
				Try
					Dim member = CType(jss.Deserialize(Of Object)(rows(i)), IEnumerable).Cast(Of Object)().ToArray()
					Try
						If member(useField) IsNot Nothing Then
							' An index past the end of a short row, or a value CStr can't convert,
							' throws here and is caught, so only that row is dropped.
							emails.Add(CStr(member(useField)).ToLower())
						End If
					Catch Ex As Exception

					End Try
				Catch exp As Exception
				End Try
			End If

		Next

		Return emails

	End Function


	''' <summary>
	''' Builds one MailingListMember for each non-blank row after the header, adding each value
	''' under the header name in the same position.
	''' </summary>
	Private Shared Function GetMemberData(data As String, listID As String) As List(Of MailingListMember)
		Dim members As New List(Of MailingListMember)

		Dim rows = data.Split(ControlChars.Lf)

		Dim serializer As New JavaScriptSerializer
		Dim fields As New List(Of String)
		' The header is optional: if it is blank or fails to parse, fields stays empty, and every
		' member is still added, just with no values.
		If rows(0) <> String.Empty Then
			Dim memberFieldRow As Object() = Nothing
			Try
				memberFieldRow = CType(serializer.Deserialize(Of Object)(rows(0)), IEnumerable).Cast(Of Object)().ToArray()
			Catch exp As Exception

			End Try
			If memberFieldRow IsNot Nothing Then
				Dim upp2 = memberFieldRow.GetUpperBound(0)
				For i As Integer = 0 To upp2
					fields.Add(CStr(memberFieldRow(i)))
				Next
			End If
		End If


		For i As Integer = 1 To rows.GetUpperBound(0)

			If rows(i) <> String.Empty Then
				Dim member = New MailingListMember(listID)
				Try
					' For example, header ["Email Address","FNAME"] and row ["a@b","Ann"] give
					' Add("Email Address","a@b") and Add("FNAME","Ann").
					Dim thismember As Object() = CType(serializer.Deserialize(Of Object)(rows(i)), IEnumerable).Cast(Of Object)().ToArray()
					For mi As Integer = 0 To thismember.GetUpperBound(0)

						If mi < fields.Count Then ' accounts for first line junk
							member.Add(fields(mi), CStr(thismember(mi)))
						End If
					Next
				Catch exp As Exception
				End Try
				' The member is added even when its row threw, holding whichever columns were
				' added before the failure.
				members.Add(member)
			End If

		Next

		Return members

	End Function
End Class
