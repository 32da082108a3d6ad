' Drives one launch of the plugin inside the host ACT! application. LaunchIt uses a "Loaded" flag
' in the current user's registry to refuse a second concurrent run. It then resolves the database
' file and stored password, logs the shared framework object on through LogonFM, and checks
' registration or runs the trial dialog. Finally it records the current view and the tracing
' preference and shows the main form modally. Shared state lives in public module fields that
' other modules read, and Key is reopened on different subkeys throughout, so every SetValue lands
' in whichever subkey was opened last. Both global exception handlers show an error form only when
' the exception text mentions Fenmelix.
Option Strict Off
Option Explicit On

Imports Act.UI
Imports Act.Framework.Interop
Imports System.IO
Imports Microsoft.Win32

Module Module1

#Region " Declarations "

    ' Event Declaration and Handler
    Public Event EventResult(ByVal Result As Object)

    ' Global variables
    Public ACTAPP As ActApplication
    ''' <summary>
    ''' Shared with modLogon, which also closes and reassigns it, so its target subkey changes as
    ''' launch proceeds.
    ''' </summary>
    Public Key As RegistryKey
    Private StartupKey As RegistryKey
    Public frmMain As frmMain
    Public IniFile As IniReader
    Public ex As Exception
    Public sDBName As String
    Public OperationCancelled As Boolean
    ''' <summary>
    ''' Upper bound 1 gives two elements, indices 0 and 1.
    ''' </summary>
    Public dDates(1) As Date
    Public iCurrentView As View
    Public OperationType As Operation
    Public sSelectedTypes() As String
    Public sSelectedUsers() As String
    Public bAllUsers As Boolean
    Public bAllDates As Boolean
    Public bStartRegarding As Boolean
    Public sRegardingSearched As String
    Public iLookup As Lookup
    Public lblContactCount As Label
    Public lblHistory As Label
    Public pbContact As ProgressBar
    Public btnCancel As Button
    Public fACTdbFile As FileInfoExt
    Public sDatabasePath As String
    Private sPassWord As String
    Public Bug As Boolean
    Public sCurrentViewName As String
    Public bTracingOn As Boolean
    Public swTraceFile As StreamWriter

    ' Global constants
    Public cAppName As String = "Advanced Do Not Call Lookup"
    Public cAppVersion As String = "5.3.01"
    Public cSoftwareCode As String = "DNC"
    Public cTrialDays As Integer = 21
    Public ExpReg As New FenmelixRegistrationInfo(1, 15, 4, "3,5,?,2,8,9,1,?,4,?,10,11,2,4,?", "DONOTCALLLISTMANAGER")
    ''' <summary>
    ''' Base path under HKEY_CURRENT_USER; the Application, Registration and Preferences subkeys are
    ''' appended to it below.
    ''' </summary>
    Public cAppKey As String = "Software\Fenmelix\" & cAppName
    ''' <summary>
    ''' Evaluated when the module is first used, from the host's startup folder.
    ''' </summary>
    Public cAppPath As String = Application.StartupPath & "\Plugins\Fenmelix\" & cAppName
    Public ACTFM As New Act.Framework.ActFramework
    Public cAllUsers As String = "All_Users"
    Public Separator As String = ";"
    Public TraceFilePath As String = cAppPath & "\Trace.log"
    Public cUnsorted As String = "-Unsorted"

#End Region

