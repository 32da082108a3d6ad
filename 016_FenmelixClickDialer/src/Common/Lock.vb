' Tracks a trial period with two registry values under the current user, one for the first run and
' one for the last run; their names and contents are encrypted with Crypto. The constructor does
' the checking: with neither value present it writes both, with only one present it throws
' RegistrationException, and with a last run later than now it throws. Otherwise it updates the
' last run. Because the last run is refreshed to now on success, UsedDays gives the days since the
' first run.
Imports Microsoft.Win32

Namespace Common
Friend Class Lock

  ' the secret, destroyable key we'll be using to
  ' record our firstrun-date. This can be anything
  ' at all, so long as it can be reached by this code

  Private m_bLocked As String = CStr(True)
  Private sKey As String
  Private KeyLastRun As RegistryKey
  Private sKeyFirstRun As String
  Private KeyFirstRun As RegistryKey


  Private sFirstRunString As String
  Private sLastRunString As String

  Public Sub New()
    ' The value names are encrypted from a fixed prefix plus the add-on's letter code, so each
    ' add-on gets its own pair of values.
    sFirstRunString = Crypto.EncryptString("FirstRun" & Plugin.ThisAddon.SoftwareLetterCode)
    sLastRunString = Crypto.EncryptString("LastRun" & Plugin.ThisAddon.SoftwareLetterCode)

    sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
    KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)

    sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
    KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

    ' GetValue returns Nothing for a missing value, and VB string comparison treats Nothing as
    ' equal to "", so missing and empty values are handled alike.
    If KeyFirstRun.GetValue(sFirstRunString) = "" Then
      If KeyLastRun.GetValue(sLastRunString) <> "" Then
        Throw New RegistrationException("An attempt was made to tamper with the trial version registry information.")
      Else
        WriteFirstRun()
        WriteCurrentDate()
      End If
    Else
      If KeyLastRun.GetValue(sLastRunString) <> "" Then
        If GetLastRunDate() > Now Then
          Throw New RegistrationException("The computer clock was set back.")
        Else
          WriteCurrentDate()
        End If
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
      ' Both dates are decrypted from the registry on each read.
      Return DateDiff(DateInterval.Day, FirstRunDate, LastRunDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
    End Get
  End Property

  Private Sub WriteCurrentDate()
    ' The date is stored as Now.ToString in the current culture, and it is read back with CDate,
    ' which also parses in the current culture.
    KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString))
  End Sub

  Private Sub WriteFirstRun()
    KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))
  End Sub

  Public ReadOnly Property FirstRunDate() As Date
    Get
      Return CDate(Crypto.DecryptString(CStr(KeyFirstRun.GetValue(sFirstRunString))))
    End Get
  End Property


  Private Function GetLastRunDate() As Date
    ' When the value is missing the function returns no value, which gives the default Date, the
    ' minimum value.
    If KeyLastRun.GetValue(sLastRunString) <> "" Then
      Return CDate(Crypto.DecryptString(CStr(KeyLastRun.GetValue(sLastRunString))))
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
End Namespace
