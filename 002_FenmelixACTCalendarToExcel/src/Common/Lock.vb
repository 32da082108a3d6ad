' Records trial usage dates in two current-user registry keys and checks them whenever a Lock is
' constructed. Both value names and the stored dates pass through Crypto.EncryptString and are
' decrypted on read. A missing first-run value alongside an existing last-run value, or the
' reverse, raises RegistrationException, and so does a stored last run later than now. Otherwise
' construction stamps the current time as the last run. Callers creating a Lock must therefore
' expect that exception.
Imports Act.Framework
Imports Microsoft.Win32
Imports System.Security.Permissions


Namespace Common
    Friend Class Lock

        Private m_bLocked As String = True
        Private sKey As String
        Private KeyLastRun As RegistryKey
        Private sKeyFirstRun As String
        Private KeyFirstRun As RegistryKey
        ''' <summary>
        ''' The value names are built from fixed text plus SoftwareLetterCode, so each add-on keeps
        ''' its own pair of values.
        ''' </summary>
        Private sFirstRunString As String = Crypto.EncryptString("FirstRun" & Plugin.ThisAddon.SoftwareLetterCode)
        Private sLastRunString As String = Crypto.EncryptString("LastRun" & Plugin.ThisAddon.SoftwareLetterCode)

        Public Sub New()
            sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
            KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)
            sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
            KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

            ' GetValue returns Nothing for a missing value, and VB's string comparison treats
            ' Nothing as equal to "".
            If KeyFirstRun.GetValue(sFirstRunString) = "" Then
                If KeyLastRun.GetValue(sLastRunString) <> "" Then
                    Throw New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Else
                    WriteFirstRun()
                    WriteCurrentDate()
                End If
            Else
                If KeyLastRun.GetValue(sLastRunString) <> "" Then
                    Dim lastRun As Date = GetLastRunDate()
                    ' Example: a stored last run of tomorrow compared with Now means the clock
                    ' went back, so the stamp is not overwritten.
                    If lastRun > Now Then
                        Throw New RegistrationException("The computer clock was set back.")
                    Else
                        WriteCurrentDate()
                    End If
                Else
                    Throw New RegistrationException("An attempt was made to tamper with the trial version registry information.")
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
                ' DateDiff counts day boundaries crossed, so a first run Monday 23:00 and a last
                ' run Tuesday 01:00 gives 1.
                Return DateDiff(DateInterval.Day, FirstRunDate, LastRunDate)
            End Get
        End Property

        Private Sub WriteCurrentDate()
            ' set key or value
            KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString))
        End Sub

        Private Sub WriteFirstRun()
            ' set key or value
            KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))
        End Sub

        Public ReadOnly Property FirstRunDate As Date
            Get
                Return Crypto.DecryptString(KeyFirstRun.GetValue(sFirstRunString))
            End Get
        End Property

        Private Function GetLastRunDate() As Date

            ' When the value is missing, the function falls through and returns the default Date.
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                Return Crypto.DecryptString(KeyLastRun.GetValue(sLastRunString))
            End If
        End Function

        ''' <summary>
        ''' Starts True and nothing in this class changes it, so its meaning comes from callers
        ''' setting it.
        ''' </summary>
        Public Property isLocked() As Boolean
            Get
                Return m_bLocked
            End Get
            Set(ByVal Value As Boolean)
                m_bLocked = Value
            End Set
        End Property
    End Class

    Friend Class RegistrationException
        Inherits ApplicationException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace
