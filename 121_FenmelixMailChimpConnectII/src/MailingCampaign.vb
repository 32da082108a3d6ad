' Wraps one remote mailing campaign, identified by Id and authorised by ApiKey, and exposes its
' segment targeting, scheduling, sending, renaming, readiness, status and report queries. Most
' operations build a fresh MailChimpManager from ApiKey and this object, make one or more calls,
' and reduce the reply to a Boolean, a count or a list. Exceptions from those calls are appended
' to LastExceptions rather than thrown, so a False, zero or empty result should be read together
' with that list. The segment methods test their options against MailingList.Id before writing
' them to the campaign. GetStatus and SendSettings read only the locally held Status, SentTime and
' Campaign values, which callers must fill in first.
Imports Fenmelix.MailChimpConnectII.MailChimp
Imports System.Windows.Forms
Imports Fenmelix.MailChimpConnectII.Reports
Imports Fenmelix.MailChimpConnectII.Reports.Opened
Imports Fenmelix.MailChimpConnectII.Campaigns
Imports Fenmelix.MailChimpConnectII.Lists

Public Class MailingCampaign

    ''' <summary>
    ''' Supplies the list Id for segment tests and the static segments, groups and saved segments
    ''' that SendSettings resolves conditions against.
    ''' </summary>
    Public Property MailingList As MailingList
    Public Property Id As String
    Public Property Name As String
    Public Property ApiKey As String
    ''' <summary>
    ''' Copied unchanged into SendSettings.SendTime.
    ''' </summary>
    Public Property SentTime As Nullable(Of DateTime)
    ''' <summary>
    ''' Matched by GetStatus against the lowercased StatusEnum names, so only lowercase text such as
    ''' "sent" maps to a known status.
    ''' </summary>
    Public Property Status As String
    ''' <summary>
    ''' SendSettings reads SegmentOpts from this object, so it must be set before SendSettings is
    ''' called.
    ''' </summary>
    Public Property Campaign As Campaigns.Campaign
    Public Property Log As ACTExpo.Files.TraceLog

    ''' <summary>
    ''' Receives exceptions swallowed by the remote calls; no method here clears it, so it grows
    ''' across calls on the same instance.
    ''' </summary>
    Public Property LastExceptions As New List(Of Exception)

    Private _Stats As Dictionary(Of String, Object)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Leaves Status, SentTime and Campaign unset; GetStatus returns Unknown until Status is
    ''' assigned.
    ''' </summary>
    Public Sub New(id As String, title As String, mailingList As MailingList, ApiKey As String, log As ACTExpo.Files.TraceLog)
        Me.Id = id
        Me.Name = title
        Me.MailingList = mailingList
        Me.ApiKey = ApiKey
        Me.Log = log
    End Sub

    ''' <summary>
    ''' Returns Nothing unless GetStatus is Sent; since is passed through unchanged, so Nothing asks
    ''' for no lower time bound.
    ''' </summary>
    Public Function GetSubscriberActivity(Optional since As Nullable(Of DateTime) = Nothing) As List(Of MemberActivity)
        If Me.GetStatus = StatusEnum.Sent Then
            Return ExportAPI.GetCampaignSubscriberActivity(Me.Id, Me.ApiKey, since)
        End If
        Return Nothing
    End Function

    Public Function RemoveSegmentAssignment() As Boolean
        Dim result As Boolean
        ' A new manager per call means no connection state is shared between the methods of this
        ' class.
        Dim MngCampaign As New MailChimpManager(ApiKey, Me)
        Dim segmentOptions As New List(Of CampaignSegmentCriteria)
        'Segment options to remove all segment assignment
        Dim updateresult As CampaignUpdateResult = Nothing
        Try
            ' Sends an empty criteria list as the segment options, clearing any targeting; success
            ' requires a reply whose Errors collection is empty.
            updateresult = MngCampaign.UpdateCampaign(Me.Id, "segment_opts", segmentOptions)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try
        If Not updateresult Is Nothing Then
            If updateresult.Errors.Count = 0 Then
                result = True
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Targets the campaign at one static segment, but only after the service's segment test counts
    ''' exactly as many members as the segment reports locally.
    ''' </summary>
    Public Function AssignToSegment(segment As MailingStaticSegment) As Boolean
        Dim result As Boolean
        Dim MngCampaign As New MailChimpManager(ApiKey, Me)
        Dim option1 As New CampaignSegmentCriteria
        option1.Field = "static_segment"
        option1.Operator = "eq"
        option1.Value = segment.Id
        Dim segmentOptions As New Campaigns.CampaignSegmentOptions
        segmentOptions.Match = "all"
        segmentOptions.Conditions = {option1}.ToList
        Dim testresult As CampaignSegmentTestResult = Nothing
        Try
            testresult = MngCampaign.CampaignSegmentTest(Me.MailingList.Id, segmentOptions)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try
        If Not testresult Is Nothing Then
            ' If the counts differ, for example a test total of 480 against a MemberCount of 500,
            ' nothing is written and the result stays False.
            If testresult.Total = segment.MemberCount Then
                'Option matches the total
                Dim updateresult As CampaignUpdateResult = Nothing
                Try
                    updateresult = MngCampaign.UpdateCampaign(Me.Id, "segment_opts", segmentOptions)
                Catch ex As Exception
                    LastExceptions.Add(ex)
                End Try
                If Not updateresult Is Nothing Then
                    If updateresult.Errors.Count = 0 Then
                        Try
                            ' Reads the conditions echoed back by the update to confirm the first
                            ' one names this segment; any exception here, such as an empty list,
                            ' leaves the result False.
                            If updateresult.Data.SegmentOpts.Conditions(0).Value = segment.Id Then
                                result = True
                            End If
                        Catch
                        End Try
                    End If
                End If
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Uses only the saved segment's Id, with no match mode or conditions, as the segment options.
    ''' </summary>
    Public Function AssignToSegment(segment As MailingSavedSegment) As Boolean
        Dim result As Boolean
        Dim MngCampaign As New MailChimpManager(ApiKey, Me)
        Dim segmentOptions As New Campaigns.CampaignSegmentOptions
        segmentOptions.SavedSegmentId = segment.Id
        Dim testresult As CampaignSegmentTestResult = Nothing
        Try
            testresult = MngCampaign.CampaignSegmentTest(Me.MailingList.Id, segmentOptions)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try
        ' Any non-Nothing test result allows the update; unlike the static-segment overload, the
        ' member count is not compared.
        If Not testresult Is Nothing Then
            Dim updateresult As CampaignUpdateResult = Nothing
            Try
                updateresult = MngCampaign.UpdateCampaign(Me.Id, "segment_opts", segmentOptions)
            Catch ex As Exception
                LastExceptions.Add(ex)
            End Try
            If Not updateresult Is Nothing Then
                If updateresult.Errors.Count = 0 Then
                    Try
                        result = True
                    Catch
                    End Try
                End If
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Targets the campaign at the members of one interest group; as with saved segments, a
    ''' returned test result is enough to proceed.
    ''' </summary>
    Public Function AssignToGroup(group As MailingGroup) As Boolean
        Dim result As Boolean
        Dim mngCampaign As New MailChimpManager(ApiKey, Me)
        Dim option1 As New CampaignSegmentCriteria
        ' The field combines a fixed prefix with the grouping id, for example a GroupingID of 7
        ' gives "interests-7"; SendSettings later strips that prefix to find the group again.
        option1.Field = $"interests-{group.GroupingID}"
        option1.Operator = "all"
        option1.Value = group.InnerGroup.Name
        Dim segmentOptions As New Campaigns.CampaignSegmentOptions
        segmentOptions.Match = "all"
        segmentOptions.Conditions = {option1}.ToList
        Dim testresult As CampaignSegmentTestResult = Nothing
        Try
            testresult = mngCampaign.CampaignSegmentTest(Me.MailingList.Id, segmentOptions)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try
        If Not testresult Is Nothing Then
            Dim updateresult As CampaignUpdateResult = Nothing
            Try
                updateresult = mngCampaign.UpdateCampaign(Me.Id, "segment_opts", segmentOptions)
            Catch ex As Exception
                LastExceptions.Add(ex)
            End Try
            If Not updateresult Is Nothing Then
                If updateresult.Errors.Count = 0 Then
                    Try
                        result = True
                    Catch
                    End Try
                End If
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Makes a remote request on every read and returns the report's Total, or 0 when the request
    ''' fails.
    ''' </summary>
    Public ReadOnly Property GetEmailsSentCount As Integer
        Get
            Dim result As Integer
            Dim mngCampaign As New MailChimpManager(ApiKey, Me)
            Dim lastReportsSentTo As Reports.SentToMembers = Nothing
            Try
                ' Nothing is passed for the limits, so only the Total of the reply is used here.
                lastReportsSentTo = mngCampaign.GetReportSentTo(Id, Nothing)
            Catch ex As Exception
                LastExceptions.Add(ex)
            End Try
            If Not lastReportsSentTo Is Nothing Then
                result = lastReportsSentTo.Total
            End If
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Function searches for the members of a campaign
    ''' </summary>
    Public Function GetCampaignMembers(status As MailingCampaignMember.StatusType, Optional label As Label = Nothing, Optional progressbar As ProgressBar = Nothing) As List(Of MailingCampaignMember)
        ' Collects all report entries first and converts them to MailingCampaignMember objects
        ' only after every page has been requested.
        Dim result As New List(Of MailingCampaignMember)
        Dim lastReportData As New List(Of SentToMemberData)
        Dim mngCampaign As New MailChimpManager(ApiKey, Me)
        Dim limits As New SentToLimits
        ' The page size of 100 is also hard-coded in the page count, range text and progress
        ' arithmetic below.
        limits.Limit = 100
        Dim statustext As String = "e-mails"
        ' Label text is set only when a label is given; any status other than the three named
        ' keeps the generic "e-mails" wording.
        If Not label Is Nothing Then
            Select Case status
                Case MailingCampaignMember.StatusType.sent
                    statustext = "sent e-mails"
                Case MailingCampaignMember.StatusType.hard
                    statustext = "hard-bounced e-mails"
                Case MailingCampaignMember.StatusType.soft
                    statustext = "soft-bounced e-mails"
            End Select
            label.Text = $"Retrieving {statustext} (1-100)"
        End If
        If Not progressbar Is Nothing Then
            progressbar.Value = 0
        End If
        ' The zero value of StatusType sends no Status filter, so every sent-to entry is returned.
        If status <> 0 Then
            limits.Status = status.ToString
        End If
        Dim report As SentToMembers = Nothing
        Try
            report = mngCampaign.GetReportSentTo(Id, limits)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try
        If Not report Is Nothing Then
            lastReportData.AddRange(report.Data.ToArray)
            Dim total As Integer = report.Total
            ' The first request already returned entries 1-100, so further pages are needed only
            ' above 100.
            If total > 100 Then
                'Go to extra pages...
                Dim calls As Integer = Int((total + 99) / 100)
                Dim i As Integer
                For i = 1 To calls - 1
                    ' Start is set to the page number i, not to an entry offset.
                    limits.Start = i
                    report = Nothing
                    Dim fromcount As Integer = i * 100 + 1
                    Dim tocount As Integer = (i + 1) * 100
                    If tocount > total Then
                        tocount = total
                    End If
                    If Not label Is Nothing Then
                        label.Text = $"Retrieving {statustext} ({fromcount}-{tocount})"
                    End If
                    If Not progressbar Is Nothing Then
                        ' For a total of 250 the two extra pages show 101-200 at 40 and 201-250 at
                        ' 80 (10100 / 250 and 20100 / 250, rounded to Integer).
                        progressbar.Value = (fromcount * 100) / total
                    End If
                    Try
                        report = mngCampaign.GetReportSentTo(Id, limits)
                    Catch ex As Exception
                        LastExceptions.Add(ex)
                    End Try
                    ' A failed page is skipped without retry, so the list can be shorter than
                    ' Total while LastExceptions holds the cause.
                    If Not report Is Nothing Then
                        lastReportData.AddRange(report.Data.ToArray)
                    End If
                Next
            End If
            For Each sentto In lastReportData
                result.Add(New MailingCampaignMember(sentto.Member, sentto.Status))
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Function to search all e-mails that are opened at least one time (with an open count).
    ''' </summary>
    Public Function GetOpenedEmails(Optional label As Label = Nothing, Optional progressbar As ProgressBar = Nothing) As List(Of MailingCampaignMember)
        ' Follows the same paging scheme as GetCampaignMembers, but over the opened-members report
        ' and without a status filter.
        Dim result As New List(Of MailingCampaignMember)
        Dim lastReportData As New List(Of OpenedMemberData)
        Dim mngCampaign As New MailChimpManager(ApiKey, Me)
        Dim limits As New OpenLimits
        limits.Limit = 100
        If Not label Is Nothing Then
            label.Text = "Retrieving opened e-mails (1-100)"
        End If
        If Not progressbar Is Nothing Then
            progressbar.Value = 0
        End If
        Dim report As OpenedMembers = Nothing
        Try
            report = mngCampaign.GetReportOpened(Id, limits)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try
        If Not report Is Nothing Then
            lastReportData.AddRange(report.Data.ToArray)
            Dim total As Integer = report.Total
            If total > 100 Then
                'Go to extra pages...
                Dim calls As Integer = Int((total + 99) / 100)
                Dim i As Integer
                For i = 1 To calls - 1
                    limits.Start = i
                    report = Nothing
                    Dim fromcount As Integer = i * 100 + 1
                    Dim tocount As Integer = (i + 1) * 100
                    If tocount > total Then
                        tocount = total
                    End If
                    If Not label Is Nothing Then
                        label.Text = $"Retrieving opened e-mails ({fromcount}-{tocount})"
                    End If
                    If Not progressbar Is Nothing Then
                        progressbar.Value = (fromcount * 100) / total
                    End If
                    Try
                        report = mngCampaign.GetReportOpened(Id, limits)
                    Catch ex As Exception
                        LastExceptions.Add(ex)
                    End Try
                    If Not report Is Nothing Then
                        lastReportData.AddRange(report.Data.ToArray)
                    End If
                Next
            End If
            For Each opened In lastReportData
                ' Each member is built with its open count rather than a send status.
                result.Add(New MailingCampaignMember(opened.Member, opened.OpenCount))
            Next
        End If
        Return result
    End Function


    ''' <summary>
    ''' Function to retrieve a report if a campaign is ready to send out.
    ''' </summary>
    Public Function Ready(Optional ByRef items As List(Of CampaignReadyCheckItem) = Nothing) As Boolean
        ' items is overwritten only when a report is returned; on failure the caller's list is
        ' left as it was and the result is False.
        Dim result As Boolean
        Dim mngCampaign As New MailChimpManager(ApiKey, Me)
        Dim report As Campaigns.CampaignReadyResult = Nothing
        Try
            report = mngCampaign.IsCampaignReady(Id)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try
        If Not report Is Nothing Then
            result = report.IsReady
            items = report.Items
        End If
        Return result
    End Function

    ''' <summary>
    ''' GetStatus relies on these values running 0 to 6 in declaration order, because it uses a
    ''' name's index as the value.
    ''' </summary>
    Public Enum StatusEnum As Integer
        Unknown = 0
        Save = 1
        Paused = 2
        Schedule = 3
        Sending = 4
        Sent = 5
        ' The status the plug-in (035) also takes as sent; the service gives no campaign this status.
        status_Error = 6
    End Enum

    Public ReadOnly Property GetStatus As StatusEnum
        Get
            ' Stays Unknown when Status is Nothing or matches no lowercased name.
            Dim result As StatusEnum = StatusEnum.Unknown
            Dim i As Integer
            Dim names() As String = [Enum].GetNames(GetType(StatusEnum))
            Dim upperbound As Integer = names.GetUpperBound(0)
            For i = 0 To upperbound
                ' The comparison is case-sensitive against the lowercased name, so "sent" maps to
                ' Sent (index 5) while "Sent" stays Unknown.
                If [Enum].GetNames(GetType(StatusEnum))(i).ToLower = Status Then
                    result = i
                End If
            Next
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Success means the update returned campaign data; Name is then taken from the returned Title,
    ''' not from newName.
    ''' </summary>
    Public Function Rename(newName As String) As Boolean
        Dim result As Boolean
        Dim mngCampaign As New MailChimpManager(ApiKey, Me)
        Dim option1 As New RenameOption
        option1.Title = newName
        Dim updateresult As CampaignUpdateResult = Nothing
        Try
            ' The title is sent under the "options" key rather than "segment_opts", so segment
            ' targeting is not touched.
            updateresult = mngCampaign.UpdateCampaign(Me.Id, "options", option1)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try
        If Not updateresult Is Nothing Then
            If Not updateresult.Data Is Nothing Then
                Me.Name = updateresult.Data.Title
                result = True
            End If
        End If
        Return result
    End Function

    Public Function Schedule(sendDate As Date) As Boolean
        Dim result As Boolean
        Dim mngCampaign As New MailChimpManager(ApiKey, Me)
        Dim actionresult As CampaignActionResult = Nothing
        Try
            ' Nothing is passed as the third scheduling argument; success is the Complete flag of
            ' the action reply.
            actionresult = mngCampaign.ScheduleCampaign(Me.Id, sendDate, Nothing)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try
        If Not actionresult Is Nothing Then
            result = actionresult.Complete
        End If
        Return result
    End Function

    Public Function Unschedule() As Boolean
        Dim result As Boolean
        Dim mngCampaign As New MailChimpManager(ApiKey, Me)
        Dim actionresult As CampaignActionResult = Nothing
        Try
            ' Returns False both when the request throws and when the service reports the action
            ' incomplete.
            actionresult = mngCampaign.UnscheduleCampaign(Me.Id)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try
        If Not actionresult Is Nothing Then
            result = actionresult.Complete
        End If
        Return result
    End Function

    Public Function Send() As Boolean
        Dim result As Boolean
        Dim mngCampaign As New MailChimpManager(ApiKey, Me)
        Dim actionresult As CampaignActionResult = Nothing
        Try
            ' Sending is requested without checking Ready or GetStatus first; callers can call
            ' Ready to see blocking items.
            actionresult = mngCampaign.SendCampaign(Me.Id)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try
        If Not actionresult Is Nothing Then
            result = actionresult.Complete
        End If
        Return result
    End Function

    Public Function SendTest(emailList As List(Of String)) As Boolean
        Dim result As Boolean
        Dim mngCampaign As New MailChimpManager(ApiKey, Me)
        Dim actionresult As CampaignActionResult = Nothing
        Try
            ' The test mail goes to the given addresses in "html" form; the campaign's own
            ' recipients are not used.
            actionresult = mngCampaign.SendCampaignTest(Me.Id, emailList, "html")
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try
        If Not actionresult Is Nothing Then
            result = actionresult.Complete
        End If
        Return result
    End Function

    Public Function Pause() As Boolean
        Dim result As Boolean
        Dim mngCampaign As New MailChimpManager(ApiKey, Me)
        Dim actionresult As CampaignActionResult = Nothing
        Try
            ' As with the other actions, the result reflects only the Complete flag of the reply.
            actionresult = mngCampaign.PauseCampaign(Me.Id)
        Catch ex As Exception
            LastExceptions.Add(ex)
        End Try
        If Not actionresult Is Nothing Then
            result = actionresult.Complete
        End If
        Return result
    End Function


    ''' <summary>
    ''' Describes who the campaign targets from the locally held Campaign.SegmentOpts: all members
    ''' when there are no segment options, otherwise a static segment, an interest group, a saved
    ''' segment or an unknown segment.
    ''' </summary>
    Public Function SendSettings() As SendSettings
        Dim result As New SendSettings

        Dim currentStatus As StatusEnum = GetStatus
        'Send Date day for the sent campaign
        result.SendTime = SentTime
        'If the campaign has a static segment,...

        If Not Campaign.SegmentOpts Is Nothing Then
            'Determine segment options for the campaign
            'Populate all options in the SendSettings object.
            result.IsAllMembers = False
            Dim result1 As Boolean
            ' When segment options exist but have no conditions, IsAllMembers is False and no
            ' segment, group or unknown flag is set.
            If Not Campaign.SegmentOpts.Conditions Is Nothing AndAlso Campaign.SegmentOpts.Conditions.Count > 0 Then
                For Each condition In Campaign.SegmentOpts.Conditions
                    ' Each condition is recorded as "field operator value extra" until the loop
                    ' exits at a static segment.
                    result.ConditionSyntaxes.Add($"{condition.Field} {condition.Operator} {condition.Value} {condition.Extra}")
                    If condition.Field = "static_segment" Then
                        'A static segment is used...
                        'Retrieve the static segment (name) based on the id
                        Dim segmentid As String = condition.Value
                        ' Looks the segment up by id among the list's static segments; the False
                        ' argument is passed through to StaticSegments.
                        For Each staticsegment In MailingList.StaticSegments(False)
                            If staticsegment.Id = segmentid Then
                                result.StaticSegment = staticsegment
                                result1 = True
                                Exit For
                            End If
                        Next
                        ' Leaves the conditions loop at the first static-segment condition even
                        ' when no segment matched; in that case result1 stays False and the
                        ' saved-segment lookup below still runs.
                        Exit For
                    ElseIf condition.Field.StartsWith("interests-") Then
                        ' Strips the prefix to recover the grouping id, for example "interests-7"
                        ' gives "7".
                        Dim groupid As String = condition.Field.Replace("interests-", "")
                        Dim group As MailingGroup = MailingList.GetGroupFromId(groupid)
                        If Not group Is Nothing Then
                            result.MailingGroup = group
                            ' A matched group does not end the loop, so later conditions are still
                            ' recorded and examined.
                            result1 = True
                        End If
                    End If
                Next
                ' Only when no static segment or group was identified are the whole segment
                ' options matched against the list's saved segments.
                If Not result1 Then
                    'No static segment condition was written until this point...
                    Dim savedsegment As MailingSavedSegment = MailingList.GetSavedSegmentFromSegmentOptions(Campaign.SegmentOpts, False)
                    If Not savedsegment Is Nothing Then
                        result.SavedSegment = savedsegment
                    Else
                        result.IsUnknownSegment = True
                    End If
                End If
            End If
        Else
            result.IsAllMembers = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Function to retrieve a list of mailinglist fields (based on the mailinglist object) that are used in the campaign
    ''' </summary>
    ''' <returns>Returns a list of MailingField objects</returns>
    Public Function UsedFields(list As MailingList) As List(Of MailingField)
        Dim result As New List(Of MailingField)
        Dim mngCampaign As New MailChimpManager(ApiKey, Me)
        ' Unlike the other methods, a failure here is not caught, so exceptions propagate to the
        ' caller instead of going to LastExceptions.
        Dim c As Campaigns.CampaignContent = mngCampaign.GetCampaignContent(Me.Id, "archive", Nothing)
        ' In the archive HTML the opening brackets are entity-encoded but the closing ones are
        ' not. For example, "&lt;&lt;First Name>>" yields "First Name". A tag containing ">"
        ' does not match.
        Dim regex As New System.Text.RegularExpressions.Regex("&lt;&lt;[^>]*>>")
        Dim matches As System.Text.RegularExpressions.MatchCollection = regex.Matches(c.Html)
        Dim fieldnames As New List(Of String)
        If matches.Count > 0 Then
            For i = 0 To matches.Count - 1
                Dim tag As String = matches(i).Value
                tag = tag.Replace("&lt;&lt;", "")
                tag = tag.Replace(">>", "")
                ' Each tag is kept once, so a field used several times in the HTML is looked up
                ' only once.
                If Not fieldnames.Contains(tag) Then
                    fieldnames.Add(tag)
                End If
            Next
        End If
        If fieldnames.Count > 0 Then
            'Search the fields based on the tag
            Dim fields As List(Of MailingField) = list.GetFields()
            For Each fieldname In fieldnames
                For Each field In fields
                    ' A tag matches a field by either its display name or its tag; only the first
                    ' matching field is added per tag, but two different tags can add the same
                    ' field twice.
                    If field.DisplayName = fieldname OrElse field.Tag = fieldname Then
                        result.Add(field)
                        Exit For
                    End If
                Next
            Next
        End If
        Return result
    End Function
End Class
