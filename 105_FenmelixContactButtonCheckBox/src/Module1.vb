' Holds the plugin's shared state and its logon to the framework database. Initialize_DBData reads
' the current user and database path from the plugin's Current registry key. It then finds that
' path's position among the values under the DBs key and decrypts the saved password from the
' matching DB<n> subkey. LogonFM first tries those values. If logging on throws, it shows
' FormLogon, and on OK it records the path under DBs and writes the encrypted password and chosen
' database under DB<n>. The shared Key field is reopened by each step, so it points at whatever
' subkey the last call opened.
Option Explicit On

Imports Act.Framework
Imports Microsoft.Win32
Imports System.IO

Public Module Module1

#Region "Common"
    'global
    Public cAppName As String = "Advanced Layout Tools General Pack"
    ''' <summary>
    ''' Computed once from cAppName when the module initializes, so assigning cAppName later does
    ''' not change this key.
    ''' </summary>
    Public cAppKey As String = "Software\Fenmelix\" & cAppName

    Public cPluginKey As String = "Software\Fenmelix\Advanced Layout Tools"

    Public cAppVersion As String = "4.4.0"
    ''' <summary>
    ''' Application.StartupPath is read once, at module initialization.
    ''' </summary>
    Public cAppPath As String = Application.StartupPath & "\Plugins\Fenmelix\" & cAppName

    Public cSoftwareCode As String = "GLP"

    Public ExpReg As New FenmelixRegistrationInfo(2, 12, 3, "9,1,7,3,4,?,8,?,6,2,?,5", "GENRALPACKGENERAL")

    Public Key As RegistryKey
    ''' <summary>
    ''' Filled by Initialize_DBData. When DBPath is empty or no stored path matches, these keep
    ''' their earlier values, so on first use sPassword stays Nothing.
    ''' </summary>
    Public sDatabasePath, sPassword, sCurrentUserName As String
    Public fACTdbFile As FileInfoExt
    ''' <summary>
    ''' True when the DBPath read from the registry names no existing file; LogonFM then records the
    ''' old file name instead of the path it was given.
    ''' </summary>
    Public Bug As Boolean
    Public cTrialDays As Integer = 21
#End Region

#Region "ACTFM"
    Private m_ACTFM As New ActFramework
    ''' <summary>
    ''' The framework of every part on these globals, which FormLogon logs on. A designer drops it
    ''' (Nothing) after its pick; the next reader gets a new one.
    ''' </summary>
    Public Property ACTFM As ActFramework
        Get
            If m_ACTFM Is Nothing Then m_ACTFM = New ActFramework
            Return m_ACTFM
        End Get
        Set(ByVal value As ActFramework)
            m_ACTFM = value
        End Set
    End Property
#End Region

#Region "DB Data Storage"
    ''' <summary>
    ''' Returns the position, in GetValueNames order, of the first value under Software\Fenmelix\DBs
    ''' whose data equals Path, or -1 when none matches. The result is an Object, so callers convert
    ''' it with CInt.
    ''' </summary>
    Function GetDatabaseIndex(ByVal Path As String) As Object
        Dim i As Integer
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim sValueNames() As String = Key.GetValueNames()
        If sValueNames IsNot Nothing Then
            For i = 0 To sValueNames.GetUpperBound(0)
                If Key.GetValue(sValueNames(i)) = Path Then
                    Return i
                End If
            Next i
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Returns the number of values under DBs as upper bound plus one: three values (bound 2) give
    ''' 3, and no values give 0. LogonFM names stored values by these numbers, so a value's position
    ''' and its name agree as long as the names run 0, 1, 2 in enumeration order.
    ''' </summary>
    Function GetNextIndex() As Integer
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim sValueNames() As String = Key.GetValueNames()
        Return sValueNames.GetUpperBound(0) + 1
    End Function
    Sub Initialize_DBData()
        Dim sDBPath As String
        Dim I As Integer
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
        sCurrentUserName = Crypto.DecryptString(CStr(Key.GetValue("UserN")))
        If sCurrentUserName.IndexOf(Chr(195)) > -1 Then
            sCurrentUserName = CStr(Key.GetValue("User"))
        End If
        sDBPath = CStr(Key.GetValue("DBPath"))
        ' An empty DBPath leaves Bug, sDatabasePath and sPassword as they were.
        If sDBPath <> "" Then
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
            fACTdbFile = New FileInfoExt(sDBPath)
            If fACTdbFile.Exists = True Then 'If MDB file exists
                Bug = False
                sDatabasePath = fACTdbFile.Fullname
                I = CInt(GetDatabaseIndex(sDatabasePath))
                If I <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(I))
                    sPassword = Crypto.DecryptString(CStr(Key.GetValue(sCurrentUserName)))
                End If
            Else
                ' The file is gone, so the entry is looked up by its full name and the real
                ' location comes from that entry's TruePath value, which LogonFM writes after a
                ' logon through the dialog.
                Bug = True
                I = CInt(GetDatabaseIndex(fACTdbFile.Fullname))
                If I <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(I))
                    sDatabasePath = CStr(Key.GetValue("TruePath"))
                    sPassword = Crypto.DecryptString(CStr(Key.GetValue(sCurrentUserName)))
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' DBName is ByVal, so the FileInfoExt made after the dialog does not reach the caller. The
    ''' result is read from ACTFM.IsLoggedOn after either path.
    ''' </summary>
    Function LogonFM(ByVal DBName As FileInfoExt, ByVal DBPath As String, ByVal User As String, ByVal Password As String) As Boolean
        Dim OldDBName As String
        OldDBName = DBName.Fullname
        Try
            ACTFM.LogOn(DBPath, User, Password)
        Catch ex As Exception
            Dim FrmLogon As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)
            If FrmLogon.ShowDialog() = DialogResult.OK Then
                DBName = New FileInfoExt(FrmLogon.ReturnedDB)
                Dim I As Integer
                If Not Key Is Nothing Then Key.Close()
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
                If Bug = True Then
                    I = CInt(GetDatabaseIndex(OldDBName))
                    If I = -1 Then
                        I = GetNextIndex()
                    End If
                    Key.SetValue(CStr(I), OldDBName)
                    sDatabasePath = OldDBName
                Else
                    I = CInt(GetDatabaseIndex(DBPath))
                    If I = -1 Then
                        I = GetNextIndex()
                    End If
                    Key.SetValue(CStr(I), DBPath)
                End If
                If Not Key Is Nothing Then Key.Close()
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & I)
                ' The password is stored under the User argument, while Initialize_DBData reads it
                ' under sCurrentUserName, so the two meet only when callers pass that name.
                Key.SetValue(User, Crypto.EncryptString(FrmLogon.ReturnedPassword))
                Key.SetValue("TruePath", FrmLogon.ReturnedDB)
            End If
        End Try
        Return ACTFM.IsLoggedOn
    End Function
#End Region

#Region "Functions"
    ''' <summary>
    ''' InStr is 1-based and returns 0 when the text is absent, so a forward slash anywhere picks
    ''' "/": "C:/a\b" gives "/", and "C:\a" gives "\".
    ''' </summary>
    Function GetFolderSeparator(ByVal Path As String) As Char
        If InStr(Path, "/") > 0 Then
            Return CChar("/")
        Else
            Return CChar("\")
        End If
    End Function
#End Region


End Module
