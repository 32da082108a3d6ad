Imports Microsoft.Win32

''' <summary>
''' Tracks the trial in two HKEY_CURRENT_USER registry values, first run and last run, whose names
''' and contents both go through Crypto.EncryptString. Constructing an instance checks both values
''' and then sets the last-run stamp to now, so every new instance moves that stamp forward.
''' </summary>
Public Class clsLock

    ' *************************************************************************
    ' Trial information is stored in the registry. We write the first run
    ' value to one place in the registry and the last run value to a different
    ' key. If a user deletes the last run value while the first run value is
    ' still present, or if the clock was set back, a RegistrationException is
    ' thrown. If the first run value is available, it becomes part of the
    ' proof that the software has already been used.
    ' *************************************************************************

    Private m_sSoftwareCode As String
    Private m_sSoftwareName As String
    ''' <summary>
    ''' Holds the Boolean in its string form. isLocked converts it with CBool and CStr, and it
    ''' starts as CStr(True).
    ''' </summary>
    Private m_bLocked As String = CStr(True)

    ' Declare keys
    Private sKey As String
    Private KeyLastRun As RegistryKey

    Private sKeyFirstRun As String
    Private KeyFirstRun As RegistryKey

    ' Declare key value strings
    Private sFirstRunString As String
    Private sLastRunString As String

    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)

        MyBase.New()

        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName

        ' Store registry key values in encrypted format. Doing so keeps
        ' technically minded users from easily circumventing the trial period.
        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        ' The software code is part of each value name, so each code gets its own pair of values
        ' under the same keys.
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)

        ' Assign strings to registry keys
        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        ' CreateSubKey opens the key if it exists and creates it if not. Both key handles stay
        ' open for the life of the object.
        KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)

        ' By providing an additional location for first run registry
        ' information, we protect our program from users and system 
        ' administrators who might otherwise sabotage Terms of Use control
        ' by merely accessing and deleting the key under which the TOU 
        ' information is to be stored.
        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        ' Determine whether we are intiializing?
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then

            ' If we get here, first run value should be "" 
            ' and keylastrun value should be "". If not, user has
            ' tampered with registry entries, so we just quit.
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                Dim ex As New RegistrationException("An attempt was made to tamper " & _
                                                    "with the trial version registry information.")
                Throw ex
            End If

            ' OK, last run was "", first run is "" - we have an untouched
            ' registry. Let's record today as the start of the trial period.
            WriteFirstRun()
            WriteCurrentDate()

        Else

            ' First run is not "", so program has been run before. Now make
            ' sure last run is not "", and then check to see if dates have 
            ' been tampered with. If last run is "", some one has been playing
            ' with the registry.
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                Dim dLastRun As Date
                dLastRun = GetLastRunDate()

                ' If we're here, and Today is less than the last run date in the 
                ' registry, the user has set the computer clock backwards.
                If dLastRun > Now Then
                    Dim ex As New RegistrationException("The computer clock was set back.")
                    Throw ex
                Else
                    ' The current date value is later than that stored in the last run value in the
                    ' registry, so a) the user hasn't played with the clock, and b) we update the 
                    ' registry with today's date so the next time the program runs we can check
                    ' for someone playing with the clock.
                    WriteCurrentDate()
                End If

            Else
                ' LastRun is "" so registry tampering has occurred.
                Dim ex As New RegistrationException("An attempt was made to tamper " & _
                                                    "with the trial version registry information.")
                Throw ex
            End If

        End If

    End Sub

    ReadOnly Property LastRunDate() As Date
        Get
            Return GetLastRunDate()
        End Get

    End Property

    Public ReadOnly Property UsedDays() As Integer
        Get
            ' Counts the day boundaries crossed between first run and last run. The constructor
            ' has just set last run to now. For example, first run on 10 March at 23:00 and now on
            ' 11 March at 01:00 gives 1.
            Return DateDiff(DateInterval.Day, FirstRunDate, LastRunDate)
        End Get
    End Property


    ' **************************** Private Methods *********************************

    ' *************************************************************************************
    ' Write the current date to the LastRun registry key value.
    ' User can access this and play with it. That's why we record the first run
    ' date in a location a bit more hidden in the registry.
    ' *************************************************************************************
    Private Sub WriteCurrentDate()
        ' The date is written with the current culture's format and read back with CDate, which
        ' also uses the current culture.
        KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    ' Write a known location in the registry with a place to store the first
    ' run information. Of course, someone could play with this value, but 
    ' note how much harder it is to locate.
    Private Sub WriteFirstRun()
        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    ReadOnly Property FirstRunDate() As Date
        Get
            ' This has no empty check. It relies on the constructor having made sure the first-run
            ' value exists.
            Return CDate(Crypto.DecryptString(CStr(KeyFirstRun.GetValue(sFirstRunString))))
        End Get
    End Property

    Private Function GetLastRunDate() As Date

        ' The constructor only calls this after finding a non-empty last-run value.
        If KeyLastRun.GetValue(sLastRunString) = "" Then
        Else
            Return CDate(Crypto.DecryptString(CStr(KeyLastRun.GetValue(sLastRunString))))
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
''' Thrown by the clsLock constructor. Anyone who creates a clsLock must expect it.
''' </summary>
Public Class RegistrationException
    Inherits ApplicationException
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
