Imports Microsoft.Win32
Imports Act.Shared.Common

''' <summary>
''' Trial clock kept in two current-user registry values, first run and last run. The value names
''' and contents pass through Crypto.EncryptString. Every construction stamps the current time as
''' last run, or throws RegistrationException.
''' </summary>
Public Class clsLock
    Dim m_sSoftwareCode As String
    Dim m_sSoftwareName As String
    Dim m_bLocked As String = CType(True, String)
    Dim sKey As String
    Dim KeyLastRun As Microsoft.Win32.RegistryKey
    Dim sKeyFirstRun As String
    Dim KeyFirstRun As Microsoft.Win32.RegistryKey
    Dim sFirstRunString As String
    Dim sLastRunString As String

    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)
        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName
        ' The value names include the software code, so each product has its own pair of values.
        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)
        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)
        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)
        ' GetValue returns Nothing for a missing value, and VB compares Nothing as equal to "", so
        ' a missing value counts as empty.
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            'this is the first time the software has been installed,
            'as there is no entry in the registry for the first run
            'to check this, get the entry in the lastrun string
            'if this is also zero length, then all is fine
            'but if this entry contains and entry, then someone has 
            'tampered with the registry and we can stop the software
            'from running by locking it

            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                ' A last-run entry without a first-run entry is treated as tampering.
                Throw New RegistrationException("An attempt was made to tamper with the trial version registry information.")
            Else
                'this is really the first time the software has been installed
                'make appropriate entries in both the first run and the lastrun
                WriteFirstRun()
                ' First run is written before last run, so both exist on every later construction.
                WriteCurrentDate()
            End If
        Else
            'not first time run
            'check the last time it was run
            '
            'here there is an entry in the registry for first run, so this
            'is not the first time the software has been run. 
            'now check the LastRun entry
            'if this is currently zero length, then someone has tampered with
            'the registry, and the software will be locked
            'if ok, then make sure that the current time is not less than
            'the last run date

            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                If GetLastRunDate() > Now() Then
                    ' The clock is compared with the last stored run. On failure last run is not
                    ' updated.
                    Throw New RegistrationException("The computer clock was set back.")

                Else
                    'everything is ok, so make the next entry (the current date)
                    WriteCurrentDate()
                End If
            Else
                ' A first-run entry without a last-run entry is also treated as tampering.
                Throw New RegistrationException("An attempt was made to tamper with the trial version registry information.")
            End If
        End If
    End Sub

    ReadOnly Property LastRunDate() As Date
        Get
            LastRunDate = GetLastRunDate()
        End Get
    End Property

    ReadOnly Property UsedDays() As Integer
        Get
            ' Counts day boundaries between first run and last run. 23:00 one day to 01:00 the
            ' next counts as 1.
            UsedDays = DateDiff(DateInterval.Day, FirstRunDate, LastRunDate)
        End Get
    End Property
    Private Sub WriteCurrentDate()
        ' Written in the current culture's date format and read back with CType, which also uses
        ' the current culture.
        KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString))
    End Sub
    Private Sub WriteFirstRun()
        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))
    End Sub
    ReadOnly Property FirstRunDate() As Date
        Get
            Return CType(Crypto.DecryptString(KeyFirstRun.GetValue(sFirstRunString)), Date)
        End Get
    End Property
    Private Function GetLastRunDate() As Date
        ' When the value is missing nothing is assigned, so the default Date is returned.
        If KeyLastRun.GetValue(sLastRunString) <> "" Then
            GetLastRunDate = CType(Crypto.DecryptString(KeyLastRun.GetValue(sLastRunString)), Date)
        Else
        End If
    End Function

    Public Property isLocked() As Boolean
        Get
            Return CType(m_bLocked, Boolean)
        End Get
        Set(ByVal Value As Boolean)
            m_bLocked = CType(Value, String)
        End Set
    End Property

End Class

Public Class RegistrationException
    Inherits ApplicationException
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
