' Tracks a trial period using two encrypted timestamps in the current user's registry: the first
' run, written once, and the last run, rewritten on every construction. The value names are also
' encrypted, built from fixed words plus the software code, so each product keeps its own pair.
' The constructor checks that both values are present together and that the clock has not moved
' back before the last run, and throws RegistrationException otherwise. UsedDays then counts the
' days between the two dates. Because construction records the run, each new instance refreshes
' the last-run date.
Imports System.io
Imports Microsoft.Win32

Public Class clsLock
    ''' <summary>
    ''' m_bLocked is a String holding the Boolean value; isLocked converts it back through CBool.
    ''' </summary>
    Private m_sSoftwareCode, m_sSoftwareName, m_bLocked As String
    Private sKey As String
    Private KeyLastRun As RegistryKey
    Private sKeyFirstRun As String
    Private KeyFirstRun As RegistryKey
    Private sFirstRunString, sLastRunString As String

    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)
        m_bLocked = True
        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName

        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)

        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"

        KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)

        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        ' Without Option Strict, a missing value comes back as Nothing, which compares equal to an
        ' empty string, so this test detects absence.
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            '=====Case 1: FirstRunString does not exist (No trial version yet)

            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                'This is an attempt to tamper with the trial version registry information
                Dim RegistrationInfo As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw RegistrationInfo
            End If

            '--- First run - Trial starts now
            WriteFirstRun()
            ' On the first run, both dates become now, so UsedDays starts at 0.
            WriteCurrentDate()
        Else
            '=====Case 2: FirstRunString already exist
            'Test if the LastRunString already exists

            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                '--- Normal case ---
                'Read LastRunString and make sure it is not after Now
                Dim LastDateRun As Date
                ' Read before WriteCurrentDate overwrites it; reversing the order would always
                ' compare against the current time.
                LastDateRun = GetLastRunDate()
                If LastDateRun > Now Then
                    'Computer clock was set back
                    Dim RegistrationInfo As New RegistrationException("The computer clock was set back.")
                    Throw RegistrationInfo
                End If

                WriteCurrentDate()
            Else
                'This is an attempt to tamper with the trial version registry information
                Dim RegistrationInfo As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw RegistrationInfo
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
            ' Counts day boundaries crossed between first and last run; a first run on the 1st and
            ' a last run on the 11th give 10. Because construction stores now as the last run,
            ' this is the number of days since the trial began.
            Return DateDiff(DateInterval.Day, FirstRunDate, LastRunDate)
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
            ' CDate parses under the current culture, so the text written with Now.ToString must
            ' still parse under the culture in use when read.
            Return CDate(Crypto.DecryptString(KeyFirstRun.GetValue(sFirstRunString)))
        End Get
    End Property

    Private Function GetLastRunDate() As Date
        ' With no stored value, the function ends without a Return and gives the default Date.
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
            ' Changes only the in-memory flag; nothing in this class writes it to the registry.
            m_bLocked = Value
        End Set
    End Property
End Class

''' <summary>
''' Thrown by clsLock's constructor for inconsistent registry values or a clock set back.
''' </summary>
Public Class RegistrationException
    Inherits ApplicationException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class
