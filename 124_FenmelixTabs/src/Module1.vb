' Holds the plug-in's shared settings and global state, and reads the current user's name,
' database path and database password from the current user's registry hive. Initialize_DBData
' reads the user and DBPath values under cPluginKey\Current. It then finds that path among the
' values under Software\Fenmelix\DBs with GetDatabaseIndex and reads the password from the
' matching DB<index> subkey. Each registry method reuses the shared Key field, closing what it
' held before opening a new subkey, so Key is left on the last key opened.
Imports Microsoft.Win32
Imports Fenmelix

Module Module1
    Public cAppName As String = "Advanced Layout Tools General Pack"
    Public cAppVersion As String = "5.5.1"
    Public cSoftwareCode As String = "GLP"
    Public cTrialDays As Integer = 21
    Public sDatabasePath, sPassword As String
    Public cAppKey As String = "Software\Fenmelix\" & cAppName
    Public cPluginKey As String = "Software\Fenmelix\Advanced Layout Tools"
    Public cAppPath As String = Application.StartupPath & "\Plugins\Fenmelix\Advanced Layout Tools - General Pack"

    Public Key As RegistryKey
    Public sCurrentUserName As String
    Public fACTdbFile As FileInfoExt
    Public Bug As Boolean
    Public ExpReg As New FenmelixRegistrationInfo(2, 12, 3, "9,1,7,3,4,?,8,?,6,2,?,5", "GENRALPACKGENERAL")

    Public WithEvents TabPage1 As TabPage
    ' Set when the Tabs control is no longer selected in the layout designer: the tab editor (frmNav) closes.
    Public bShutNavWindowDown As Boolean
    ''' <summary>
    ''' Returns the position of the first value under Software\Fenmelix\DBs whose data equals Path;
    ''' Initialize_DBData uses that position as the n of a DB&lt;n&gt; subkey. Returns -1 when
    ''' nothing matches, and since the comparison is plain string equality, paths differing only in
    ''' case or separators do not match.
    ''' </summary>
    Public Function GetDatabaseIndex(ByVal Path As String)
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim i As Integer
        Dim vNames() As String = Key.GetValueNames
        If Not (vNames Is Nothing) Then
            For i = 0 To vNames.GetUpperBound(0)
                If Key.GetValue(vNames(i)) = Path Then
                    Return (i)
                End If
            Next
        End If
        Return (-1)
    End Function
    ''' <summary>
    ''' With three values the upper bound is 2 and 3 is returned; with none, the empty array's upper
    ''' bound is -1, so 0 is returned.
    ''' </summary>
    Public Function GetNextIndex() As Integer
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim vNames() As String = Key.GetValueNames
        Return (vNames.GetUpperBound(0) + 1)
    End Function
    Public Sub Initialize_DBData()
        Dim i As Integer
        Dim DBPath As String

        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
        sCurrentUserName = Crypto.DecryptString(Key.GetValue("UserN"))
        If Not (sCurrentUserName Is Nothing) Then
            ' If the decrypted name contains the character with code 195, the plain User value is
            ' used instead.
            If sCurrentUserName.IndexOf(Chr(195)) > -1 Then
                sCurrentUserName = Key.GetValue("User")
            End If
        Else
            MessageBox.Show("Unable to retrieve the current user's name", cAppName, MessageBoxButtons.OK)
            Exit Sub
        End If

        DBPath = Key.GetValue("DBPath")
        ' Nothing more is loaded when DBPath is missing or empty, so sDatabasePath and sPassword
        ' keep their earlier values.
        If DBPath <> "" Then
            If Not Key Is Nothing Then Key.Close()
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
            fACTdbFile = New FileInfoExt(DBPath)
            If fACTdbFile.Exists Then
                Bug = False
                sDatabasePath = fACTdbFile.Fullname
                i = GetDatabaseIndex(sDatabasePath)
                If Not (i = -1) Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(i))
                    ' Passwords are stored per user, as a value named after the current user's
                    ' name inside the database's DB<n> subkey.
                    sPassword = Crypto.DecryptString(Key.GetValue(sCurrentUserName))
                End If
            Else
                ' When the stored path no longer exists, Bug is set and the real location is read
                ' from the TruePath value of the matching DB<n> subkey.
                Bug = True
                i = GetDatabaseIndex(fACTdbFile.Fullname)
                If Not (i = -1) Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(i))
                    sDatabasePath = Key.GetValue("TruePath")
                    sPassword = Crypto.DecryptString(Key.GetValue(sCurrentUserName))
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns / if the path contains any forward slash, so "C:/data/x" gives '/', and \ otherwise.
    ''' </summary>
    Public Function GetFolderSeparator(ByVal Path As String) As Char
        If InStr(Path, "/") > 0 Then
            Return ("/")
        Else
            Return ("\")
        End If
    End Function
End Module
