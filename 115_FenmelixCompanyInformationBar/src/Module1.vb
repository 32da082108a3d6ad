' Holds the plugin's shared constants and state: registry paths, install path, the framework
' object ACTFM and the current database credentials. Initialize_DBData reads the current user and
' database path from the plugin's registry key, finds that path in an index of values under
' "Software\Fenmelix\DBs", and decrypts the password stored under the matching "DB<n>" subkey.
' LogonFM logs on with those values and, after a failure, shows FormLogon and writes the chosen
' database and encrypted password back into the same index. Every routine reuses the single Key
' field, closing it before opening another subkey. The Bug flag set by Initialize_DBData decides
' which path LogonFM records, so Initialize_DBData is expected to run first.
Imports System.IO
Imports Microsoft.Win32

Module Module1
    Public cAppName As String = "Advanced Layout Tools Notifier Pack"
    Public cAppVersion As String = "4.4.0"
    Public cSoftwareCode As String = "NPC"
    Public cTrialDays As Integer = 21

    Public ACTFM As New Act.Framework.ActFramework

    Public cPluginKey As String = "Software\Fenmelix\Advanced Layout Tools"
    ''' <summary>
    ''' Module fields are initialized in textual order, so cAppName has to stay declared above this
    ''' line.
    ''' </summary>
    Public cAppKey As String = "Software\Fenmelix\" & cAppName
    Public cAppPath As String = System.Windows.Forms.Application.StartupPath & "\Plugins\Fenmelix\" & cAppName

    Public ExpReg As FenmelixRegistrationInfo = New FenmelixRegistrationInfo(3, 15, 4, "11,?,?,2,3,8,5,10,4,1,?,7,6,9,?", "NOTIFIERNOTIFIER")


    Public Declare Function LockWindowUpdate Lib "user32" (ByVal Hwnd As Integer) As Integer
    Public Key As RegistryKey
    Public sDatabasePath, sPassword As String
    Public sCurrentUserName As String
    Public fACTdbFile As FileInfoExt
    ''' <summary>
    ''' True when the stored database file was not found, so the real path has to come from the
    ''' "TruePath" value.
    ''' </summary>
    Public Bug As Boolean

    Public fIniFile As FileInfo
    Public sIniPath As String

    Public RowFields(0) As Act.Framework.Companies.CompanyFieldDescriptor
    Public ColFields(0) As Act.Framework.Companies.CompanyFieldDescriptor
    Public RowField, ColField As Act.Framework.Companies.CompanyFieldDescriptor
    Public bInitial As Boolean
    Public sName As String
    Public CompanyFields As Act.Framework.Companies.CompanyFieldDescriptor()

    ''' <summary>
    ''' Returns the position of the matching entry in the value-name array, not the value name
    ''' itself. For example, with values "0" and "1" where "1" holds Path, it returns 1. It returns
    ''' -1 when nothing matches.
    ''' </summary>
    Public Function GetDatabaseIndex(ByVal Path As String)
        Dim i As Integer
        Dim sKeys As String()
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        sKeys = Key.GetValueNames
        If Not sKeys Is Nothing Then
            'Si db déjà référencée
            For i = 0 To sKeys.GetUpperBound(0)
                If Key.GetValue(sKeys(i)) = Path Then
                    Return i
                End If
            Next
        End If
        Return -1
    End Function

    Public Function GetNextIndex() As Integer
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim sKeys As String() = Key.GetValueNames
        ' An empty value list gives an upper bound of -1, so the first index is 0; with three
        ' values it returns 3.
        Return sKeys.GetUpperBound(0) + 1
    End Function

    Public Sub Initialize_DBData()
        Dim sTempPath As String
        Dim tINDEX As Integer

        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
        sCurrentUserName = Crypto.DecryptString(CType(Key.GetValue("UserN"), String))
        ' When the decrypted name contains Chr(195), the plain "User" value is used instead.
        If sCurrentUserName.IndexOf(Chr(195)) > -1 Then 'Ancienne version
            sCurrentUserName = CStr(Key.GetValue("User"))
        End If
        sTempPath = CStr(Key.GetValue("DBPath"))
        ' An empty DBPath leaves sDatabasePath and sPassword with whatever values they held
        ' before.
        If sTempPath <> "" Then
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")

            fACTdbFile = New FileInfoExt(sTempPath)
            If fACTdbFile.Exists Then
                Module1.Bug = False
                sDatabasePath = fACTdbFile.Fullname
                tINDEX = GetDatabaseIndex(sDatabasePath)
                If tINDEX <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(tINDEX))
                    ' The password is stored under a value named after the user, which is the same
                    ' name LogonFM writes it under.
                    sPassword = Crypto.DecryptString(CStr(Key.GetValue(sCurrentUserName)))
                End If
            Else
                Module1.Bug = True
                tINDEX = GetDatabaseIndex(fACTdbFile.Fullname)
                If tINDEX <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(tINDEX))
                    ' For a missing file, the TruePath saved by LogonFM gives the path actually
                    ' used.
                    sDatabasePath = CStr(Key.GetValue("TruePath"))
                    sPassword = Crypto.DecryptString(CStr(Key.GetValue(sCurrentUserName)))
                End If
            End If
        End If
    End Sub

    Public Function LogonFM(ByVal DBName As FileInfoExt, ByVal DBPath As String, ByVal User As String, ByVal Password As String) As Boolean
        Dim sInitialName As String = DBName.Fullname
        Dim tINDEX As Integer
        Try
            ' Any exception from LogOn, not only a bad password, opens the logon form.
            ACTFM.LogOn(DBPath, User, Password)
        Catch ex As Exception
            Dim frmLog As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)
            If frmLog.ShowDialog = Windows.Forms.DialogResult.OK Then 'Password bon + Bouton OK
                DBName = New FileInfoExt(frmLog.ReturnedDB)
                If Not Key Is Nothing Then Key.Close()
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
                'Si bug du nom sur ACT modifié par l'utilisateur, on change les données de la DB
                If Module1.Bug Then
                    ' With Bug set, the index is keyed by the original name so that the next
                    ' Initialize_DBData, which looks up that same name, finds this entry and its
                    ' TruePath.
                    tINDEX = GetDatabaseIndex(sInitialName)
                    If tINDEX = -1 Then tINDEX = GetNextIndex()
                    Key.SetValue(CStr(tINDEX), sInitialName)
                    sDatabasePath = sInitialName
                Else 'Sinon, fonctionnement normal
                    tINDEX = GetDatabaseIndex(DBPath)
                    If tINDEX = -1 Then tINDEX = GetNextIndex()
                    Key.SetValue(CStr(tINDEX), DBPath)
                End If
                If Not Key Is Nothing Then Key.Close()
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(tINDEX))
                Key.SetValue(User, Crypto.EncryptString(frmLog.ReturnedPassword))
                Key.SetValue("TruePath", frmLog.ReturnedDB)
            End If
        End Try
        ' This reports the framework's current logon state rather than the form's result, so a
        ' cancelled form returns False unless a logon already succeeded.
        Return ACTFM.IsLoggedOn
    End Function

    Public Function GetFolderSeparator(ByVal Path As String) As Char
        ' Any forward slash selects "/"; for example, "C:/data\x" gives "/".
        If InStr(Path, "/") > 0 Then
            Return "/"c
        Else
            Return "\"c
        End If
    End Function
End Module
