' Queries an update web service once, in the constructor, for the add-on's code and ACT version,
' and exposes the result. GetStatus builds the query URL and maps an HTTP 404 to NotFoundError and
' any other request failure to NotConnectedError. Otherwise it takes the first Version and Link
' element texts from the reply with regular expressions. The newest version is compared with the
' current one, and the status, version and link are read through the properties.
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Namespace Common
Public Class Update

    Private urlbase As String = "http://updates.example/getaddoninfo.php?"
    Private Content As String
    Private Key As RegistryKey
    Private _curVersion As String
    Private _code As String
    Private _actVersion As String
    Private _UpdateStatus As UpdateStatus
    Private _downloadURL As String
    Private _NewestVersion As String

    Public Enum UpdateStatus

        UpToDate

        Obsolete

        NotFoundError

        NotConnectedError

    End Enum

    Sub New(ByVal Code As String, ByVal ACTVersion As String, ByVal CurrentVersion As String)

        _code = Code
        _actVersion = ACTVersion
        _curVersion = CurrentVersion
        ' The fields are passed ByRef so GetStatus fills them directly; after a failed request
        ' they stay Nothing.
        _UpdateStatus = GetStatus(_NewestVersion, _downloadURL)

    End Sub

    Private Function GetStatus(ByRef NewestVersion As String, ByRef downloadURL As String) As UpdateStatus

        Dim url As String
        Dim request As HttpWebRequest
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim pattern As String
        Dim r As Regex
        Dim m As Match
        Dim ex As Exception

        url = urlbase & "CODE=" & _code & "&ACT=" & _actVersion

        request = HttpWebRequest.Create(url)

        Try
            response = request.GetResponse
        Catch ex
            If TypeOf ex Is WebException AndAlso TypeOf CType(ex, WebException).Response Is HttpWebResponse AndAlso CType(CType(ex, WebException).Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound Then

                Return UpdateStatus.NotFoundError

            Else

                Return UpdateStatus.NotConnectedError

            End If
        End Try


        reader = New StreamReader(response.GetResponseStream)
        Content = reader.ReadToEnd()
        reader.Close()

        ' The non-greedy .*? captures the first element's text; no match leaves NewestVersion
        ' unchanged.
        pattern = "<Version>(?<match>.*?)</Version>"
        r = New Regex(pattern)
        m = r.Match(Content)
        If m.Success Then
            NewestVersion = m.Groups("match").Value
        End If

        pattern = "<Link>(?<match>.*?)</Link>"
        r = New Regex(pattern)
        m = r.Match(Content)
        If m.Success Then
            downloadURL = m.Groups("match").Value
        End If

        Dim newest As Version = Nothing, current As Version = Nothing
        ' When both strings parse as System.Version, they compare numerically, so 1.10 is newer
        ' than 1.9. Otherwise a string comparison decides, where "1.10" sorts before "1.9", and a
        ' missing version acts as empty and yields UpToDate.
        If If(Version.TryParse(NewestVersion, newest) AndAlso Version.TryParse(_curVersion, current), newest > current, NewestVersion > _curVersion) Then

            Return UpdateStatus.Obsolete

        Else

            Return UpdateStatus.UpToDate

        End If


    End Function

    ReadOnly Property GetUpdateStatus() As UpdateStatus
        Get
            Return _UpdateStatus
        End Get
    End Property

    ReadOnly Property DownloadURL() As String
        Get
            Return _downloadURL
        End Get
    End Property

    ReadOnly Property MostRecentVersion() As String
        Get
            Return _NewestVersion
        End Get
    End Property

End Class
End Namespace
