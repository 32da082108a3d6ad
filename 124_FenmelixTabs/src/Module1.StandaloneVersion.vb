' Holds the program-wide state and constants that the other files share: application name and
' version, registry key paths, trial length, the registration info object ExpReg, and the shared
' registry key Key. Initialize_DBData opens a database file in the host's startup folder and
' closes it again before any status check.
Imports Microsoft.Win32

Module Module1
    Public cThisPluginName As String = "Tabs"
    Public Prefs As FormPrefs
    Public Commit As Boolean = True
    Public bDebug As Boolean = False
    Public sTypeValue As String
    Public ExpReg As FenmelixRegistrationInfo
    Public frmSystemInfoError = False
    Public Form As Form
    Public VS_Is_Opened As Boolean = True
    Public sDatabasePath As String
    Public TabPage1 As TabPage
    Public Key As RegistryKey
    Public Reg As RegistryKey
    Public CrLf As String = Chr(13) & Chr(10)
    Public cAppName As String = "Tabs"
    Public cAppVersion As String = "5.5.1"
    ''' <summary>
    ''' StartupPath is the folder of the host executable, so the manual is looked for beside it.
    ''' </summary>
    Public cAppPath As String = System.Windows.Forms.Application.StartupPath
    'Error message
    Public cErrorAppName As String = "Ctrl+3 Error"
    'Init Error message
    Public cInitErrorAppName As String = "Init Error"
    Public cExitErrorAppName As String = "Exit Error"
    ''' <summary>
    ''' Tabs.GetStatus and Tabs.Register both subtract the used trial days from this value.
    ''' </summary>
    Public cTrialDays As Integer = 30
    Public cAppKey As String = "Software\Fenmelix.com\Tabs"
    Public cMyTitle As String = " Tabs"
    Public cSoftwareCode As String = "SU_Tabs"
    Public sCurrentUserName As String
    Public cPluginKey As String = "Software\Sage\ACT!\Plugins\Fenmelix-Layout-Tab"

    ''' <summary> 
    ''' Read info from the database table GENERALPACKDATA, database ACT! 
    ''' No data update during this call.
    ''' TBE.
    ''' </summary> 

    Public Sub Initialize_DBData()
        'To use when wanted
        Dim myDB As DataBase
        ' The database file is expected in the host's startup folder, not in cAppPath's
        ' subfolders.
        Dim _sDatabasePath As String = System.Windows.Forms.Application.StartupPath & "\Act_GeneralPack_D5456.mdb"
        Dim bSerialIsOk As Boolean
        ' A DataBase object is created over that file and its connection is closed straight after.
        myDB = New DataBase(_sDatabasePath, False)
        bSerialIsOk = clsLanlerex.isRegBySerial
        If myDB IsNot Nothing Then
            myDB.CloseConnection()
            myDB = Nothing
        End If
    End Sub


End Module
