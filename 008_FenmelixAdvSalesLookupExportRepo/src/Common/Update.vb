' Asks an update web service whether a newer build of an add-on exists for a given add-on code and
' host version, and keeps the answer. The constructor runs the whole check at once, so creating
' the object makes a blocking HTTP request. Afterwards the status, newest version and download
' link are only read through properties. The reply body is scanned for Version and Link tags, and
' the version found is compared with the current one.
Namespace Common
Public Class Update
    Public Enum UpdateStatus
        UpToDate = 0
        Obsolete = 1
        NotFoundError = 2
        NotConnectedError = 3
    End Enum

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
        ' The ByRef arguments fill the newest-version and download-link fields as a side effect of
        ' the status check.
        _UpdateStatus = GetStatus(_NewestVersion, _downloadURL)
    End Sub

    Private Function GetStatus(ByRef NewestVersion As String, ByRef downloadURL As String) As UpdateStatus
        Dim strURL As String = urlbase & "CODE=" & _code & "&ACT=" & _actVersion
        Dim req As System.Net.HttpWebRequest = System.Net.WebRequest.Create(strURL)
        Dim resp As System.Net.WebResponse

        Try
            resp = req.GetResponse()
        Catch ex As Exception
            Dim wex As System.Net.WebException = TryCast(ex, System.Net.WebException)
            ' An HTTP 404 means the service has no entry for this code and version. Any other
            ' failure, including getting no response at all, is reported as not connected.
            If wex IsNot Nothing AndAlso TypeOf wex.Response Is System.Net.HttpWebResponse AndAlso CType(wex.Response, System.Net.HttpWebResponse).StatusCode = System.Net.HttpStatusCode.NotFound Then
                'There's no info for this code and this ACT version
                Return UpdateStatus.NotFoundError
            Else
                Return UpdateStatus.NotConnectedError
            End If
        End Try

        Dim sr As New System.IO.StreamReader(resp.GetResponseStream)


        Content = sr.ReadToEnd
        sr.Close()
        ' The lazy match takes the text of the first Version element only; the Link pattern below
        ' works the same way.
        Dim pattern As String = "<Version>(?<match>.*?)</Version>"

        Dim r As New System.Text.RegularExpressions.Regex(pattern)
        Dim m As System.Text.RegularExpressions.Match = r.Match(Content)
        If m.Success Then
            NewestVersion = m.Groups("match").Value
        End If

        pattern = "<Link>(?<match>.*?)</Link>"

        r = New System.Text.RegularExpressions.Regex(pattern)
        m = r.Match(Content)
        If m.Success Then
            downloadURL = m.Groups("match").Value
        End If

        Dim newest As Version = Nothing, current As Version = Nothing
        ' When both strings parse, they are compared as Version values, so "1.10" beats "1.9" and
        ' gives Obsolete. If either fails to parse, a plain string comparison decides instead.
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
