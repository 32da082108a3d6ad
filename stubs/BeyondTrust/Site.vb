' Part of the stand-in for a customer's BeyondTrust (Bomgar) site: what the site keeps in memory
' (its API accounts, the access tokens it gave, its support sessions with their representatives
' and exit surveys; a site has none until a test's own call adds them) and the reports the reporting
' API makes of it, as XML in the reporting namespace: SupportSession (session_list) and
' SupportRepExitSurvey (exit_survey_list), for the days from start_date on (duration, in days), of
' a representative (report_type=rep, id a user name or "all") or a team (report_type=team, id).
Namespace BeyondTrust
    ''' <summary>A refused request: its HTTP status, error code and message.</summary>
    Public Class SiteException
        Inherits Exception
        Public ReadOnly Status As Integer
        Public ReadOnly Code As String

        Public Sub New(ByVal status As Integer, ByVal code As String, ByVal message As String)
            MyBase.New(message)
            Me.Status = status
            Me.Code = code
        End Sub
    End Class

    ''' <summary>A support session.</summary>
    Public Class Session
        Public LSID As String = Guid.NewGuid().ToString("N")
        ''' <summary>The key the session was started with (the add-on's session ID).</summary>
        Public ExternalKey As String
        Public Start As Date
        Public Duration As TimeSpan
        Public TeamID As String
        ''' <summary>The representatives' user names, the primary one first.</summary>
        Public ReadOnly Representatives As New List(Of String)
        ''' <summary>The exit survey the representative submitted; Nothing until then.</summary>
        Public Survey As ExitSurvey
    End Class

    Public Class ExitSurvey
        Public SubmittedBy As String
        Public SessionType As String = "support"
        ''' <summary>1 when the representative resolved the issue, else 0.</summary>
        Public RepResolved As Integer
        ''' <summary>The survey's questions and their answers, in order.</summary>
        Public ReadOnly Answers As New List(Of KeyValuePair(Of String, String))
    End Class

    Public Class Site
        Public Shared ReadOnly Ns As XNamespace = "http://www.bomgar.com/namespaces/API/reporting"

        Public Property TokenLifetime As TimeSpan = TimeSpan.FromHours(1)
        ''' <summary>The API accounts: client secret by client ID.</summary>
        Public ReadOnly Property ApiAccounts As New Dictionary(Of String, String)
        Public ReadOnly Property Sessions As New List(Of Session)
        Private ReadOnly Tokens As New Dictionary(Of String, Date)

        ''' <summary>Adds a session that started then, with its representatives (the primary one first).</summary>
        Public Function AddSession(ByVal externalKey As String, ByVal start As Date, ByVal duration As TimeSpan, ByVal teamID As String, ByVal ParamArray representatives As String()) As Session
            Dim s As New Session With {.ExternalKey = externalKey, .Start = start, .Duration = duration, .TeamID = teamID}
            s.Representatives.AddRange(representatives)
            SyncLock Me
                Sessions.Add(s)
            End SyncLock
            Return s
        End Function

        ''' <summary>A new access token for an API account, refused for an unknown client or a wrong secret.</summary>
        Friend Function Token(ByVal clientID As String, ByVal secret As String) As String
            SyncLock Me
                Dim known As String = Nothing
                If Not ApiAccounts.TryGetValue(clientID, known) OrElse known <> secret Then Throw New SiteException(401, "invalid_client", "Client authentication failed.")
                Dim t = Guid.NewGuid().ToString("N") & Guid.NewGuid().ToString("N")
                Tokens(t) = Now.Add(TokenLifetime)
                Return t
            End SyncLock
        End Function

        Friend Function IsValidToken(ByVal t As String) As Boolean
            SyncLock Me
                Dim expires As Date
                Return Tokens.TryGetValue(t, expires) AndAlso expires > Now
            End SyncLock
        End Function

        ''' <summary>The report a query asks for.</summary>
        Friend Function Report(ByVal query As Dictionary(Of String, String)) As XElement
            Dim q = Function(name As String) If(query.ContainsKey(name), query(name), "")
            Dim first As Date
            If Not Date.TryParseExact(q("start_date"), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, first) Then
                Throw New SiteException(400, "invalid_request", "start_date must be a date (yyyy-MM-dd).")
            End If
            Dim days = If(q("duration") = "", 1, CInt(Val(q("duration"))))
            Dim id = q("id")
            SyncLock Me
                Dim found = Sessions.Where(Function(s) s.Start >= first AndAlso s.Start < first.AddDays(days) AndAlso
                    If(q("report_type") = "team", s.TeamID = id, id = "all" OrElse s.Representatives.Contains(id))).OrderBy(Function(s) s.Start).ToList()
                Select Case q("generate_report")
                    Case "SupportSession"
                        Return New XElement(Ns + "session_list", found.Select(AddressOf SessionXml))
                    Case "SupportRepExitSurvey"
                        Return New XElement(Ns + "exit_survey_list", found.Where(Function(s) s.Survey IsNot Nothing).Select(AddressOf SurveyXml))
                End Select
            End SyncLock
            Throw New SiteException(400, "invalid_request", "Unknown report: " & q("generate_report"))
        End Function

        Private Shared Function SessionXml(ByVal s As Session) As XElement
            Return New XElement(Ns + "session", New XAttribute("lsid", s.LSID),
                New XElement(Ns + "external_key", s.ExternalKey),
                New XElement(Ns + "start_time", s.Start.ToString("s")),
                New XElement(Ns + "duration", s.Duration.ToString("hh\:mm\:ss")),
                New XElement(Ns + "rep_list", s.Representatives.Select(Function(r, i) New XElement(Ns + "representative",
                    New XElement(Ns + "username", r), New XElement(Ns + "primary_rep", If(i = 0, "1", "0"))))))
        End Function

        Private Shared Function SurveyXml(ByVal s As Session) As XElement
            Return New XElement(Ns + "exit_survey", New XAttribute("lsid", s.LSID),
                New XElement(Ns + "question_list", s.Survey.Answers.Select(Function(a, i) New XElement(Ns + "question", New XAttribute("id", i + 1),
                    New XElement(Ns + "name", a.Key), New XElement(Ns + "label", a.Key), New XElement(Ns + "answer_list", New XElement(Ns + "answer", a.Value))))),
                New XElement(Ns + "rep_resolved", s.Survey.RepResolved),
                New XElement(Ns + "session_type", s.Survey.SessionType),
                New XElement(Ns + "submitted_by", s.Survey.SubmittedBy))
        End Function
    End Class
End Namespace
