Imports Microsoft.Win32

''' <summary>
''' Trial record kept in two HKCU keys, with value names and dates passed through
''' Crypto.EncryptString. The first-run date is written once and the last-run date on each
''' construction.
''' </summary>
Public Class clsLock
    Private m_sSoftwareCode As String
    Private m_sSoftwareName As String
    Private m_bLocked As String


    Private sKey As String
    Private KeyLastRun As Microsoft.Win32.RegistryKey
    Private sKeyFirstRun As String

    Private KeyFirstRun As Microsoft.Win32.RegistryKey

    Private sFirstRunString As String
    Private sLastRunString As String

    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)
        ' The field is a String, so True is stored as its text and read back with CBool in
        ' isLocked.
        m_bLocked = True
        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName
        ' Value names include the software code, so each software code gets its own record.
        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)

        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        ' CreateSubKey opens the key or creates it, so both keys exist after these calls.
        KeyLastRun = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKey)

        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        KeyFirstRun = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        ' GetValue returns Nothing for a missing value, and Nothing = "" is True in Visual Basic,
        ' so a missing value counts as empty.
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            '  If there is no first run date in the registry. It means that it's
            '  the first time the user is running the application.
            If KeyLastRun.GetValue(sLastRunString) <> "" Then

                '  Someone is trying to cheat the lock by removing the recorded FirstRunTime
                '  from the registry. Let's lock the application.
                '  Usually you should set m_bLocked = True so that the software doesn't start,
                '  but for the sake of simplicity, there is a throw statement. So that
                '  you catch an event.

                Dim ex As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                ' A last-run value without a first-run value throws instead of starting a new
                ' trial.
                Throw ex
            End If

            '  A few modification has to be done on the actual version
            '  of the software. Instead of reading a constant in the code to
            'find how many days the software is supposed to be fully function, you'd
            'read a code from the registry and decypher it using the sOwner. This would be more
            'secure and most probably reliable.

            '  We'll call that constant cTrialDays for now.

            '  Let's load the first run time into the registry.
            WriteFirstRun()
            ' Both dates are written at the same moment, so UsedDays starts at 0.
            WriteCurrentDate()

        Else
            ' It's not the first run on this machine, let's find out last run time.
            ' Let's read registry to find out LastRunTime.
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                ' Any stored last run later than now throws, even by minutes.
                If GetLastRunDate() > Now() Then
                    '-----/~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~-----
                    '|     \  Someone went back in history on the computer, let's lock it.  /     |
                    '|       ---------------------------------------------------------         |
                    '\                                                                         /

                    Dim ex As New RegistrationException("The computer clock was set back.")
                    Throw ex
                Else
                    ' Let's update current date.
                    WriteCurrentDate()
                End If
            Else
                '-----/~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~-----
                '|     \  Someone removed LastRunTime from the registry, lock the machine.  /     |
                '|       ---------------------------------------------------------  |
                '\                                                                         /

                Dim ex As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                ' A first-run value without a last-run value throws as well.
                Throw ex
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
            ' Measured from first run to the last-run date the constructor just wrote. Example:
            ' first run on the 1st at noon and last run on the 11th at noon gives 10.
            Return DateDiff(DateInterval.Day, Me.FirstRunDate(), Me.LastRunDate())
        End Get
    End Property

    Private Sub WriteCurrentDate()
        ' Stored as text in the current culture's date format and read back with CDate.
        KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    Private Sub WriteFirstRun()
        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    Public ReadOnly Property FirstRunDate() As Date
        Get
            Return CDate(Crypto.DecryptString(KeyFirstRun.GetValue(sFirstRunString)))
        End Get
    End Property

    Private Function GetLastRunDate() As Date
        ' With no stored value, the function ends without Return and gives the default Date.
        If KeyLastRun.GetValue(sLastRunString) <> "" Then
            Return CDate(Crypto.DecryptString(KeyLastRun.GetValue(sLastRunString)))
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

''' <summary>
''' Thrown by the clsLock constructor, and the message says which trial check failed.
''' </summary>
Public Class RegistrationException : Inherits ApplicationException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
