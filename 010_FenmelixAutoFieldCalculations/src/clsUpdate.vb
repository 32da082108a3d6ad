' Asks an update page for the newest version of an add-on and compares it with the running one.
' The constructor does all the work at once. It builds a query from the code and host version,
' fetches the page synchronously, takes the first Version and Link tag values by regex, and stores
' the status and both values for the read-only properties. Only an HTTP 404 maps to NotFoundError;
' every other request failure maps to NotConnectedError.
Imports Microsoft.Win32
Imports System.IO
Imports System.IO.File
Imports System.Net
Imports System.Text.RegularExpressions

Public Class clsUpdate

    ' The update page's address: the setting UpdateServerURL under HKCU\Software\Fenmelix, else the maker's.
    Private urlbase As String = CStr(If(Registry.GetValue("HKEY_CURRENT_USER\Software\Fenmelix", "UpdateServerURL", Nothing), "http://www.addon-vendor.example")) & "/getaddoninfo.php?"
    Private Content As String
    Private Key As RegistryKey

    Public Enum UpdateStatus
        UpToDate
        Obsolete
        NotFoundError
        NotConnectedError
    End Enum

    Private _curVersion, _code, _actVersion As String
    Private _UpdateStatus As UpdateStatus
    Private _downloadURL, _NewestVersion As String

    Public Sub New(ByVal Code As String, ByVal ACTVersion As String, ByVal CurrentVersion As String)
        _code = Code
        _actVersion = ACTVersion
        _curVersion = CurrentVersion
        ' The constructor blocks until the request completes or fails. On failure, the newest
        ' version and the download link stay Nothing.
        _UpdateStatus = GetStatus(_NewestVersion, _downloadURL)
    End Sub

    Private Function GetStatus(ByRef NewestVersion As String, ByRef downloadURL As String) As UpdateStatus
        Dim url As String = urlbase & "CODE=" & _code & "&" & "ACT=" & _actVersion
        Dim request As HttpWebRequest = HttpWebRequest.Create(url)
        Dim response As WebResponse
        Try
            response = request.GetResponse()
        Catch ex As Exception
            ' Other HTTP errors, timeouts and DNS failures all fall through to NotConnectedError.
            If TypeOf ex Is WebException AndAlso TypeOf CType(ex, WebException).Response Is HttpWebResponse AndAlso CType(CType(ex, WebException).Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound Then
                Return UpdateStatus.NotFoundError
            End If
            Return UpdateStatus.NotConnectedError
        End Try

        Dim sr As StreamReader = New StreamReader(response.GetResponseStream())
        Content = sr.ReadToEnd()
        sr.Close()

        ' The lazy .*? stops at the first closing tag, so only the first Version element is read.
        Dim pattern As String = "<Version>(?<match>.*?)</Version>"
        Dim regex As Regex = New Regex(pattern)
        Dim match As Match = regex.Match(Content)
        If match.Success Then
            NewestVersion = match.Groups("match").Value
        End If

        pattern = "<Link>(?<match>.*?)</Link>"
        regex = New Regex(pattern)
        match = regex.Match(Content)
        If match.Success Then
            downloadURL = match.Groups("match").Value
        End If

        ' Without a Version tag, NewestVersion is Nothing and compares as "". Against "1.2",
        ' ordinal "" < "1" gives a negative result, so the status is UpToDate.
        If CompareVersions(NewestVersion, _curVersion) > 0 Then
            Return UpdateStatus.Obsolete
        End If
        Return UpdateStatus.UpToDate
    End Function

    ''' <summary>
    ''' Compares dot-separated parts numerically when both parse as integers, and ordinally
    ''' otherwise; missing parts count as "0". For example, "1.10" vs "1.9" gives 10 &gt; 9, which
    ''' is positive, and "2.0" vs "2" gives 0.
    ''' </summary>
    Private Shared Function CompareVersions(ByVal a As String, ByVal b As String) As Integer
        Dim pa() As String = If(a, "").Split("."c)
        Dim pb() As String = If(b, "").Split("."c)
        For i As Integer = 0 To Math.Max(pa.Length, pb.Length) - 1
            Dim sa As String = If(i < pa.Length, pa(i), "0")
            Dim sb As String = If(i < pb.Length, pb(i), "0")
            Dim na, nb, c As Integer
            If Integer.TryParse(sa, na) AndAlso Integer.TryParse(sb, nb) Then
                c = na.CompareTo(nb)
            Else
                c = String.CompareOrdinal(sa, sb)
            End If
            If c <> 0 Then Return c
        Next
        Return 0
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
