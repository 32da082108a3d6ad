Imports Microsoft.Win32

''' <summary>
''' Trial tracker. It keeps encrypted first-run and last-run dates under two HKCU keys and
''' throws RegistrationException when they disagree or the clock went back.
''' </summary>
Public Class clsLock
    Private m_sSoftwareCode As String
    Private m_sSoftwareName As String
    Private m_bLocked As String = True

    Private sKey As String 'The Registry Key
    Private KeyLastRun As RegistryKey

    Private sKeyFirstRun As String
    Private KeyFirstRun As RegistryKey

    Private sFirstRunString As String
    Private sLastRunString As String

#Region " New "

    ''' <summary>
    ''' Each construction both checks and writes: it restamps the last-run date with now, so
    ''' UsedDays runs from first run to the latest construction. It throws when only one of the
    ''' two values exists or when the stored last run is later than now.
    ''' </summary>
    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)

        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName


        'I'm encrypting the two keys I'm going to write, just for fun
        sFirstRunString = Crypto.EncryptString("FirstRun" + m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" + m_sSoftwareCode)

        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)
        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        ' A missing value comes back as Nothing, which VB compares equal to "", so missing and
        ' empty are treated the same.
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            'First run, so FirstRun should be absent too
            'but LastRun exists....something just ain't right...
            If (KeyLastRun.GetValue(sLastRunString) <> "") Then
                Dim ex As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw ex
            End If
            'everything ok. Write LastRun and FirstRun
            WriteFirstRun()
            WriteCurrentDate()
        Else
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                'make sure the user didn't alter the computer's 
                'clock time to extend the trial period
                Dim lastRun As DateTime = GetLastRunDate()
                If lastRun > Now Then
                    Dim ex As New RegistrationException("The computer clock was set back.")
                    Throw ex
                Else
                    WriteCurrentDate()
                End If
            Else
                Dim ex As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw ex
            End If
        End If

    End Sub

#End Region

#Region " Usage Dates "
    Public ReadOnly Property LastRunDate() As DateTime
        Get
            Return GetLastRunDate()
        End Get
    End Property

    ''' <summary>
    ''' Counts calendar-day boundaries, not 24-hour spans. A first run at 23:00 and a last run
    ''' at 01:00 the next day give 1.
    ''' </summary>
    Public ReadOnly Property UsedDays() As Integer
        Get
            Return DateDiff(DateInterval.Day, FirstRunDate, LastRunDate())
        End Get
    End Property

    ''' <summary>
    ''' Now.ToString uses the current culture, and CDate reads the value back with the current
    ''' culture.
    ''' </summary>
    Private Sub WriteCurrentDate()
        'write encrypted last run date to the registry
        KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString()))
    End Sub

    Private Sub WriteFirstRun()
        'write encrypted first run date to the registry
        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString()))
    End Sub

    Public ReadOnly Property FirstRunDate() As DateTime
        Get
            Return CDate(Crypto.DecryptString(CType(KeyFirstRun.GetValue(sFirstRunString), String)))
        End Get
    End Property

    ''' <summary>
    ''' A missing value returns Nothing, which as a DateTime is DateTime.MinValue.
    ''' </summary>
    Private Function GetLastRunDate() As DateTime
        If KeyLastRun.GetValue(sLastRunString) <> "" Then
            'retrieve last run and decrypt it
            Return CDate(Crypto.DecryptString(CType(KeyLastRun.GetValue(sLastRunString), String)))
        Else
            Return Nothing
        End If
    End Function
#End Region

#Region " Registration "

    Public Property isLocked() As Boolean
        Get
            Return m_bLocked
        End Get
        Set(ByVal Value As Boolean)
            m_bLocked = Value
        End Set
    End Property

#End Region

End Class
