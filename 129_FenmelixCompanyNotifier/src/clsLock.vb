Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Math
Imports System.Security.Cryptography
Imports System.IO.Path

''' <summary>
''' Tracks trial use with a first-run and a last-run timestamp in HKCU. The constructor checks both
''' values and throws RegistrationException if they disagree or if the clock went back.
''' </summary>
Public Class clsLock

    Private m_sSoftwareCode As String
    Private m_sSoftwareName As String
    Private m_bLocked As String = CStr(True)

    Private sKey As String
    Private KeyLastRun As RegistryKey
    Private sKeyFirstRun As String
    Private KeyFirstRun As RegistryKey

    Private sFirstRunString As String
    Private sLastRunString As String

    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)

        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName

        ' The value names are built from the software code, so each product keeps its own pair of
        ' dates.
        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)

        'Write a sub key under Current_User\Software\Classes\Software\Microsoft\Windows\CurrentVersion
        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        ' CreateSubKey opens the key when it already exists, so later runs read the values written
        ' earlier.
        KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)

        'Write a sub key under Current_User\Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion
        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        ' The two dates live under different keys. If only one of them is present, the constructor
        ' throws below.
        KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        'Get the FirstRun Date
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            'The FirstRun date has not been saved
            'Check the LastRun Date
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                'If LastRun has a value, this is abnormal. Throw an error

                Dim regFirstRunException As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw regFirstRunException

            Else
                'there are no values in the registry for either FirstRun or LastRun.
                'Write today's date to FirstRun and to LastRun

                'Set the FirstRun value in the registry
                WriteFirstRun()
                'Set the LastRun value in the registry
                WriteCurrentDate()
            End If
        Else
            'If the FirstRun has been saved, then the LastRun also has to be saved
            'Check the LastRun Date
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                'Get the LastRun value from the registry
                Dim dtLastRun As Date = GetLastRunDate()

                'Check if the current date is before the last run date
                If (Now < dtLastRun) Then
                    'The computer clock was set back
                    Dim regFirstRunException As New RegistrationException("The computer clock was set back.")
                    Throw regFirstRunException
                Else
                    'Write the current loging date to the registry
                    WriteCurrentDate()
                End If

            Else
                'The FirstRun value has been saved but the LastRun value has not been saved
                'This is abnormal. Throw an error
                Dim regFirstRunException As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw regFirstRunException
            End If

        End If

    End Sub


    Public ReadOnly Property LastRunDate() As Date
        Get
            Return (GetLastRunDate())
        End Get
    End Property

    Public ReadOnly Property UsedDays() As Integer
        Get
            ' Counts the day boundaries crossed between the two dates. A first run at 23:59 and a
            ' last run at 00:01 the next day gives 1. LastRun is rewritten by every constructor
            ' call.
            Return (DateDiff(DateInterval.Day, FirstRunDate, LastRunDate))
        End Get
    End Property

    Private Sub WriteCurrentDate()
        ' Dates are written with Now.ToString() and read back by implicit conversion, so both
        ' steps depend on the current culture's date format.
        KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString()))
    End Sub

    Private Sub WriteFirstRun()
        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString()))
    End Sub

    Public ReadOnly Property FirstRunDate() As Date
        Get
            Return Crypto.DecryptString(KeyFirstRun.GetValue(sFirstRunString))
        End Get
    End Property

    Private Function GetLastRunDate() As Date
        ' If LastRun is missing, the function returns Date's default value.
        If KeyLastRun.GetValue(sLastRunString) <> "" Then
            Return Crypto.DecryptString(KeyLastRun.GetValue(sLastRunString))
        End If
    End Function

    Public Property isLocked() As Boolean
        Get
            Return m_bLocked
        End Get
        Set(ByVal Value As Boolean)
            m_bLocked = CStr(Value)
        End Set
    End Property


End Class
