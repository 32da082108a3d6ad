#Region " Imports "

Imports Microsoft.Win32

#End Region

''' <summary>
''' A helper class used to lock the application after a trial period.
''' Two registry entries are made, both stored encrypted:
'''  one stores the first day the application is run,
'''  the other stores the last day the application is run.
''' Both entries are stored in Current User.
''' </summary>
Public Class clsLock

    Private m_sSoftwareCode As String       ' These two variables are used to create unique registry keys.
    Private m_sSoftwareName As String
    ''' <summary>
    ''' The constructor never clears this flag; only the isLocked setter changes it.
    ''' </summary>
    Private m_bLocked As String = True      ' We must assume that we are locked until proven otherwise.

    ' Variables used to manage the registry.
    Private sKey As String                  ' The first registry key.
    Private KeyLastRun As RegistryKey           ' The registry object.
    Private sKeyFirstRun As String          ' The second registry key.
    Private KeyFirstRun As RegistryKey
    Private sFirstRunString As String       ' The name of the entry in the registry for the first registry key.
    Private sLastRunString As String        ' The name of the entry in the registry for the second registry key.

#Region " Public Methods/Properties "

    ''' <summary>
    ''' Constructor.  Requires SoftwareName and SoftwareCode.
    '''     SoftwareCode is used to create unique names for the registry entries.
    ''' </summary>
    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)
        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName

        ' Obfuscate the registry keys.  This hides this information from people who
        ' are looking at the registry.
        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)

        ' Add multiple layers of security for the trial version.
        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        ' CreateSubKey opens the key when it already exists, so every run reads and writes the
        ' same entries.
        KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)

        ' Part II of the first registry key.
        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        ' The first-run date lives under a different key from the last-run date. The checks below
        ' treat a pair where only one value is present as tampering.
        KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        ' If the FirstRun key does not exist, then it is the user's first time.
        ' Make sure a hacker hasn't tampered with the registry keys.
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            ' If the date of first run does not exist, then the item in LastRun does not
            ' exist if it actually is the user's first time at starting the application.
            If KeyLastRun.GetValue(sLastRunString) <> "" Then ' A hacker entered the LastRun key and tampered with it.
                ' Reached when there is no first-run value but a last-run value is present, which
                ' a genuine first run never produces.
                Throw New RegistrationException("An attempt was made to tamper with the trial version registry information.")
            Else
                ' It is the user's first time and he has not tampered with the registry.
                ' We need to create the two registry entries.
                WriteFirstRun()
                ' Both values are written from Now within the same call, so UsedDays starts at 0.
                WriteCurrentDate()
            End If ' If LastRun was tampered with.
        Else
            ' The user has already used the software before.
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                ' The user is starting the application normally.
                If GetLastRunDate() > Now Then ' The date is set back.
                    ' The last-run value is rewritten on every normal start. Moving the clock
                    ' forward for one run and then back therefore also trips this check.
                    Throw New RegistrationException("The computer clock was set back.")
                Else ' Everything is OK.  Update the LastRun registry entry.
                    ' Written only when the clock did not go back, so the stored last-run time
                    ' never decreases.
                    WriteCurrentDate()
                End If ' If the computer clock was set back.
            Else ' The LastRun registry key has been tampered with.
                ' Reached when a first-run value is present but the last-run value is missing or
                ' empty.
                Throw New RegistrationException("An attempt was made to tamper with the trial version registry information.")
            End If ' If The LastRun registry key does not exist.
        End If ' If it the user's first time using the software and the registry keys
        ' don't exist.

    End Sub ' New(SoftwareName, SoftwareCode)

    ''' <summary>
    ''' Returns the last DateTime that the application was run.
    ''' </summary>
    Public ReadOnly Property LastRunDate() As DateTime
        Get
            Return GetLastRunDate()
        End Get
    End Property ' LastRunDate

    ''' <summary>
    ''' Returns number of actual days used.  Begins from 0 and increases only when a NEW Day is used.
    ''' </summary>
    Public ReadOnly Property UsedDays() As Integer
        Get
            ' DateDiff with DateInterval.Day counts calendar-date boundaries, not 24-hour spans. A
            ' first run at 23:50 and a last run at 00:10 the next day gives 1.
            Return DateDiff(DateInterval.Day, FirstRunDate, LastRunDate())
        End Get
    End Property ' UsedDays

    ''' <summary>
    ''' A private method used to write the current date to the Registry.
    ''' </summary>
    Private Sub WriteCurrentDate()
        ' The date is stored in the current culture's text format, and CDate reads it back with
        ' the current culture. A value that no longer parses makes the readers return Now.
        KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString()))
    End Sub ' WriteCurrentDate

    ''' <summary>
    ''' A private method used to write the date that the application is run for the first
    ''' time.
    ''' </summary>
    Private Sub WriteFirstRun()
        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    ''' <summary>
    ''' Returns the first Date that the application was run.
    ''' Always returns current date if 1st run date cannot be converted to type DateTime
    ''' </summary>
    Public ReadOnly Property FirstRunDate() As DateTime
        Get
            Try
                ' Any failure, including a missing or undecryptable value, falls through to Now.
                Return CDate(Crypto.DecryptString(KeyFirstRun.GetValue(sFirstRunString)))
            Catch exc As Exception ' If there was a problem reading the date, then return
                ' the current date.  This should only be possible if a hacker has tampered
                ' with the registry.  Rather than getting the user upset, just return the current
                ' date.
                Return Now
            End Try
        End Get
    End Property ' FirstRunDate

    ''' <summary>
    ''' A private method used to fetch the LastRunDate from the Registry.
    ''' </summary>
    Private Function GetLastRunDate() As DateTime
        ' When the value is missing, the function ends without a Return and yields the default
        ' DateTime. That is earlier than any Now, so the clock-back check passes.
        If KeyLastRun.GetValue(sLastRunString) = "" Then ' The LastRun date doesn't exist; therefore, this is the user's first time.
        Else ' Return the last run date.
            Try
                ' On a parse failure Now is returned, which is not later than the Now compared
                ' against it, so the constructor rewrites the entry instead of throwing.
                Return CDate(Crypto.DecryptString(KeyLastRun.GetValue(sLastRunString)))
            Catch exc As Exception ' The run date couldn't be converted to a DateTime.
                ' Since we know the registry keys exist, then someone may have tampered
                ' with the key.  Don't upset the user; simply return the current date.
                Return Now
            End Try
        End If
    End Function ' GetLastRunDate

    ''' <summary>
    ''' Returns boolean value if software is currently "locked"
    ''' </summary>
    Public Property isLocked() As Boolean
        Get
            Return m_bLocked
        End Get
        Set(ByVal value As Boolean)
            m_bLocked = value
        End Set
    End Property

#End Region
End Class

''' <summary>
''' Exception class for clsLock
''' </summary>
Public Class RegistrationException
    Inherits ApplicationException
    ''' <summary>
    ''' Constructor.  Takes a string Message
    ''' </summary>
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
