' Holds the plug-in's module-wide state: fixed names and registry paths, the shared RegistryKey in
' Key, the current database path, user and password, the contact field arrays, the picture list
' and the trace log. GetDatabaseIndex and GetNextIndex work over the values under the DBs key of
' the current user. Initialize_DBData uses GetDatabaseIndex to find the DB<n> subkey that holds a
' database's password. Each of these routines reopens Key, so the key left open by one routine is
' the one the next caller sees.
Imports Microsoft.Win32
Public Module Module1
    Public cAppName As String = "Advanced Layout Tools PictureViewer Pack"
    Public cAppVersion As String = "5.5.2"
    Public cSoftwareCode As String = "PVP"
    Public cAppKey As String = "Software\Fenmelix\" & cAppName
    Public cPluginKey As String = "Software\Fenmelix\Advanced Layout Tools"
    Public cAppPath As String = System.Windows.Forms.Application.StartupPath & "\Plugins\Fenmelix\Advanced Layout Tools - PictureViewer Pack"
    Public cTrialDays As Integer = 21
    ''' <summary>
    ''' This key is shared by every routine here and by the viewer forms, and each routine that
    ''' opens a key reassigns it.
    ''' </summary>
    Public Key As RegistryKey
    ''' <summary>
    ''' Returns the position, in GetValueNames order, of the value under Software\Fenmelix\DBs whose
    ''' data equals Path, or -1 if there is none. That position also names the DB&lt;n&gt; subkey.
    ''' </summary>
    Public Function GetDatabaseIndex(ByVal Path As String) As Object
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim TempStr As String()
        Dim I As Integer
        TempStr = Key.GetValueNames()
        If Not TempStr Is Nothing Then
            For I = 0 To TempStr.GetUpperBound(0)
                If Key.GetValue(TempStr(I)) = Path Then
                    Return I
                End If
            Next
        End If
        Return -1
    End Function
    Public Function GetNextIndex() As Integer
        Dim TempStr As String()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        TempStr = Key.GetValueNames()
        ' The result is the number of values under DBs, because the upper bound is one less than
        ' the count: an empty key gives -1 + 1 = 0, and three values give 3.
        GetNextIndex = TempStr.GetUpperBound(0) + 1
    End Function
    Public sDatabasePath As String, sPassword As String, sCurrentUserName As String, fACTdbFile As FileInfoExt, Bug As Boolean
    Public Sub Initialize_DBData()
        Dim ActDir As String, DBindex As Integer
        ' The key left open by an earlier call is closed before Key is reopened on the Current
        ' subkey.
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
        sCurrentUserName = Crypto.DecryptString(CType(Key.GetValue("UserN"), String))
        ' If decryption yields Nothing, a message is shown and the routine stops, leaving the
        ' database path, the password and Bug as they were.
        If Not sCurrentUserName Is Nothing Then
            ' A decrypted name that contains character 195 is replaced by the plain User value.
            If sCurrentUserName.IndexOf(Chr(195)) > -1 Then
                sCurrentUserName = CType(Key.GetValue("User"), String)
            End If
        Else
            MessageBox.Show("Unable to retrieve the current user's name", cAppName, MessageBoxButtons.OK)
            Exit Sub
        End If
        ActDir = CType(Key.GetValue("DBPath"), String)
        ' An empty or missing DBPath ends the routine without reading anything further.
        If ActDir <> "" Then
            Key.Close()
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
            fACTdbFile = New FileInfoExt(ActDir)
            ' If the stored file exists, its full name becomes sDatabasePath. Otherwise Bug is
            ' set, and the path is taken from the TruePath value of the matching DB<n> subkey.
            If fACTdbFile.Exists Then
                Bug = False
                sDatabasePath = fACTdbFile.Fullname
                DBindex = CType(GetDatabaseIndex(sDatabasePath), Integer)
                If DBindex <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    ' An index of 2, for example, opens subkey DB2. The password is the decrypted
                    ' value named after the current user. When there is no match (-1), sPassword
                    ' keeps its earlier value.
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs" & "\DB" & CStr(DBindex))
                    sPassword = Crypto.DecryptString(CType(Key.GetValue(sCurrentUserName), String))
                End If
            Else
                Bug = True
                DBindex = CType(GetDatabaseIndex(fACTdbFile.Fullname), Integer)
                If DBindex <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs" & "\DB" & CStr(DBindex))
                    ' When there is no match, sDatabasePath keeps its earlier value.
                    sDatabasePath = CType(Key.GetValue("TruePath"), String)
                    sPassword = Crypto.DecryptString(CType(Key.GetValue(sCurrentUserName), String))
                End If
            End If
        End If
    End Sub
    Public fIniFile As System.IO.FileInfo, sIniPath As String
    Public RowField As Act.Framework.Contacts.ContactFieldDescriptor, ColField As Act.Framework.Contacts.ContactFieldDescriptor, bInitial As Boolean, sName As String


    Public Function GetFolderSeparator(ByVal Path As String) As Char
        ' InStr is 1-based and returns 0 when the text is not found, so a forward slash anywhere
        ' in the path selects it: C:/a\b gives /.
        If InStr(Path, "/") > 0 Then
            Return "/"
        Else
            Return "\"
        End If
    End Function
    Public ContactFields As Act.Framework.Contacts.ContactFieldDescriptor()
    ''' <summary>
    ''' These arrays are declared with one element each (index 0), so they are not empty.
    ''' </summary>
    Public RowFields(0) As Act.Framework.Contacts.ContactFieldDescriptor
    Public ColFields(0) As Act.Framework.Contacts.ContactFieldDescriptor
    Public vImages() As clsImage
    ''' <summary>The pictures the sort window lists, under the name the field viewers hand them by.</summary>
    Public Property Images() As clsImage()
        Get
            Return vImages
        End Get
        Set(ByVal value As clsImage())
            vImages = value
        End Set
    End Property
    Public ExpReg As New FenmelixRegistrationInfo(1, 11, 2, "6,4,3,?,1,7,9,2,8,?,7", "PICTUREFIELDVIEWER")
    Public Log As clsTraceLog
    ''' <summary>The General Pack's framework, which its logon window (FormLogon) logs on.</summary>
    Public Property ACTFM As Act.Framework.ActFramework
        Get
            ' Nothing is stored here; the value lives in another module's ACTFM, so code on both
            ' sides sees the same framework instance.
            Return Fenmelix.Contact_ButtonCheckBox.Module1.ACTFM
        End Get
        Set(ByVal value As Act.Framework.ActFramework)
            Fenmelix.Contact_ButtonCheckBox.Module1.ACTFM = value
        End Set
    End Property
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal Hwnd As Integer) As Integer
End Module
