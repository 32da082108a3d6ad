''' <summary>
''' Tracks trial use in two per-user registry values, with names and contents passed through Crypto:
''' a first-run date written once and a last-run date rewritten on each construction. The
''' constructor validates the pair before updating it. A last-run value without a first-run value, a
''' first-run value without a last-run value, or a last-run date later than now each throws
''' RegistrationException. Creating an instance therefore both checks the record and logs today's
''' use, and UsedDays measures the span between the two dates.
''' </summary>
Public Class clsLock
  Private m_sSoftwareCode As String
  Private m_sSoftwareName As String
  ''' <summary>
  ''' Kept as the string form of a Boolean and converted back by isLocked.
  ''' </summary>
  Private m_bLocked As String = CStr(True)
  Private sKey As String
  Private KeyLastRun As Microsoft.Win32.RegistryKey
  Private sKeyFirstRun As String
  Private KeyFirstRun As Microsoft.Win32.RegistryKey
  Private sFirstRunString As String
  Private sLastRunString As String

  Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)
    m_sSoftwareCode = SoftwareCode
    m_sSoftwareName = SoftwareName
    ' The value names include the software code, so each product using this class keeps its own
    ' entries.
    sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
    sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)
    sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
    ' CreateSubKey opens the key or creates it, so later checks only ever face missing values,
    ' never missing keys.
    KeyLastRun = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKey)
    sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"

    KeyFirstRun = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKeyFirstRun)
    ' A missing value comes back as Nothing, which VB treats as equal to "", so this is the
    ' first-run test.
    If KeyFirstRun.GetValue(sFirstRunString) = "" Then
      If KeyLastRun.GetValue(sLastRunString) <> "" Then
        'FirstRun is missing but LastRun exists.
        Dim r As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
        Throw r
      End If
      ' On the first run both dates are set to now, so UsedDays starts at 0.
      WriteFirstRun()
      WriteCurrentDate()
    Else
      If KeyLastRun.GetValue(sLastRunString) <> "" Then
        Dim LastRunDate As Date = GetLastRunDate()
        ' Example: a stored last run one day later than the current clock time throws here.
        If LastRunDate > Now Then
          Dim r As New RegistrationException("The computer clock was set back.")
          Throw r
        End If
        WriteCurrentDate()
      Else
        'Entry has been erased or program was uninstalled
        Dim r As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
        Throw r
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
      Dim FirstUsed As Date = FirstRunDate
      ' DateDiff by Day counts day boundaries crossed: a first run at 23:00 and a last run at
      ' 01:00 the next day give 1.
      Dim iDays As Integer = CInt(DateDiff(DateInterval.Day, FirstUsed, LastRunDate))
      Return iDays
    End Get
  End Property

  Private Sub WriteCurrentDate()
    ' Now.ToString follows the current culture, and CDate parses it back the same way, so reads
    ' must happen under the same culture settings as the write.
    KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString))
  End Sub

  Private Sub WriteFirstRun()
    KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))
  End Sub

  Public ReadOnly Property FirstRunDate() As Date
    Get
      Dim dReturn As Date = CDate(Crypto.DecryptString(CStr(KeyFirstRun.GetValue(sFirstRunString))))
      Return dReturn

    End Get
  End Property

  Private Function GetLastRunDate() As Date
    If KeyLastRun.GetValue(sLastRunString) <> "" Then
      Dim LastRunDate As Date = CDate(Crypto.DecryptString(CStr(KeyLastRun.GetValue(sLastRunString))))
      Return LastRunDate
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
