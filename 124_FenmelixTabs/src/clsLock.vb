' Tracks trial use by storing encrypted first-run and last-run timestamps under two current-user
' registry keys. Each construction checks both values and then writes the current time as the last
' run, so UsedDays runs from the first run to this construction. A RegistrationException is thrown
' when only one of the two values exists, or when the stored last run is later than now.
Imports Microsoft.Win32
Public Class clsLock

    Private m_sSoftwareCode As String
    Private m_sSoftwareName As String
    ''' <summary>
    ''' The lock flag is stored as a String; isLocked converts it with CBool and CStr.
    ''' </summary>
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
        ' The registry value names are themselves encrypted and include the software code, so each
        ' product gets its own pair.
        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)
        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)
        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        'If first run is null, write the LastRun date
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            'check to see if KeyLastRun contains data with the same FirstRun Key name
            If KeyLastRun.GetValue(sLastRunString) = "" Then
                WriteFirstRun()
                WriteCurrentDate()
            Else
                ' A last-run value without a first-run value is treated as altered data.
                Dim ex As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw (ex)
            End If
        Else
            If KeyLastRun.GetValue(sLastRunString) = "" Then
                ' A first-run value without a last-run value is treated the same way.
                Dim ex As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw (ex)
            Else
                Dim dLastRun As DateTime = GetLastRunDate()
                ' A stored last run later than now raises the clock-set-back error, and the stored
                ' value is not updated.
                If dLastRun > Now Then
                    Dim ex As New RegistrationException("The computer clock was set back.")
                    Throw (ex)
                Else
                    ' On the normal path, last run becomes now, so UsedDays measures up to this
                    ' moment.
                    WriteCurrentDate()
                End If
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
            ' Both dates come from the registry, so this is only as current as the last
            ' WriteCurrentDate.
            Return DateDiff(DateInterval.Day, FirstRunDate, LastRunDate)
        End Get
    End Property

    Private Sub WriteCurrentDate()
        ' Dates are stored as Now.ToString and parsed back with CDate, so writing and reading both
        ' depend on the current culture's date format.
        KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    Private Sub WriteFirstRun()
        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))
    End Sub


    Public ReadOnly Property FirstRunDate() As DateTime
        Get
            Return CDate(Crypto.DecryptString(KeyFirstRun.GetValue(sFirstRunString)))
        End Get
    End Property

    Private Function GetLastRunDate() As DateTime

        Dim dReturnDate As DateTime
        ' When the value is empty, the function reaches its end without a Return and gives the
        ' default DateTime.
        If KeyLastRun.GetValue(sLastRunString) <> "" Then
            dReturnDate = CDate(Crypto.DecryptString(KeyLastRun.GetValue(sLastRunString)))
            Return dReturnDate
        Else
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
