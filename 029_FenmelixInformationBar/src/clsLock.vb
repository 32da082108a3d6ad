' Tracks a trial period through two registry values under HKCU: a first-run date and a last-run
' date, each stored as Crypto.EncryptString output under a value name that is also encrypted and
' includes the software code. The constructor checks that both values agree and then stamps the
' last-run date. UsedDays is the day count between the two dates. Conflicting values, or a clock
' set behind the last run, throw RegistrationException.
Imports Microsoft.Win32

Public Class clsLock

    Private m_sSoftwareCode As String
    Private m_sSoftwareName As String
    ''' <summary>
    ''' Holds a Boolean in string form; isLocked converts it with CBool and CStr.
    ''' </summary>
    Private m_bLocked As String
    Private sKey As String
    Private KeyLastRun As RegistryKey
    Private sKeyFirstRun As String
    Private KeyFirstRun As RegistryKey
    Private sFirstRunString As String
    Private sLastRunString As String

    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)
        m_bLocked = CStr(True)
        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName
        ' Because the value names include SoftwareCode, each software code gets its own pair of
        ' values.
        sFirstRunString = Crypto.EncryptString("FirstRun" + m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" + m_sSoftwareCode)
        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)
        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)
        ' With neither value present, this is a first run and both dates are written. Only one of
        ' the two present throws. With both present, the clock is checked and the last-run date is
        ' restamped.
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                Throw New RegistrationException("An attempt was made to tamper with the trial version registry information.")
            End If
            WriteFirstRun()
            WriteCurrentDate()
        Else
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                Dim dLastRun As Date = GetLastRunDate()
                ' For example, a stored last run of 18:00 today checked at 09:00 today throws.
                If dLastRun > Now Then
                    Throw New RegistrationException("The computer clock was set back.")
                End If
                ' Restamped on each construction, so LastRunDate then holds the time of this
                ' construction.
                WriteCurrentDate()
            Else
                Throw New RegistrationException("An attempt was made to tamper with the trial version registry information.")
            End If
        End If
    End Sub

    Public ReadOnly Property LastRunDate() As Date
        Get
            Return GetLastRunDate()
        End Get
    End Property

    Public ReadOnly Property UsedDays() As Integer
        Get
            ' DateDiff with DateInterval.Day counts calendar-day boundaries. For example, first
            ' run on day 1 at 23:00 and last run on day 2 at 01:00 gives 1.
            Return CInt(DateDiff(DateInterval.Day, FirstRunDate, LastRunDate))
        End Get
    End Property

    Private Sub WriteCurrentDate()
        KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString()))
    End Sub

    Private Sub WriteFirstRun()
        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString()))
    End Sub

    Public ReadOnly Property FirstRunDate() As Date
        Get
            ' CDate throws if the decrypted text is not a valid date.
            Return CDate(Crypto.DecryptString(CStr(KeyFirstRun.GetValue(sFirstRunString))))
        End Get
    End Property

    Private Function GetLastRunDate() As Date
        ' When the value is empty, the function returns the default Date, 1/1/0001.
        If KeyLastRun.GetValue(sLastRunString) <> "" Then
            GetLastRunDate = CDate(Crypto.DecryptString(CStr(KeyLastRun.GetValue(sLastRunString))))
        End If
    End Function

    Public Property isLocked() As Boolean
        Get
            Return CBool(m_bLocked)
        End Get
        Set(ByVal Value As Boolean)
            m_bLocked = CStr(Value)
        End Set
    End Property

End Class
