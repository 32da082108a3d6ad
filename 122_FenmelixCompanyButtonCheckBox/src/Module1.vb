' Holds the plugin's shared state (constants, the open registry key, the current database path,
' user and password) and keeps database logons in HKCU. Initialize_DBData reads the current user
' and database path from the plugin's "Current" key. It then finds that path's index among the
' values of the DBs key and decrypts the password stored under the matching DB<index> subkey.
' LogonFM tries an ACT logon and, if it throws, asks through FormLogon and records the path and
' the encrypted password under the same index scheme. Each method closes and reopens the shared
' Key field, so after a call Key is whichever key that method opened last.
Imports Microsoft.Win32
Imports Act.Framework
Imports System.IO

Module Module1

    Public cAppName As String = "Advanced Layout Tools General Pack"
    Public cPluginKey As String = "Software\Fenmelix\Advanced Layout Tools"
    Public cAppKey As String = "Software\Fenmelix\" + cAppName
    Public cAppVersion As String = "4.4.0"
    Public cSoftwareCode As String = "GLP"
    Public cTrialDays As Integer = 21
    Public cAppPath As String = Application.StartupPath + "\Plugins\Fenmelix\" + cAppName
    Public ACTFM As New Act.Framework.ActFramework
    Public Key As RegistryKey
    Public sDatabasePath As String
    Public sPassword As String
    Public sCurrentUserName As String
    Public fACTdbFile As FileInfoExt
    Public Bug As Boolean
    ''' <summary>
    ''' Shared registration settings for this pack; the arguments are passed through as they stand.
    ''' </summary>
    Public ExpReg As New FenmelixRegistrationInfo(2, 12, 3, "9,1,7,3,4,?,8,?,6,2,?,5", "GENRALPACKGENERAL")

    ''' <summary>
    ''' Walks the value names of the DBs key in enumeration order and returns the position of the
    ''' first one whose data equals Path, or -1 when none matches or the key has no values. The
    ''' result is a position in GetValueNames, not a number parsed from the value's name.
    ''' </summary>
    Public Function GetDatabaseIndex(ByVal Path As String)
        Dim DBIndex As Integer
        Dim Temp() As String
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Temp = Key.GetValueNames
        If Temp Is Nothing = False Then
            For DBIndex = 0 To Temp.GetUpperBound(0)
                If Key.GetValue(Temp(DBIndex)) = Path Then
                    Return DBIndex
                End If
            Next
        End If
        GetDatabaseIndex = -1
    End Function


    Public Function GetNextIndex() As Integer
        Dim MyArray() As String
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        MyArray = Key.GetValueNames
        ' GetUpperBound is -1 for an empty array, so an empty key gives 0 and a key with three
        ' values gives 3.
        Return MyArray.GetUpperBound(0) + 1
    End Function

    Public Sub Initialize_DBData()
        Dim Index As Integer
        Dim DatabasePath As String
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey(cPluginKey + "\Current")
        sCurrentUserName = Crypto.DecryptString(CType(Key.GetValue("UserN"), String))
        ' A decrypted name that contains Chr(195) is not used; the plain "User" value is read
        ' instead.
        If sCurrentUserName.IndexOf(Chr(195)) > -1 Then sCurrentUserName = CType(Key.GetValue("User"), String)
        DatabasePath = CType(Key.GetValue("DBPath"), String)
        ' A missing DBPath value becomes Nothing, which VB compares equal to "", so nothing
        ' further is loaded and sDatabasePath and sPassword keep their previous values.
        If DatabasePath <> "" Then
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
            fACTdbFile = New FileInfoExt(DatabasePath)
            ' Bug records whether the stored path exists; LogonFM reads it to decide which path to
            ' index the saved logon under.
            If fACTdbFile.Exists Then
                Bug = False
                sDatabasePath = fACTdbFile.Fullname
                Index = GetDatabaseIndex(sDatabasePath)
                If Index <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & Index)
                    sPassword = Crypto.DecryptString(CType(Key.GetValue(sCurrentUserName), String))
                End If
            Else
                Bug = True
                Index = GetDatabaseIndex(fACTdbFile.Fullname)
                If Index <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & Index)
                    ' When the file is missing, the real location comes from TruePath, which
                    ' LogonFM writes after a successful dialog.
                    sDatabasePath = CType(Key.GetValue("TruePath"), String)
                    sPassword = Crypto.DecryptString(CType(Key.GetValue(sCurrentUserName), String))
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' The result is ACTFM.IsLoggedOn after the attempt, whichever branch ran. The dialog branch
    ''' stores its path and password only when the user presses OK.
    ''' </summary>
    Public Function LogonFM(ByVal DBName As FileInfoExt, ByVal DBPath As String, ByVal User As String, ByVal Password As String) As Boolean
        Dim PassedDB As String = DBName.Fullname
        Try
            ACTFM.LogOn(DBPath, User, Password)
        Catch E As Exception
            Dim form As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)
            If (form.ShowDialog = DialogResult.OK) Then
                DBName = New FileInfoExt(form.ReturnedDB)
                If Not Key Is Nothing Then Key.Close()
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
                Dim Index As Integer
                ' When Bug is set, the entry is keyed by the full name of the passed file, which
                ' is what Initialize_DBData looks up for a missing file, and sDatabasePath is
                ' updated. Otherwise it is keyed by DBPath.
                If Bug = True Then
                    Index = GetDatabaseIndex(PassedDB)
                    If Index = -1 Then Index = GetNextIndex()
                    Key.SetValue(Index, PassedDB)
                    sDatabasePath = PassedDB
                Else
                    Index = GetDatabaseIndex(DBPath)
                    If Index = -1 Then Index = GetNextIndex()
                    Key.SetValue(Index, DBPath)
                End If
                If Not Key Is Nothing Then Key.Close()
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & Index)
                ' The password is saved encrypted under a value named after User;
                ' Initialize_DBData reads it back under sCurrentUserName.
                Key.SetValue(User, Crypto.EncryptString(form.ReturnedPassword))
                Key.SetValue("TruePath", form.ReturnedDB)
            End If
        End Try
        Return ACTFM.IsLoggedOn
    End Function

    ''' <summary>
    ''' Any forward slash makes "/" the separator, so "a/b\c" gives "/"; otherwise "\" is returned.
    ''' </summary>
    Public Function GetFolderSeparator(ByVal Path As String) As Char
        If InStr(Path, "/") > 0 Then
            Return "/"
        End If
        Return "\"
    End Function

End Module
