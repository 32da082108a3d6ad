Imports System.Reflection
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data
Imports Act.Framework
Imports Microsoft.Win32
Imports System.IO

Module Module1

#Region "SPECIAL: App Variables for Launching (TOP MODULE ONLY)"
    'Change these strings for your program
    Public cAppName As String = "AutoNumbers"
    Public cAppVersion As String = "4.4.02"
    Public cAppKey As String = "Software\Fenmelix\" & cAppName
    Public cSoftwareCode As String = "ANB"
    'Announce the types of Numbers available, adjust when new types available
    Public Enum NumberType
        Contact
        Company
        Group
        Opp
    End Enum
    'Window handles for switching back to a view
    Public Enum View
        ContactDetail
        ContactList
        CompanyDetail
        CompanyList
        GroupDetail
        GroupList
        OppList
    End Enum
#End Region

#Region "SPECIAL: Registration and Demo Info (TOP MODULE ONLY)"
    'Registration initial conditions  
    Public cAppPath As String = Application.StartupPath & "\" & "Plugins\Fenmelix\" & cAppName
    Public cTrialDays As Integer = 21
    Public ExpReg As New FenmelixRegistrationInfo(2, 12, 3, "9,4,?,2,5,?,7,8,1,3,6,?", "AUTONUMBERSAUTO")
#End Region

