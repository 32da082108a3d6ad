' Tracks trial use by storing two encrypted timestamps, first run and last run, under two separate
' HKCU keys. The constructor checks that the pair is consistent, updates the last-run time and
' throws RegistrationException on inconsistency. UsedDays then reports the days from the first run
' to the most recent run.
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Interaction
Imports Microsoft.VisualBasic.DateAndTime
Imports System

Public Class clsLock

    Private m_sSoftwareCode As String
    Private m_sSoftwareName As String
    ''' <summary>
    ''' Kept as the string form of a Boolean and converted back in isLocked.
    ''' </summary>
    Private m_bLocked As String = CStr(True)

    Private sKey As String
    Private KeyLastRun As RegistryKey
    Private sKeyFirstRun As String
    Private KeyFirstRun As RegistryKey
    Private sFirstRunString As String
    Private sLastRunString As String

    ''' <summary>
    ''' Handles three cases. When both values are missing, it records a first run and the current
    ''' time. When only one of the two is present, it throws. When both are present, it throws if
    ''' the last run lies in the future, and otherwise refreshes the last-run time.
    ''' </summary>
    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)
        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName

        ' The value names are themselves encrypted from a fixed prefix plus the software code, so
        ' each software code gets its own pair of values.
        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)

        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)

        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            If KeyLastRun.GetValue(sLastRunString) = "" Then
                WriteFirstRun()
                WriteCurrentDate()
            Else
                Dim RegEx As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw RegEx
            End If
        Else
            If KeyLastRun.GetValue(sLastRunString) = "" Then
                Dim RegEx As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw RegEx
            Else
                ' For example, if the stored last run is later today than the current clock
                ' reading, construction fails before the last-run time is overwritten.
                If GetLastRunDate() > Now() Then
                    Dim RegEx As New RegistrationException("The computer clock was set back.")
                    Throw RegEx
                Else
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

    ''' <summary>
    ''' DateDiff with Day counts calendar-day boundaries crossed, so a first run one evening and a
    ''' last run the next morning gives 1. Because the constructor has just written the current
    ''' time, the last run is effectively the moment of construction.
    ''' </summary>
    Public ReadOnly Property UsedDays() As Integer
        Get
            Return DateDiff(DateInterval.Day, Me.FirstRunDate, Me.LastRunDate)
        End Get
    End Property

    Private Sub WriteCurrentDate()
        ' Now.ToString uses the current culture's format, and the stored text is parsed back with
        ' CDate under the current culture.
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
        ' Returns a date only when the value is non-empty.
        If KeyLastRun.GetValue(sLastRunString) <> "" Then
            Return CDate(Crypto.DecryptString(KeyLastRun.GetValue(sLastRunString)))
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

''' <summary>
''' Raised by the clsLock constructor when the trial values are inconsistent or the clock appears to
''' have been set back.
''' </summary>
Public Class RegistrationException
    Inherits ApplicationException
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
