' Lock keeps first-run and last-run timestamps for the add-on in two current-user registry keys.
' Both the value names and the data go through Crypto.EncryptString, with the add-on's Code mixed
' into the names. All checking happens in the constructor: a first run with neither value writes
' both. A missing first-run value with a last-run value present, or the reverse, is treated as
' tampering. A stored last run later than now is treated as the clock being set back. Otherwise
' the last-run value is refreshed. RegistrationException is an ApplicationException that carries
' only a message.
Imports System
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports Fenmelix.ACTExpo.Registration

Namespace ACTExpo

    Friend Class Lock

        Private bLocked As String
        Private sKey As String
        Private KeyLastRun As RegistryKey
        Private KeyFirstRun As RegistryKey
        Private sKeyFirstRun As String
        Private sFirstRunString As String
        Private sLastRunString As String

        Public Sub New(ByVal Addon As FenmelixAddon)

            bLocked = True

            sFirstRunString = Crypto.EncryptString("FirstRun" & Addon.Code)
            sLastRunString = Crypto.EncryptString("LastRun" & Addon.Code)

            sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
            KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)
            sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
            KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)
            ' GetValue returns Nothing for a missing value, and VB string comparison treats
            ' Nothing as equal to "", so a missing value counts as empty.
            If KeyFirstRun.GetValue(sFirstRunString) = "" Then
                If KeyLastRun.GetValue(sLastRunString) <> "" Then
                    Dim regEx As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                    Throw regEx
                Else
                    WriteFirstRun()
                    WriteCurrentDate()
                End If
            Else
                If KeyLastRun.GetValue(sLastRunString) <> "" Then
                    Dim dteLastRun As Date = GetLastRunDate()
                    ' A stored last-run time later than the current time raises the exception
                    ' before the value is overwritten.
                    If dteLastRun > Now Then
                        Dim regEx As New RegistrationException("The computer clock was set back.")
                        Throw regEx
                    Else
                        ' A failure to refresh the last-run value is swallowed, so construction
                        ' still succeeds.
                        Try
                            WriteCurrentDate()
                        Catch ex As Exception
                        End Try
                    End If
                Else
                    Dim regEx As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                    Throw regEx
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
                ' DateDiff with Day counts day boundaries crossed. For example, a first run at
                ' 23:00 and a last run at 01:00 the next day gives 1.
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
                Dim sFirstRun As String = Crypto.DecryptString2(KeyFirstRun.GetValue(sFirstRunString))
                Dim dteFirstRun As Date
                Try
                    dteFirstRun = CDate(sFirstRun)
                Catch ex As Exception
                    ' Text that cannot be parsed falls back to a fixed date instead of throwing,
                    ' and UsedDays is then counted from that date.
                    dteFirstRun = DateSerial(2010, 1, 1)
                End Try
                Return dteFirstRun
            End Get
        End Property

        Private Function GetLastRunDate() As Date
            Dim LastRunDate As Date
            ' If the value is missing, the Date default (year 1) is returned. If the value is
            ' present but cannot be decoded or parsed, Now is returned, so the clock check passes.
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                Try
                    LastRunDate = CDate(Crypto.DecryptString2(KeyLastRun.GetValue(sLastRunString)))
                Catch ex As Exception
                    LastRunDate = Now
                End Try
            End If
            Return LastRunDate
        End Function

        ''' <summary>
        ''' The constructor sets this to True, and nothing in the class clears it except this
        ''' setter.
        ''' </summary>
        Public Property isLocked() As Boolean
            Get
                Return bLocked
            End Get
            Set(ByVal value As Boolean)
                bLocked = value
            End Set
        End Property

    End Class

    Friend Class RegistrationException
        Inherits System.ApplicationException

        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

    End Class

End Namespace
