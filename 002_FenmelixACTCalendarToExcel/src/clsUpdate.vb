' Asks a web service for the newest release of a plug-in for a given ACT version and decides
' whether the installed version is out of date. All the work happens in the constructor. GetStatus
' sends one blocking HTTP request with the plug-in code and ACT version, takes the first Version
' and Link elements from the reply text with regular expressions, and compares that version with
' the installed one. The result, the newest version and the download link are exposed through
' read-only properties. The version and link stay Nothing when the request fails or the reply
' lacks those elements.
Imports Microsoft.Win32
Imports System.Text.RegularExpressions


Public Class clsUpdate
    ' constants and variables
    Private urlbase As String = "http://www.fenmelix.com/getaddoninfo.php?"
    Private Content As String
    Private Key As RegistryKey

    Private _curVersion As String   'version of currently installed plug-in
    Private _code As String         'unique code for the plug-in
    Private _actVersion As String   'version of ACT for which the plug-in is to be updated
    Private _UpdateStatus As UpdateStatus
    Private _downloadURL As String
    Private _NewestVersion As String

    'enumerations
    Enum UpdateStatus
        UpToDate
        Obsolete
        NotFoundError
        NotConnectedError
    End Enum

    'constructor
    Sub New(ByVal Code As String, ByVal ACTVersion As String, ByVal CurrentVersion As String)

        _code = Code
        _actVersion = ACTVersion
        _curVersion = CurrentVersion

        ' GetStatus fills _NewestVersion and _downloadURL through its ByRef parameters, so each is
        ' set only when the request succeeds and its tag is found.
        _UpdateStatus = GetStatus(_NewestVersion, _downloadURL)
    End Sub

    ' GetStatus method
    Private Function GetStatus(ByRef NewestVersion As String, ByRef NewDownloadURL As String) As UpdateStatus
        Dim mMatch As Match
        Dim strPattern As String
        Dim url As String
        Dim request As System.Net.HttpWebRequest
        Dim response As System.Net.WebResponse
        Dim reader As System.IO.StreamReader
        Dim oRegex As System.Text.RegularExpressions.Regex

        ' The query joins the plug-in code and ACT version, e.g. code abc and version 10 give
        ' CODE=abc&ACT=10 after the base address.
        url = urlbase & "CODE=" & _code & "&" & "ACT=" & _actVersion

        request = System.Net.WebRequest.Create(url)

        Try
            response = request.GetResponse
        Catch ex As Exception
            ' An HTTP 404 is reported as NotFoundError. Every other failure, including other
            ' status codes and errors with no HTTP response, is reported as NotConnectedError.
            If TypeOf ex Is System.Net.WebException AndAlso TypeOf CType(ex, System.Net.WebException).Response Is System.Net.HttpWebResponse AndAlso CType(CType(ex, System.Net.WebException).Response, System.Net.HttpWebResponse).StatusCode = System.Net.HttpStatusCode.NotFound Then
                Return UpdateStatus.NotFoundError
            Else
                Return UpdateStatus.NotConnectedError
            End If
        End Try
        ' Get the stream for reading
        reader = New System.IO.StreamReader(response.GetResponseStream())
        ' The full reply body is kept in Content.
        Content = reader.ReadToEnd()
        reader.Close()

        ' The pattern is non-greedy, so only the text up to the first closing tag is taken.
        ' Because '.' does not match line breaks, a value split across lines is not found.
        strPattern = "<Version>(?<match>.*?)</Version>"
        oRegex = New Regex(strPattern)
        mMatch = oRegex.Match(Content)
        If mMatch.Success Then
            NewestVersion = mMatch.Groups("match").Value
        End If

        strPattern = "<Link>(?<match>.*?)</Link>"
        oRegex = New Regex(strPattern)
        mMatch = oRegex.Match(Content)
        If mMatch.Success Then
            NewDownloadURL = mMatch.Groups("match").Value
        End If

        ' A missing Version tag leaves NewestVersion Nothing, which IsNewerVersion treats as
        ' empty. Against an installed 1.0, the empty first part sorts before "1", so the status is
        ' UpToDate.
        If IsNewerVersion(NewestVersion, _curVersion) Then
            GetStatus = UpdateStatus.Obsolete
        Else
            GetStatus = UpdateStatus.UpToDate
        End If

    End Function

    ' compares dot-separated versions part by part, numerically where both parts are numbers
    Private Function IsNewerVersion(ByVal a As String, ByVal b As String) As Boolean
        ' Returns True only when a is strictly newer than b. Missing trailing parts count as
        ' empty: 1.2 against 1.2.0 compares "" with "0", which is not numeric on both sides, so
        ' the ordinal branch decides and gives False.
        If a Is Nothing Then a = ""
        If b Is Nothing Then b = ""
        Dim pa() As String = a.Split("."c)
        Dim pb() As String = b.Split("."c)
        For i As Integer = 0 To Math.Max(pa.Length, pb.Length) - 1
            Dim sa As String = ""
            Dim sb As String = ""
            If i < pa.Length Then sa = pa(i)
            If i < pb.Length Then sb = pb(i)
            Dim na As Long
            Dim nb As Long
            ' When both parts are numeric they compare as numbers, so 1.10 is newer than 1.9. A
            ' mixed pair such as 2a and 2, or a part too large for Long, falls to the ordinal
            ' comparison, where 2a sorts after 2.
            If Long.TryParse(sa, na) AndAlso Long.TryParse(sb, nb) Then
                If na <> nb Then Return na > nb
            ElseIf sa <> sb Then
                Return String.CompareOrdinal(sa, sb) > 0
            End If
        Next
        ' Equal at every position means not newer.
        Return False
    End Function

    'read-only Propertie(s)
    ' GetUpdateStatus
    Public ReadOnly Property GetUpdateStatus() As UpdateStatus
        Get
            Return _UpdateStatus
        End Get
    End Property

    ' DownloadURL
    Public ReadOnly Property DownloadURL() As String
        Get
            Return _downloadURL
        End Get
    End Property

    ' MostRecentVersion
    Public ReadOnly Property MostRecentVersion() As String
        Get
            Return _NewestVersion
        End Get
    End Property

End Class
