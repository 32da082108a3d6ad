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

        url = urlbase & "CODE=" & _code & "&" & "ACT=" & _actVersion

        request = System.Net.WebRequest.Create(url)

        Try
            response = request.GetResponse
        Catch ex As Exception
            If ex.Message.IndexOf("(404) Not Found.") > -1 Then
                Return UpdateStatus.NotFoundError
            Else
                Return UpdateStatus.NotConnectedError
            End If
        End Try
        ' Get the stream for reading
        reader = New System.IO.StreamReader(response.GetResponseStream())
        Content = reader.ReadToEnd()
        reader.Close()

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

        If NewestVersion > _curVersion Then
            GetStatus = UpdateStatus.Obsolete
        Else
            GetStatus = UpdateStatus.UpToDate
        End If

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
