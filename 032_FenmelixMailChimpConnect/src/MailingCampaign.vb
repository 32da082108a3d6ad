' Represents one sent campaign and reads its data back from MailChimp through PerceptiveMCAPI
' method objects. Each query builds an input, passes it with the stored APIKEY to InitializeInput,
' sets the campaign ID, executes the call and parses the JSON response into dictionaries; a
' non-empty error list is thrown as a MailChimpException. Campaign statistics are fetched once and
' cached, and the sent count read from them decides how many 15000-record pages the member and
' open queries request.
Imports Fenmelix.ActExpo.Files
Imports Act.Framework
Imports Act.UI
Imports Act.Framework.Contacts
Imports PerceptiveMCAPI.Types

Public Class MailingCampaign
    Public Sub New()

    End Sub

    ''' <summary>
    ''' ID and APIKEY feed every query, so they must be set before any of them is used; Log is
    ''' written only by GetCampaignMembers.
    ''' </summary>
    Public Sub New(ByVal ID As String, ByVal Name As String, ByVal MailingList As MailingList, ByVal APIKEY As String, ByVal Log As TraceLog)
        Me.ID = ID
        Me.Name = Name
        Me.MailingList = MailingList
        Me.APIKEY = APIKEY
        Me.Log = Log
    End Sub


    Private _MailingList As MailingList
    Public Property MailingList As MailingList
        Get
            Return _MailingList
        End Get
        Set(ByVal value As MailingList)
            _MailingList = value
        End Set
    End Property

    Private _ID As String
    Public Property ID As String
        Get
            Return _ID
        End Get
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property

    Private _Name As String
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Private _APIKEY As String
    Public Property APIKEY As String
        Get
            Return _APIKEY
        End Get
        Set(ByVal value As String)
            _APIKEY = value
        End Set
    End Property

    Private _SentTime As Date
    Public Property SentTime As Date
        Get
            Return _SentTime
        End Get
        Set(ByVal value As Date)
            _SentTime = value
        End Set
    End Property
    Private _Status As String
    Public Property Status As String
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            _Status = value
        End Set
    End Property

    Private _Log As TraceLog
    Public Property Log As TraceLog
        Get
            Return _Log
        End Get
        Set(ByVal value As TraceLog)
            _Log = value
        End Set
    End Property

    ''' <summary>
    ''' Hands the campaign ID and the key passed in, not the stored APIKEY, to
    ''' ExportAPI.GetSubscriberActivity and discards its result, so the caller always receives
    ''' Nothing.
    ''' </summary>
    Public Function GetSubscriberActivity(ByVal APIKEY As String) As Object
        ExportAPI.GetSubscriberActivity(ID, APIKEY)
        Return Nothing
    End Function

    ''' <summary>
    ''' The first read triggers the campaignStats call through Stats; the "emails_sent" entry is
    ''' converted to Integer on return, and a missing key throws KeyNotFoundException.
    ''' </summary>
    Public ReadOnly Property GetEmailsSentCount As Integer
        Get
            Return Stats.Item("emails_sent")
        End Get
    End Property

    Public Function GetCampaignMembers(ByVal status As MailingCampaignMember.StatusType) As List(Of MailingCampaignMember)
        Dim lstMembers As New List(Of MailingCampaignMember)

        Dim input As New campaignMembersInput()
        ' Page count from the sent total: 31000 sent gives 31000/15000 = 2.07, plus 1 is 3.07,
        ' which CInt rounds to 3 pages; 0 sent still gives one page.
        Dim iterations As Integer = CInt(Math.Abs(GetEmailsSentCount / 15000) + 1)

        For start = 0 To iterations - 1

            ' The same input object is re-initialized and its parms overwritten on each pass.
            InitializeInput(input, APIKEY)

            input.parms.cid = ID
            input.parms.status = status
            input.parms.limit = 15000
            ' The loop counter goes out as start, a page index 0, 1, 2 rather than a record
            ' offset.
            input.parms.start = start

            Dim method As New PerceptiveMCAPI.Methods.campaignMembers(input)
            Dim output As PerceptiveMCAPI.Types.campaignMembersOutput = method.Execute()

            If output.api_ErrorMessages.Count = 0 Then
                Dim d As Dictionary(Of String, Object) = DeserializeSingleObjectJSON(output.api_Response)

                For Each members As Dictionary(Of String, Object) In d.Item("data")
                    ' The member's status text is parsed by enum name, so "hard" becomes
                    ' StatusType.hard (2); a status with no matching name throws
                    ' ArgumentException.
                    Dim m As New MailingCampaignMember(members.Item("email"), CInt([Enum].Parse(GetType(MailingCampaignMember.StatusType), members.Item("status").ToString())))
                    lstMembers.Add(m)

                    ' The log line names the status that was requested, not the one parsed for
                    ' this member.
                    Log.Write(String.Format("{0} found: {1}", [Enum].GetName(GetType(MailingCampaignMember.StatusType), status), members.Item("email")))
                Next

            Else
                ' An error on any page throws, and members gathered from earlier pages are lost.
                Throw New MailChimpException(output.api_ErrorMessages)
            End If
        Next
        Return lstMembers
    End Function

    ''' <summary>
    ''' Pages through opened-email records the same way as GetCampaignMembers; each entry becomes a
    ''' member marked sent whose OpenCount comes from "open_count".
    ''' </summary>
    Public Function GetOpenedEmails() As List(Of MailingCampaignMember)
        Dim lstMembers As New List(Of MailingCampaignMember)

        Dim input As New campaignOpenedAIMInput()
        Dim iterations As Integer = CInt(Math.Abs(GetEmailsSentCount / 15000) + 1)

        For start = 0 To iterations - 1

            InitializeInput(input, APIKEY)

            input.parms.cid = ID
            input.parms.limit = 15000
            input.parms.start = start

            Dim method As New PerceptiveMCAPI.Methods.campaignOpenedAIM(input)
            Dim output As PerceptiveMCAPI.Types.campaignOpenedAIMOutput = method.Execute()

            If output.api_ErrorMessages.Count <> 0 Then
                Throw New MailChimpException(output.api_ErrorMessages)
            End If

            Dim d As Dictionary(Of String, Object) = DeserializeSingleObjectJSON(output.api_Response)

            Dim members As Object = d.Item("data")

            For Each email As Dictionary(Of String, Object) In members
                Dim m As New MailingCampaignMember(email.Item("email"), MailingCampaignMember.StatusType.sent)
                m.OpenCount = email.Item("open_count")

                lstMembers.Add(m)
            Next
        Next
        Return lstMembers
    End Function

    Private _Stats As Dictionary(Of String, Object)
    ''' <summary>
    ''' The first read calls campaignStats and keeps the parsed dictionary for the object's
    ''' lifetime, so later reads never refresh it; if the call fails nothing is cached and the next
    ''' read tries again.
    ''' </summary>
    Private ReadOnly Property Stats As Dictionary(Of String, Object)
        Get
            If _Stats Is Nothing Then
                Dim input As New campaignStatsInput()

                InitializeInput(input, APIKEY)
                input.parms.cid = ID

                Dim method As New PerceptiveMCAPI.Methods.campaignStats(input)
                Dim output As PerceptiveMCAPI.Types.campaignStatsOutput = method.Execute()

                If output.api_ErrorMessages.Count = 0 Then
                    _Stats = DeserializeSingleObjectJSON(output.api_Response)
                Else
                    Throw New MailChimpException(output.api_ErrorMessages)
                End If
            End If

            Return _Stats
        End Get
    End Property

    ''' <summary>
    ''' Every read issues a fresh campaignContent call; it returns Nothing when the response has no
    ''' "html" entry and throws on an API error.
    ''' </summary>
    Public ReadOnly Property HTMLContent As String
        Get
            Dim input As New campaignContentInput()

            InitializeInput(input, APIKEY)

            input.parms.cid = ID

            Dim method As New PerceptiveMCAPI.Methods.campaignContent(input)
            Dim output As PerceptiveMCAPI.Types.campaignContentOutput = method.Execute()

            If output.api_ErrorMessages.Count = 0 Then
                Dim d As Dictionary(Of String, Object) = DeserializeSingleObjectJSON(output.api_Response)
                If d.ContainsKey("html") Then
                    Return d.Item("html")
                End If
            Else
                Throw New MailChimpException(output.api_ErrorMessages)
            End If

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Makes the same call as HTMLContent but returns the "text" entry, so reading both properties
    ''' costs two requests.
    ''' </summary>
    Public ReadOnly Property TextContent As String
        Get
            Dim input As New campaignContentInput()

            InitializeInput(input, APIKEY)

            input.parms.cid = ID

            Dim method As New PerceptiveMCAPI.Methods.campaignContent(input)
            Dim output As PerceptiveMCAPI.Types.campaignContentOutput = method.Execute()

            If output.api_ErrorMessages.Count = 0 Then
                Dim d As Dictionary(Of String, Object) = DeserializeSingleObjectJSON(output.api_Response)
                If d.ContainsKey("text") Then
                    Return d.Item("text")
                End If
            Else
                Throw New MailChimpException(output.api_ErrorMessages)
            End If

            Return Nothing
        End Get
    End Property
End Class