#Region " Aplication launch "

    Public Sub LaunchIt(ByVal ACTAPPL As Act.UI.ActApplication)

        ' Initialize the global exception handlers
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
        RemoveHandler Application.ThreadException, AddressOf GlobalExceptionControl
        AddHandler Application.ThreadException, AddressOf GlobalExceptionControl

        ' Set the global application object
        ACTAPP = ACTAPPL

        ' Check if the program is already launched and if it is, close the instance and the program
        If Not Key Is Nothing Then Key.Close()
        ' CreateSubKey opens the subkey, creating it if absent, so GetValue below never runs on a
        ' null key.
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        ' A missing value defaults to "0"; with Option Strict Off the returned Object is compared
        ' as a string, so only the exact text "1" blocks the launch.
        If Not Key.GetValue("Loaded", "0") = "1" Then

            ' New instance

            ' Logon the ACT!FM (only once)
            If Not Key Is Nothing Then Key.Close()
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
            ' The ".ADF" extension is swapped for ".PAD" in any case.
            fACTdbFile = _
                New FileInfoExt(Replace(ACTAPP.ActFramework.ActDatabase.DatabasePath, ".ADF", ".PAD", 1, -1, CompareMethod.Text))
            ExpReg.Username = ACTAPP.ActFramework.CurrentUser.UserLogOn
            Dim iIndex As Integer

            ' Find the databasepath (bug in the API of ACT when databases are created with a space in the name)
            If fACTdbFile.Exists Then

                ' Set the FM Database connector
                Bug = False
                ' When the file exists, its full name serves both as the registry lookup key and
                ' as the logon path.
                sDatabasePath = fACTdbFile.Fullname
                iIndex = GetDatabaseIndex(sDatabasePath)
                If Not iIndex = -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(iIndex))
                    sPassWord = Crypto.DecryptString(Key.GetValue(ExpReg.Username))
                End If
            Else

                ' Bug = True makes LogonFM index its registry entry by the computed file name
                ' instead of the logon path.
                Bug = True
                iIndex = GetDatabaseIndex(fACTdbFile.Fullname)
                If Not iIndex = -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(iIndex))
                    ' TruePath is the path LogonFM stored after the user picked a database in the
                    ' logon dialog.
                    sDatabasePath = Key.GetValue("TruePath")
                    sPassWord = Crypto.DecryptString(Key.GetValue(ExpReg.Username))
                End If
            End If

            ' When no registry entry matched, the path and password are still unset here, so the
            ' logon normally fails and LogonFM's dialog collects them.
            Dim ActLogon As Boolean = LogonFM(fACTdbFile, sDatabasePath, ExpReg.Username, sPassWord)
            If Not ActLogon Then
                MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If


            Key.SetValue("Loaded", "1")

            ' Get the database registration
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
            ' The registration code is stored per logon user name, so each user of the machine has
            ' their own.
            ExpReg.RegCode = Key.GetValue(ExpReg.Username)
            ' Check registration
            If Not ExpReg.Registered Then
                ' Run trial
                Dim Frm As New FormTrial(ExpReg, cAppName, cSoftwareCode, cTrialDays, cAppKey)
                ' Any result other than OK ends the run, and the Loaded flag is reset first so a
                ' later launch is allowed.
                If Not Frm.ShowDialog = DialogResult.OK Then
                    ' Trial expired
                    Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
                    Key.SetValue("Loaded", "0")
                    Exit Sub
                End If
            End If

            ' get current view name and set the global variable
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
            sCurrentViewName = ACTAPP.CurrentViewName
            ' IndexOf is case-sensitive and the checks run Contact, Company, Group; if none
            ' matches, iCurrentView keeps its previous value (ContactView, 0, on a first run).
            If sCurrentViewName.IndexOf("Contact") > -1 Then
                iCurrentView = View.ContactView
            ElseIf sCurrentViewName.IndexOf("Company") > -1 Then
                iCurrentView = View.CompanyView
            ElseIf sCurrentViewName.IndexOf("Group") > -1 Then
                iCurrentView = View.GroupView
            End If

            ' Get the preferences
            If Not Key Is Nothing Then Key.Close()
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Preferences")
            ' Defaults to False when the value is missing; Option Strict Off converts the stored
            ' value to Boolean.
            bTracingOn = Key.GetValue("Tracing", False)

            ' Shows the form
            frmMain = New frmMain
            ' ShowDialog blocks until the main form closes, so the flag reset below runs only
            ' after the whole session.
            frmMain.ShowDialog()

            ' Signal the end of a instance and allow next lauch
            Key.SetValue("Loaded", "0")

        Else
            ' First instance is running, so exit
            MessageBox.Show("An instance of the application is already running!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The flag is cleared only after a completed session or a refused trial.
            Exit Sub
        End If

    End Sub

#End Region

#Region " Error reporting "

    Public Sub UnhandledException(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)

        Dim ex As Exception = CType(e.ExceptionObject, Exception)
        ' InStr is 1-based and returns 0 when the text is absent; the text compare ignores case,
        ' and other exceptions are dropped silently.
        If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim Frm As New FormError(cAppName, cAppVersion, "Unhandled Exception" & vbCr & ex.ToString)
            Frm.ShowDialog()
        End If

    End Sub

    Public Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)

        Dim ex As Exception = t.Exception
        If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim Frm As New FormError(cAppName, cAppVersion, "Global Exception" & vbCr & ex.ToString)
            Frm.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Unlike the two handlers above, it shows every exception it is given, without filtering.
    ''' </summary>
    Public Sub Report_Error(ByVal ex As Exception)

        Dim Frm As New FormError(cAppName, cAppVersion, ex.ToString)
        Frm.ShowDialog()

    End Sub

#End Region

    ''' <summary>
    ''' GetProcessesByName includes the current process, so an upper bound of 0 means one process
    ''' and anything above means at least two.
    ''' </summary>
    Public Function PrevInstance() As Boolean

        ' check if instance already runs (more than 1 process with our process name)
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
            ' Alert
            Return True
        Else
            Return False
        End If

    End Function

#Region " Enumerations "

    ''' <summary>
    ''' Members take the implicit values 0, 1 and 2 in declaration order.
    ''' </summary>
    Public Enum View
        ContactView
        GroupView
        CompanyView
    End Enum

    Public Enum Operation
        Purge
        Report
    End Enum

    Public Enum Lookup
        CurrentRecord
        CurrentLookup
        All
    End Enum

#End Region

End Module
