' Holds the add-on's shared state and runs its opening sequence. LaunchIt claims a per-user
' "Loaded" registry flag, then reads the stored registration code for the logged-on user. If the
' add-on is unregistered, it shows the trial form; otherwise it opens the main form or sends it to
' the tray. Key is reassigned at each step, so it always points at whichever subkey was opened
' last. Two global handlers show the error form only for exceptions whose text contains a fixed
' marker.
Imports Microsoft.Win32
Imports Act.Framework
Imports Act.UI

Module Module1
    '**************************************************
    'Application specific variables
    '**************************************************
    Public cAppName As String = "LayoutSwitch"
    Public cAppVersion As String = "4.4.0"
    Public cSoftwareCode As String = "LSW"
    Public cTrialDays As Integer = 21

    ''' <summary>
    ''' Shared registration object; LaunchIt sets Username and RegCode before it reads Registered.
    ''' </summary>
    Public ExpReg As New FenmelixRegistrationInfo(2, 12, 3, "7,2,?,4,1,5,3,?,?,6,8,9", "LAYOUTSWITCH")

    ''' <summary>
    ''' Root under HKEY_CURRENT_USER for the Application, Registration and Application\Integrate
    ''' subkeys.
    ''' </summary>
    Public cAppKey As String = "Software\Fenmelix\" & cAppName
    Public cAppPath As String = Application.StartupPath & "\Plugins\Fenmelix\" & cAppName

    Public ACTFM As New ActFramework
    Public ACTAPP As ActApplication
    Public Key As RegistryKey
    Public LastChangedDate As Date = Now()
    Public IniFile As IniReader
    ''' <summary>
    ''' Read right after Initialize_App: when True the form is shown normally instead of going to
    ''' the tray, and the flag is reset for the next launch.
    ''' </summary>
    Public bCorruptedIni As Boolean = False
    Public sDBName As String
    Public ex As Exception

    '**************************************************
    'Event used to send data to the form after it has 
    'been closed (non modal form)
    '**************************************************
    Public Event EventResult(ByVal Result)

    '**************************************************
    'Checks for an instance of the plugin and if not
    'process the loading sequence
    '**************************************************
    Public Sub LaunchIt(ByVal ACTAPPL As ActApplication)
        ' Removing before adding keeps each handler attached once, even though LaunchIt runs on
        ' every menu click.
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
        RemoveHandler System.Windows.Forms.Application.ThreadException, AddressOf GlobalExceptionControl
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf GlobalExceptionControl
        Dim frmTrial As FormTrial
        Dim iRes As Integer

        ACTAPP = ACTAPPL
        ' Closes the key left open by an earlier call before the variable is reassigned.
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        ' Single-instance guard. Plugin.OnLoad resets it to "0" at startup; here it is reset only
        ' when the trial dialog is not accepted.
        If Key.GetValue("Loaded", "0") = "1" Then
            MessageBox.Show("An instance of the application is already running!", Module1.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Key.SetValue("Loaded", "1")

        '**************************************************
        'Read the registration info
        '**************************************************
        ExpReg.Username = ACTAPP.ActFramework.CurrentUser.UserLogOn
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
        ' The code is stored as a value named after the logon name; if that value is missing,
        ' RegCode gets Nothing.
        ExpReg.RegCode = Key.GetValue(ExpReg.Username)

        '**************************************************
        'Check if application is trial or registered
        '**************************************************
        If ExpReg.Registered = False Then
            frmTrial = New FormTrial(ExpReg, cAppName, cSoftwareCode, cTrialDays, cAppKey)
            iRes = frmTrial.ShowDialog
            If iRes <> DialogResult.OK Then
                ' Key now points at Registration, so Application is reopened before the flag is
                ' cleared.
                Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
                Key.SetValue("Loaded", "0")
                Exit Sub
            End If
        End If

        '**************************************************
        'Load the main form
        '**************************************************
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        frmMain = New FormMain
        ' A missing value defaults to 0 and converts to False; any nonzero stored number gives
        ' True.
        Dim blAuto As Boolean = Key.GetValue("AutoStealthMode", 0)
        If blAuto = True Then
            frmMain.Initialize_App()
            If bCorruptedIni = False Then
                frmMain.Launch_Systray()
            Else
                bCorruptedIni = False
                frmMain.Show()
            End If
        Else
            frmMain.Show()
        End If
    End Sub

    '**************************************************
    'Handle exeptions that might occur within the
    '.net code
    '**************************************************
    Public Sub UnhandledException(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        Dim ex As Exception = CType(e.ExceptionObject, Exception)
        ' InStr with CompareMethod.Text matches case-insensitively; exceptions without the marker
        ' are ignored here.
        If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim ShowError As New FormError(cAppName, cAppVersion, "Unhandled Exception" & Chr(13) & ex.ToString)
            ShowError.ShowDialog()
        End If
    End Sub
    Public Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
        Dim ex As Exception = t.Exception
        If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim ShowError As New FormError(cAppName, cAppVersion, "Global Exception" & Chr(13) & ex.ToString)
            ShowError.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Unlike the global handlers, this shows the error form for every exception.
    ''' </summary>
    Public Sub Report_Error(ByVal ex As System.Exception)
        Dim ShowError As New FormError(cAppName, cAppVersion, ex.ToString)
        ShowError.ShowDialog()
    End Sub

    '**************************************************
    'Checks for an instance of this plugin
    '**************************************************
    Public Function PrevInstance() As Boolean
        ' UBound is the count minus one, so one running host process gives 0 (False) and two give
        ' 1 (True).
        If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Private StartupKey As RegistryKey
    Public frmMain As FormMain
End Module
