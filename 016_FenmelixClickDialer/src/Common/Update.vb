' Asks a web service whether a newer release of an add-on exists. The constructor performs the
' whole check at once: it sends the add-on code and ACT version, then stores the status, latest
' version and download link, which the read-only properties expose afterwards. Network failures
' are mapped to NotFoundError for an HTTP 404 and to NotConnectedError for anything else.
Imports System.Text.RegularExpressions

Imports System.Net
Imports System.IO

Namespace Common
Public Class Update
    Private urlbase As String = "http://www.addon-updates.example/getaddoninfo.php?"
    Private Content As String
    Private Key As Microsoft.Win32.RegistryKey
    Private _curVersion As String
    Private _code As String
    Private _actVersion As String
    Private _UpdateStatus As UpdateStatus
    Private _downloadURL As String
    Private _NewestVersion As String

    Public Sub New(ByVal Code As String, ByVal ACTVersion As String, ByVal CurrentVersion As String)
        _code = Code
        _actVersion = ACTVersion
        _curVersion = CurrentVersion
        ' The request runs synchronously, so constructing an Update blocks until the server
        ' answers or the request fails.
        _UpdateStatus = GetStatus(_NewestVersion, _downloadURL)
    End Sub

    Public Enum UpdateStatus
        UpToDate
        Obsolete
        NotFoundError
        NotConnectedError
    End Enum

    ''' <summary>
    ''' Results travel back through the ByRef arguments, which the constructor points at its own
    ''' backing fields.
    ''' </summary>
    Private Function GetStatus(ByRef NewestVersion As String, ByRef downloadURL As String) As UpdateStatus
        Dim url As String = urlbase & "CODE=" & _code & "&ACT=" & _actVersion
        Dim m As Match
        ' REQUEST
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        Dim response As WebResponse
        Try
            response = request.GetResponse()
        Catch ex As Exception
            Dim wex As WebException = TryCast(ex, WebException)
            ' Only an HTTP 404 response counts as not found; timeouts, name-resolution failures
            ' and every other status code become NotConnectedError.
            If wex IsNot Nothing AndAlso TypeOf wex.Response Is HttpWebResponse AndAlso CType(wex.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound Then
                Return UpdateStatus.NotFoundError
            Else
                Return UpdateStatus.NotConnectedError
            End If
        End Try
        '
        Dim s As New StreamReader(response.GetResponseStream())
        Content = s.ReadToEnd()
        s.Close()
        ' extract VERSION
        Dim pat As String = "<Version>(?<match>.*?)</Version>"
        Dim r As Regex = New Regex(pat)
        m = r.Match(Content)
        If m.Success Then
            NewestVersion = m.Groups("match").Value
        End If
        ' extract DOWNLOADURL
        pat = "<Link>(?<match>.*?)</Link>"
        r = New Regex(pat)
        m = r.Match(Content)
        If m.Success Then
            downloadURL = m.Groups("match").Value
        End If
        ' determines OBSOLETE STATUS
        Dim newest As Version = Nothing, current As Version = Nothing
        ' When both strings parse as System.Version the comparison is numeric, so "2.10" beats
        ' "2.9"; otherwise the raw strings are compared, where "2.10" sorts below "2.9". A missing
        ' newest version compares as empty, which always gives UpToDate.
        If If(Version.TryParse(NewestVersion, newest) AndAlso Version.TryParse(_curVersion, current), newest > current, NewestVersion > _curVersion) Then
            Return UpdateStatus.Obsolete
        Else
            Return UpdateStatus.UpToDate
        End If
    End Function


    Public ReadOnly Property GetUpdateStatus() As UpdateStatus
        Get
            Return _UpdateStatus
        End Get
    End Property
    Public ReadOnly Property DownloadURL() As String
        Get
            Return _downloadURL
        End Get
    End Property
    Public ReadOnly Property MostRecentVersion() As String
        Get
            Return _NewestVersion
        End Get
    End Property
End Class
End Namespace