#Region "SPECIAL: Macro Handling (TOP MODULE ONLY)"

    'Shared event raised when macro completes run 
    Public Event EventResult(ByVal Result As Object)

    Public Sub Main()
    End Sub

    'When launching: check registration and add demo period, read pertinent INI settings
    Public Sub Init(ByVal ACTAPPL As Act.UI.ActApplication)
        ACTAPP = ACTAPPL

        'Database related local variables
        Try
            ' The settings name comes from the .PAD file beside the database; ".ADF" is matched in
            ' any case.
            fACTdbFile = New FileInfoExt(Replace(ACTAPP.ActFramework.ActDatabase.DatabasePath, ".ADF", ".PAD", 1, -1, CompareMethod.Text))
        Catch ex As Exception
            MessageBox.Show("Unable to find the database path.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Leaving here skips the INI read, so every AutoRun and PromptAuto flag stays False
            ' and nothing is numbered automatically.
            Exit Sub
        End Try
        sDBName = fACTdbFile.CoreFileName

        'Data path
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        ' With no DataPath value stored, the INI file is looked for in the plugin folder under the
        ' application startup path.
        sDataPath = Key.GetValue("DataPath", cAppPath)

        'Check and possibly limit registration/demo days
        ExpReg.Username = ACTAPP.ActFramework.CurrentUser.UserLogOn
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
        ' Registration codes are stored per user logon name, so each user of a shared machine
        ' needs their own code.
        ExpReg.RegCode = Key.GetValue(ExpReg.Username)
        bRegistered = ExpReg.Registered
        If bRegistered = False Then
            Try
                Dim Lock As New clsLock(cAppName, cSoftwareCode)
                ' Check for enough demo days left
                If cTrialDays - Lock.UsedDays < 0 Then Exit Sub
            Catch ex As Exception
                ' A lock check that throws is treated the same as an expired trial.
                Exit Sub
            End Try
        End If

        'If registered (or evaluation days not exceeded, read INI - for max speed show alternate between evals)
        iniSettings = New IniReader(sDataPath & "\" & sDBName & ".ini")
        ' Slots 0 to 3 follow the NumberType order Contact, Company, Group, Opp. Only an exact "1"
        ' turns a setting on, so a missing key or any other text leaves it off.
        bAuto(0) = (iniSettings.GetKeyValue("Contact", "AutoRun", "") = "1")
        bAuto(1) = (iniSettings.GetKeyValue("Company", "AutoRun", "") = "1")
        bAuto(2) = (iniSettings.GetKeyValue("Group", "AutoRun", "") = "1")
        bAuto(3) = (iniSettings.GetKeyValue("Opportunity", "AutoRun", "") = "1")
        bPromptAuto(0) = (iniSettings.GetKeyValue("Contact", "PromptAuto", "") = "1")
        bPromptAuto(1) = (iniSettings.GetKeyValue("Company", "PromptAuto", "") = "1")
        bPromptAuto(2) = (iniSettings.GetKeyValue("Group", "PromptAuto", "") = "1")
        bPromptAuto(3) = (iniSettings.GetKeyValue("Opportunity", "PromptAuto", "") = "1")

        iniSettings.Close(False)
    End Sub

    'Determine the current duplicate data (typically a form) to be displayed, 
    'and what view the user is working within.  After processing return to this view.
    Public Sub LaunchIt(ByVal Action As String)
        'Add Global Exception Handler
        AddHandler System.AppDomain.CurrentDomain.UnhandledException, _
            New System.UnhandledExceptionEventHandler(AddressOf UnhandledException)
        ' The dialogs shown below are Windows Forms, which expect a single-threaded apartment.
        System.Threading.Thread.CurrentThread.ApartmentState = Threading.ApartmentState.STA
        AddHandler Application.ThreadException, New Threading.ThreadExceptionEventHandler(AddressOf GlobalExceptionControl)
        Try
            sCurrentUserName = ACTAPP.ActFramework.CurrentUser.UserLogOn
        Catch ex As Exception
            MessageBox.Show("Unable to retrieve current user name.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        'Check if registered, if not then check for evaluation days expired
        If bRegistered = False Then
            Dim TrialForm As New FormTrial(ExpReg, cAppName, cSoftwareCode, cTrialDays, cAppKey)
            ' Declining or closing the trial form records Loaded as "0" and stops before any
            ' numbering.
            If TrialForm.ShowDialog() <> DialogResult.OK Then
                Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
                Key.SetValue("Loaded", "0")
                Exit Sub
            End If
        End If

        'Log this use of Fenmelix to registry
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")

        'Establish what current view is active
        Select Case ACTAPP.CurrentViewName
            ' A view name not listed here leaves iCurrentView at its last value, which starts as
            ' ContactDetail.
            Case "Act.UI.IContactDetailView"
                iCurrentView = View.ContactDetail
            Case "Act.UI.IContactListView"
                iCurrentView = View.ContactList
            Case "Act.UI.ICompanyDetailView"
                iCurrentView = View.CompanyDetail
            Case "Act.UI.ICompanyListView"
                iCurrentView = View.CompanyList
            Case "Act.UI.IGroupDetailView"
                iCurrentView = View.GroupDetail
            Case "Act.UI.IGroupListView"
                iCurrentView = View.GroupList
            Case "Act.UI.IOpportunityView"
                iCurrentView = View.OppList
        End Select

        'Read INI (in case something changed - for max speed show alternate between evals)
        iniSettings = New IniReader(sDataPath & "\" & sDBName & ".ini")
        bPromptManual(0) = (iniSettings.GetKeyValue("Contact", "PromptManual", "") = "1")
        bPromptManual(1) = (iniSettings.GetKeyValue("Company", "PromptManual", "") = "1")
        bPromptManual(2) = (iniSettings.GetKeyValue("Group", "PromptManual", "") = "1")
        bPromptManual(3) = (iniSettings.GetKeyValue("Opportunity", "PromptManual", "") = "1")
        iniSettings.Close(False)

        'If no button that launched dupe check, then launch Settings Form, else do AutoEvals
        If Action Is Nothing Then
            frmMain = New frmMain(iCurrentView)
            frmMain.ShowDialog()
        ElseIf Action = "NewContact" Then
            WriteContactAutoNumber(ACTAPP.ApplicationState.CurrentContact, bPromptManual(0))
        ElseIf Action = "NewCompany" Then
            WriteCompanyAutoNumber(ACTAPP.ApplicationState.CurrentCompany, bPromptManual(1))
        ElseIf Action = "NewGroup" Then
            WriteGroupAutoNumber(ACTAPP.ApplicationState.CurrentGroup, bPromptManual(2))
        End If
    End Sub

#End Region

#Region "SPECIAL: Window Handles for Switching back to a View"
    Public frmMain As frmMain
    Public sCurrentViewName As String
#End Region

#Region "SPECIAL: Public Routine Global Exception Handler (TOO COMMON TO PUT IN MODULE)"

    Public ACTFM As New ActFramework
    Public ACTAPP As Act.UI.ActApplication
    Public sDatabasePath As String
    Public sCurrentUserName As String
    Private sPassWord As String
    Public fACTdbFile As FileInfoExt
    Private StartupKey As RegistryKey
    Public Bug As Boolean
    Public iCurrentView As View

    Public Key As RegistryKey


    Public Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim ex As Exception = e.ExceptionObject
        ' Only exceptions whose text mentions this add-in's namespace are reported. Faults from
        ' the host or other add-ins pass silently.
        If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim frmerror As New FormError(cAppName, cAppVersion, "Unhandled Exception" & Chr(13) & ex.ToString)
            frmerror.ShowDialog()
        End If
    End Sub

    Public Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
        Dim ex As Exception = t.Exception
        If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim frmerror As New FormError(cAppName, cAppVersion, "Global Exception" & Chr(13) & ex.ToString)
            frmerror.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the global handlers, this reports every exception passed to it, with no filtering.
    ''' </summary>
    Public Sub Report_Error(ByVal ex As Exception)
        Dim frmerror As New FormError(cAppName, cAppVersion, ex.ToString)
        frmerror.ShowDialog()
    End Sub

#End Region

#Region "Special - Auto Arrays"

    Public ex As Exception

    '5 PER - Auto Arrays for Global Access by Class - Must be in Module!
    Public bAuto(3) As Boolean
    Public bPromptAuto(3) As Boolean
    Public bPromptManual(3) As Boolean
    Public sDBName As String
    Public bRegistered As Boolean
    Public IniFile As IniReader
    Public iniSettings As IniReader
    Public sDataPath As String
    Public OperationCancelled As Boolean

#End Region

End Module
