Imports Microsoft.Win32

Public Class clsLock

    Private m_sSoftwareCode As String
    Private m_sSoftwareName As String
    Private m_bLocked As String = True

    Private sKey As String
    Private KeyLastRun As RegistryKey
    Private sKeyFirstRun As String
    Private KeyFirstRun As RegistryKey
    Private sFirstRunString As String
    Private sLastRunString As String

    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)
        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName

        ' Define on what strings to write in the registry
        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)

        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)

        ' another place where we store a registry key
        sKeyFirstRun = ("Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion")
        KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        If KeyFirstRun.GetValue(sFirstRunString) = "" Then  ' There is no First Run Key
            If KeyLastRun.GetValue(sLastRunString) <> "" Then   ' There is a Last Run key
                ' Someone might have tampered with the registry
                Dim r As RegistrationException = New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw r
            End If

            ' Everything is fine. Create First Run Key,
            WriteFirstRun()

            ' .... and update LastRun key
            WriteCurrentDate()
        Else    ' There is a first run, so we are not running the software for the very first time 
            If KeyLastRun.GetValue(sLastRunString) <> "" Then   ' There is a last run key, we can check the date
                Dim d As DateTime = GetLastRunDate()
                If d > Now Then ' The date is fictitious
                    Dim r As RegistrationException = New RegistrationException("The computer clock was set back.")
                    Throw r
                End If
                ' We can go on, just update the LastRun key
                WriteCurrentDate()
            Else    ' There is no last run key, someone has manually deleted it
                Dim r As RegistrationException = New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw r
            End If
        End If
    End Sub

    Public ReadOnly Property LastRunDate() As DateTime
        Get
            Return GetLastRunDate()
        End Get
    End Property

    Public ReadOnly Property UsedDays() As Integer
        Get
            Return DateDiff(DateInterval.Day, FirstRunDate, LastRunDate)
        End Get
    End Property

    ' Write Current date on the Registry Key
    Private Sub WriteCurrentDate()
        KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    ' Write First Run
    Private Sub WriteFirstRun()
        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    Public ReadOnly Property FirstRunDate() As DateTime
        Get
            Return CDate(Crypto.DecryptString(KeyFirstRun.GetValue(sFirstRunString)))
        End Get
    End Property

    ' Get the last time our disclaimer form was run
    Private Function GetLastRunDate() As DateTime
        If KeyLastRun.GetValue(sLastRunString) <> "" Then
            GetLastRunDate = CDate(Crypto.DecryptString(KeyLastRun.GetValue(sLastRunString)))
        Else
            ' Should never get here
        End If
    End Function

    Public Property isLocked() As Boolean
        Get
            Return m_bLocked
        End Get
        Set(ByVal Value As Boolean)
            m_bLocked = Value
        End Set
    End Property
End Class
