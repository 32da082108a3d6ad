' Checks an add-on against an update page when an instance is built. The constructor sends the
' add-on's code and ACT value to the page and takes the first Version and Link tags from the
' reply. It then compares that version with the current one. The status, newest version and link
' are stored once, and the properties only return those stored values.
Imports System.Net
Imports System.IO
Imports System
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Public Class clsUpdate

    ' The update page's address: the setting UpdateServerURL under HKCU\Software\Fenmelix, else the maker's.
    Private urlbase As String = CStr(If(Registry.GetValue("HKEY_CURRENT_USER\Software\Fenmelix", "UpdateServerURL", Nothing), "http://updates.example")) & "/getaddoninfo.php?"
    ''' <summary>
    ''' Holds the whole reply body, which is kept after the check ends.
    ''' </summary>
    Private Content As String

    Private Key As Microsoft.Win32.RegistryKey

    Private _curVersion As String
    Private _code As String
    Private _actVersion As String
    Private _UpdateStatus As UpdateStatus
    Private _downloadURL As String
    Private _NewestVersion As String

    Sub New(ByVal Code As String, ByVal ACTVersion As String, ByVal CurrentVersion As String)
        _code = Code
        _actVersion = ACTVersion
        _curVersion = CurrentVersion
        ' The request runs inside the constructor, so creating an instance waits until the page
        ' answers or fails. On failure, _NewestVersion and _downloadURL stay Nothing.
        _UpdateStatus = GetStatus(_NewestVersion, _downloadURL)
    End Sub

    Enum UpdateStatus
        UpToDate = 0
        Obsolete = 1
        NotFoundError = 2
        NotConnectedError = 3
    End Enum

    Private Function GetStatus(ByRef NewestVersion As String, ByRef downloadURL As String) As UpdateStatus
        Dim sRegularExpression As String
        Dim myRegEx As Regex
        Dim sMatch As Match

        Dim url As String = urlbase & "CODE=" & _code & "&" & "ACT=" & _actVersion
        Dim myreq As HttpWebRequest
        Dim myresp As WebResponse
        Dim sr As StreamReader
        myreq = HttpWebRequest.Create(url)
        Try
            myresp = myreq.GetResponse
        Catch ex As Exception
            ' Only a 404 reply counts as NotFoundError. Timeouts, name lookup failures and other
            ' HTTP errors all become NotConnectedError.
            If TypeOf ex Is WebException AndAlso TypeOf CType(ex, WebException).Response Is HttpWebResponse AndAlso CType(CType(ex, WebException).Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound Then
                Return UpdateStatus.NotFoundError
            Else
                Return UpdateStatus.NotConnectedError
            End If
        End Try
        sr = New StreamReader(myresp.GetResponseStream())
        Content = sr.ReadToEnd
        sr.Close()

        sRegularExpression = "<Version>(?<match>.*?)</Version>"
        myRegEx = New Regex(sRegularExpression)
        sMatch = myRegEx.Match(Content)
        ' If a tag is missing, the ByRef argument keeps its prior value, which is Nothing when
        ' called from the constructor.
        If sMatch.Success Then
            NewestVersion = sMatch.Groups("match").Value
        End If
        sRegularExpression = "<Link>(?<match>.*?)</Link>"
        myRegEx = New Regex(sRegularExpression)
        sMatch = myRegEx.Match(Content)
        If sMatch.Success Then
            downloadURL = sMatch.Groups("match").Value
        End If

        Dim newest As Version = Nothing, current As Version = Nothing
        ' When both values parse as Version, the comparison is numeric, so 1.10 is newer than 1.9.
        ' Otherwise it compares strings, where "1.9" ranks above "1.10". A missing tag leaves
        ' Nothing, which compares as empty and gives UpToDate.
        If If(Version.TryParse(NewestVersion, newest) AndAlso Version.TryParse(_curVersion, current), newest > current, NewestVersion > _curVersion) Then
            Return UpdateStatus.Obsolete
        Else
            Return UpdateStatus.UpToDate
        End If
    End Function

    ''' <summary>
    ''' Returns the status fixed at construction, without checking again.
    ''' </summary>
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

    'Porpose: Get the most recent on-line version.
    Public ReadOnly Property MostRecentVersion() As String
        Get
            Return _NewestVersion
        End Get
    End Property
End Class
