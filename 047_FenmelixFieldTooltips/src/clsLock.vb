''' <summary>
''' Enforces a trial period by keeping two encrypted timestamps in separate per-user registry keys:
''' a first-run value written once and a last-run value refreshed each time the object is
''' constructed. The constructor does all the checking, so creating an instance either records the
''' current time or throws RegistrationException. The date properties then read those values back
''' and decrypt them. Value names are encrypted from a fixed prefix plus the software code, so each
''' software code gets its own pair of values.
''' </summary>
Public Class clsLock

#Region "Definition"
    Dim m_sSoftwareCode As String
    Dim m_sSoftwareName As String
    ''' <summary>
    ''' Stored as text and converted through CStr and CBool in isLocked, so it starts as the string
    ''' form of True.
    ''' </summary>
    Dim m_bLocked As String = CStr(True)

    Dim sKey As String
    Dim KeyLastRun As Microsoft.Win32.RegistryKey
    Dim sKeyFirstRun As String
    Dim KeyFirstRun As Microsoft.Win32.RegistryKey
    Dim sFirstRunString As String
    Dim sLastRunString As String


    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)
        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName

        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)

        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        KeyLastRun = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKey)

        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"

        KeyFirstRun = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        ' There are four cases. If neither value is present, this is a first run and both are
        ' written. A last-run value without a first-run value, or a first-run value without a
        ' last-run value, counts as tampering. If both are present, the clock is checked.
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                Throw New RegistrationException("An attempt was made to tamper with the trial version registry information.")
            Else
                WriteFirstRun()
                WriteCurrentDate()
            End If
        Else
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                ' Compare last run date and current date 
                Dim dteLastRunDate As Date
                dteLastRunDate = GetLastRunDate()
                ' A stored last-run time later than now means the clock moved backwards since the
                ' previous run. For example, a last run stored as the 10th while Now is the 8th
                ' throws.
                If dteLastRunDate > Now Then
                    'throw an exception here so they know the computer clock was set back 
                    Throw New RegistrationException("The computer clock was set back.")
                Else
                    ' This is a roughly acceptable last run date.  For all we know, it may have been the last time they ran it. 
                    WriteCurrentDate()
                End If
            Else
                ' Throw an exception here so they know they tried to edit the registry to let the software run longer 
                Throw New RegistrationException("An attempt was made to tamper with the trial version registry information.")
            End If
        End If
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property LastRunDate() As Date
        Get
            Return GetLastRunDate()
        End Get
    End Property

    Public ReadOnly Property UsedDays() As Integer
        Get
            ' Counts whole days between first and last run. After construction, last run is the
            ' current run time, so a first run on the 1st and a last run on the 15th gives 14.
            Return CInt(DateDiff(DateInterval.Day, Me.FirstRunDate, LastRunDate))
        End Get
    End Property

    Private Sub WriteCurrentDate()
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

    ''' <summary>
    ''' Decrypts and parses the stored last-run text; when the value is absent, the function returns
    ''' Date's default value.
    ''' </summary>
    Private Function GetLastRunDate() As Date
        If KeyLastRun.GetValue(sLastRunString) <> "" Then
            Return CDate(Crypto.DecryptString(CStr(KeyLastRun.GetValue(sLastRunString))))
        Else
        End If
    End Function

    Public Property isLocked() As Boolean
        Get
            Return CBool(m_bLocked)
        End Get
        Set(ByVal Lock As Boolean)
            m_bLocked = CStr(Lock)
        End Set
    End Property
#End Region

End Class

''' <summary>
''' Lets callers catch trial-check failures separately from other exceptions.
''' </summary>
Public Class RegistrationException
    Inherits ApplicationException
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
