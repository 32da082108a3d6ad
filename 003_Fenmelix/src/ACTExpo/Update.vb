' Checks for a newer add-on version once, when the object is constructed. The constructor reads
' the base address from the registry, fetches the add-on's info page synchronously, takes the
' Version and Link tags from its text and sets the status. CheckForUpdate and the properties only
' read what the constructor stored, so a fresh check needs a new instance.
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Namespace ACTExpo
    ''' <summary>
    ''' Asks the update page for the newest version of an add-on and compares it with the running
    ''' one. The page's address is the setting UpdateServerURL under HKCU\Software\Fenmelix; without
    ''' it the check isn't connected.
    ''' </summary>
    Public Class Update
        Public Enum UpdateStatus
            UpToDate
            Obsolete
            NotFoundError
            NotConnectedError
        End Enum

        Private _UpdateStatus As UpdateStatus
        Private _downloadURL As String
        Private _NewestVersion As String

        Private ReadOnly _AddonName As String

        Sub New(ByVal Addon As FenmelixAddon)
            _AddonName = Addon.Name
            ' GetValue returns the default "" when the value is missing and Nothing when the key
            ' is missing; VB's = treats Nothing as "", so both cases end as NotConnectedError.
            Dim urlbase As String = CStr(Registry.GetValue("HKEY_CURRENT_USER\Software\Fenmelix", "UpdateServerURL", ""))
            If urlbase = "" Then
                _UpdateStatus = UpdateStatus.NotConnectedError
                Return
            End If
            Dim strURL As String = urlbase & "/getaddoninfo.php?CODE=" & Addon.Code & "&ACT=" & CInt(Addon.VersionofAct)
            Dim Content As String
            Try
                Dim request = System.Net.WebRequest.Create(strURL)
                ' The timeout is in milliseconds, so ten seconds. A timeout throws a WebException
                ' with no response, which fails the 404 filter and becomes NotConnectedError.
                request.Timeout = 10000
                Using response = request.GetResponse(), sn As New IO.StreamReader(response.GetResponseStream)
                    Content = sn.ReadToEnd
                End Using
            Catch err As System.Net.WebException When TypeOf err.Response Is System.Net.HttpWebResponse AndAlso CType(err.Response, System.Net.HttpWebResponse).StatusCode = Net.HttpStatusCode.NotFound
                ' Only an HTTP 404 lands here; other HTTP errors and connection failures fall to
                ' the general handler below.
                _UpdateStatus = UpdateStatus.NotFoundError
                Return
            Catch err As Exception
                _UpdateStatus = UpdateStatus.NotConnectedError
                Return
            End Try
            ' The lazy group stops at the first closing tag, and '.' doesn't cross line breaks, so
            ' the value must sit on one line; without a match the field stays Nothing.
            Dim Match As Match = Regex.Match(Content, "<Version>(?<match>.*?)</Version>")
            If Match.Success() Then _NewestVersion = Match.Groups("match").Value
            Match = Regex.Match(Content, "<Link>(?<match>.*?)</Link>")
            If Match.Success() Then _downloadURL = Match.Groups("match").Value
            ' Example: 1.10 against 1.9 is newer as numbers, but as text "1.10" > "1.9" is False
            ' because '1' sorts before '9'. A missing Version tag leaves Nothing, which compares
            ' as "" and so reads as up to date.
            Dim newest As Version = Nothing, running As Version = Nothing
            ' Versions compare by their numbers where both read as versions, else as text.
            If If(Version.TryParse(_NewestVersion, newest) AndAlso Version.TryParse(Addon.Version, running), newest > running, _NewestVersion > Addon.Version) Then
                _UpdateStatus = UpdateStatus.Obsolete
            Else
                _UpdateStatus = UpdateStatus.UpToDate
            End If
        End Sub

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

        ''' <summary>Tells the user the outcome of the check; for a newer version, offers to open its
        ''' download page.</summary>
        Public Sub CheckForUpdate()
            Select Case _UpdateStatus
                Case UpdateStatus.UpToDate
                    MessageBox.Show("You have the latest version.", _AddonName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case UpdateStatus.Obsolete
                    ' The question always shows first; AndAlso opens the link only on Yes with a
                    ' non-empty URL. A missing Link tag leaves Nothing, which <> "" treats as
                    ' empty, so nothing opens.
                    If MessageBox.Show("Version " & _NewestVersion & " is available. Open its download page?", _AddonName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes AndAlso _downloadURL <> "" Then Process.Start(_downloadURL)
                Case Else
                    MessageBox.Show("The update server could not be reached.", _AddonName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Select
        End Sub

        Public ReadOnly Property MostRecentVersion() As String
            Get
                Return _NewestVersion
            End Get
        End Property
    End Class
End Namespace
