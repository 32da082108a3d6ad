Public Class clsLock

    Private m_sSoftwareCode As String
    Private m_sSoftwareName As String

    ' Class to control evaluation and activation.
    Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)

        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName

        ' Encrypt the software name. This will be the entry name in
        ' the registry.
        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)

        ' Set the current key to this program's key.
        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        KeyLastRun = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKey)

        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        KeyFirstRun = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        ' Get the info for the current program.
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            ' This is the first run. Make sure the setting doesn't
            ' exist with Last Run.
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                Dim exc As New RegistrationException( _
                    "An attempt was made to tamper with the " & _
                    "trial version registry information.")
                Throw exc
            End If

            WriteFirstRun()
            WriteCurrentDate()

            Exit Sub
        Else
            ' This is not the first run. Make sure the last
            ' run entry exists too.
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                ' Get the date stored in the registry.
                Dim now_date As Date = GetLastRunDate()

                ' See if it's in the future.
                If now_date > Now Then
                    Dim exc As New _
                        RegistrationException( _
                            "The computer clock was set back.")
                    Throw exc
                End If

                ' Save today's date.
                WriteCurrentDate()
            Else
                Dim exc As New RegistrationException( _
                    "An attempt was made to tamper with the " & _
                    "trial version registry information.")
                Throw exc
            End If
        End If
    End Sub

    Public ReadOnly Property LastRunDate() As Date
        Get
            Return GetLastRunDate()
        End Get
    End Property
    ' Return the number of days since the first run.
    Public ReadOnly Property UsedDays() As Integer
        Get
            Return DateDiff(DateInterval.Day, _
                FirstRunDate, LastRunDate)
        End Get
    End Property

#Region "Used to store dates in the registry"
    Private sKey As String
    Private KeyLastRun As Microsoft.Win32.RegistryKey
    Private sKeyFirstRun As String
    Private KeyFirstRun As Microsoft.Win32.RegistryKey
    Private sFirstRunString As String
    Private sLastRunString As String
    Private m_bLocked As String = CStr(True)

    Private Sub WriteCurrentDate()
        ' Save the current date in the registry.
        KeyLastRun.SetValue( _
            sLastRunString, _
            Crypto.EncryptString(Now.ToString))
    End Sub
    Private Sub WriteFirstRun()
        ' Save the current date in the registry.
        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    ' Return the previous first run date that was
    ' saved in the registry.
    Public ReadOnly Property FirstRunDate() As Date
        Get
            Try
                Return CDate(Crypto.DecryptString( _
                    CStr(KeyFirstRun.GetValue(sFirstRunString))))
            Catch ex As Exception
                Return Now
            End Try
        End Get
    End Property
    Private Function GetLastRunDate() As Date
        ' Get the previous last run date from the registry.
        If KeyLastRun.GetValue(sLastRunString) <> "" Then

            Try
                Return CDate(Crypto.DecryptString( _
                    CStr(KeyLastRun.GetValue(sLastRunString))))
            Catch ex As Exception
                Return Now
            End Try
        Else
            ' The setting does not exist; an empty date is returned.
        End If
    End Function
#End Region

    Public Property isLocked() As Boolean
        Get
            Return CBool(m_bLocked)
        End Get
        Set(ByVal value As Boolean)
            m_bLocked = CStr(value)
        End Set
    End Property


End Class
