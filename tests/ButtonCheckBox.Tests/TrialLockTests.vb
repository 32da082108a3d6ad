' The General Pack's trial lock (clsLock): encrypted first-run and last-run dates in the registry.
Imports Microsoft.Win32
Imports Fenmelix.AdvancedLayoutControls
Imports Fenmelix.Contact_ButtonCheckBox

''' <summary>
''' Tests the trial lock, which keeps an encrypted first-run date and an encrypted last-run date
''' under two keys in the current user's registry. The shared helpers write and delete those entries
''' for a product code, and the contact control tests use them too. Used days are counted from the
''' first run to now, and a last run dated in the future, or a first run with no last run, makes the
''' lock throw.
''' </summary>
Public Class TrialLockTests
    ''' <summary>
    ''' Both value names and value data are encrypted, so an entry can only be found again by
    ''' encrypting the same name with Crypto.EncryptString.
    ''' </summary>
    Private Const FirstRunKey As String = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
    Private Const LastRunKey As String = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"

    ''' <summary>Stands the product's trial as first run that many days from now, last run now.</summary>
    Public Shared Sub SetFirstRun(ByVal code As String, ByVal days As Integer)
        ' The date is stored as text and is relative to now, so a negative day count puts the
        ' first run in the past.
        Registry.CurrentUser.CreateSubKey(FirstRunKey).SetValue(Crypto.EncryptString("FirstRun" & code), Crypto.EncryptString(Now.AddDays(days).ToString()))
        ' The last run is set to now so that setting up a trial never looks like the clock was set
        ' back.
        SetLastRun(code, 0)
    End Sub

    Public Shared Sub SetLastRun(ByVal code As String, ByVal days As Integer)
        Registry.CurrentUser.CreateSubKey(LastRunKey).SetValue(Crypto.EncryptString("LastRun" & code), Crypto.EncryptString(Now.AddDays(days).ToString()))
    End Sub

    Public Shared Sub ClearTrial(ByVal code As String)
        ' Passing False means a value that is already gone is not an error, so ClearTrial can run
        ' before a test as well as after it.
        Registry.CurrentUser.CreateSubKey(FirstRunKey).DeleteValue(Crypto.EncryptString("FirstRun" & code), False)
        Registry.CurrentUser.CreateSubKey(LastRunKey).DeleteValue(Crypto.EncryptString("LastRun" & code), False)
    End Sub

    <Fact>
    Public Sub UsedDaysRunFromTheFirstRunToNow()
        ClearTrial("TST")
        Try
            ' With neither date stored, the lock starts a fresh trial that reports 0 used days.
            Assert.Equal(0, New clsLock("Test", "TST").UsedDays)
            SetFirstRun("TST", -10)
            ' A first run 10 days back yields 10 used days.
            Assert.Equal(10, New clsLock("Test", "TST").UsedDays)
        Finally
            ClearTrial("TST")
        End Try
    End Sub

    <Fact>
    Public Sub ClockSetBackOrOneDateRemovedIsRefused()
        Try
            SetFirstRun("TST", -1)
            SetLastRun("TST", 2)
            ' A last run 2 days after now, with the first run 1 day ago, makes the lock refuse
            ' with the clock message.
            Assert.Equal("The computer clock was set back.", Assert.Throws(Of RegistrationException)(Function() New clsLock("Test", "TST")).Message)
            Registry.CurrentUser.CreateSubKey(LastRunKey).DeleteValue(Crypto.EncryptString("LastRunTST"))
            ' With the last-run value gone while the first-run value remains, the lock throws a
            ' message containing "tamper".
            Assert.Contains("tamper", Assert.Throws(Of RegistrationException)(Function() New clsLock("Test", "TST")).Message)
        Finally
            ClearTrial("TST")
        End Try
    End Sub
End Class
