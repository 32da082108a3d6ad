' Holds the plugin's shared state and helpers: registry key names, the current user, database path
' and password, and logon handling. Initialize_DBData reads the user and database path from the
' plugin's "Current" key, matches the path against the values under the DBs key, and decrypts the
' password stored in the matching DB subkey. When the database file is missing it falls back to
' LogonFM, which shows FormLogon and writes the path, the true path and the encrypted password
' back to the registry. The globals Key, sDatabasePath, sCurrentUserName, sPassword and Bug are
' overwritten by these calls, so callers depend on the order in which they run.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.IO
Imports Act.Framework.Companies

Module Module1

    ''' <summary>
    ''' Every registry helper here reassigns this field, so a key obtained from it is only valid
    ''' until the next helper call.
    ''' </summary>
    Public Key As RegistryKey     'Registry key where Act! data is found
    Public sDatabasePath As String      'Database path
    Public sPassword As String          'Current password for logged on user
    Public sCurrentUserName As String   'Current user name
    Public fACTdbFile As FileInfoExt  'Fileinfo of the Database file
    ''' <summary>
    ''' Set to True by Initialize_DBData when the registered database file does not exist; LogonFM
    ''' then registers the file's own full name instead of DBPath.
    ''' </summary>
    Public Bug As Boolean               'Flag set when there is an important bug (* sigh *)
    'Inherited object from GUI
    Public fIniFile As FileInfo         'INI file object
    Public sIniPath As String           'Path to INI file
    Public bInitial As Boolean          'Is this the first use of the plugin ?
    Public sName As String              'Component name (what for I really don't know)

    'END GUI objects

    Public cAppName As String = "Advanced Layout Tools PictureViewer Pack"
    Public cAppVersion As String = "4.4.01"

    Public cSoftwareCode As String = "PVP" 'THIS MUST STAY CONSTANT
    Public cTrialDays As Integer = 21 '< ********** TRIAL LENGTH

    ''' <summary>The General Pack's framework, which its logon window (FormLogon) logs on.</summary>
    Public ReadOnly Property ACTFM As Act.Framework.ActFramework
        Get
            ' Reads the other module's ACTFM on every access, so logon state and LogOn calls here
            ' act on that module's framework object.
            Return Fenmelix.Contact_ButtonCheckBox.Module1.ACTFM
        End Get
    End Property

    ''' <summary>
    ''' Built from cAppName at module start, so changing the name changes the registry location.
    ''' </summary>
    Public cAppKey As String = "Software\Fenmelix\" + cAppName
    Public cPluginKey As String = "Software\Fenmelix\Advanced Layout Tools"
    ''' <summary>
    ''' Computed once, from Application.StartupPath, when the module is first used.
    ''' </summary>
    Public cAppPath As String = Application.StartupPath & "\Plugins\Fenmelix\Advanced Layout Tools - PictureViewer Pack"

    ''' <summary>
    ''' Win32 LockWindowUpdate: passing a window handle suspends drawing for that window, and
    ''' passing 0 releases the lock.
    ''' </summary>
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal Hwnd As Int32) As Int32

    Public ExpReg As New FenmelixRegistrationInfo(1, 11, 2, "6,4,3,?,1,7,9,2,8,?,7", "PICTUREFIELDVIEWER")

    ''' <summary>
    ''' Pairs a field descriptor with an integer index; neither can change after construction.
    ''' </summary>
    Public Class clsField
        Dim m_Index As Integer
        Dim m_Field As CompanyFieldDescriptor
        Public Sub New(ByVal Field As CompanyFieldDescriptor, ByVal Index As Integer)
            m_Field = Field
            m_Index = Index
        End Sub
        Public ReadOnly Property GetIndex() As Integer
            Get
                Return m_Index
            End Get
        End Property
        Public ReadOnly Property Field() As CompanyFieldDescriptor
            Get
                Return m_Field
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Bundles an image with the field it came from, a display title and a rotate/flip setting.
    ''' </summary>
    Public Class clsImage
        Dim m_Field As CompanyFieldDescriptor
        Dim m_Title As String
        Dim m_Rotation As String
        Dim m_image As Image
        Public Sub New(ByVal Field As CompanyFieldDescriptor, ByVal Image As Image, ByVal Title As String, ByVal Rotation As RotateFlipType)
            m_Field = Field
            m_image = Image
            m_Title = Title
            m_Rotation = CInt(Rotation)
        End Sub
        Public ReadOnly Property Image() As Image
            Get
                Return m_image
            End Get
        End Property
        Public ReadOnly Property Field() As CompanyFieldDescriptor
            Get
                Return m_Field
            End Get
        End Property
        Public Property Rotation() As RotateFlipType
            Get
                Return m_Rotation
            End Get
            Set(ByVal Value As RotateFlipType)
                m_Rotation = Value
            End Set
        End Property
        Public Property Title() As String
            Get
                Return m_Title
            End Get
            Set(ByVal Value As String)
                m_Title = Value
            End Set
        End Property
        ''' <summary>
        ''' Builds a display label. A title "Front" with a field whose ToString is "Logo" gives
        ''' "Front (Logo)", while an empty or Nothing title gives just "Logo", because Nothing
        ''' compares equal to "" in VB.
        ''' </summary>
        Public ReadOnly Property Name() As String
            Get
                If m_Title <> "" Then
                    Return m_Title & " (" & m_Field.ToString & ")"
                Else
                    Return m_Field.ToString
                End If
            End Get
        End Property
    End Class
    Public vImages() As clsImage
    Public CompanyFields() As CompanyFieldDescriptor
    ''' <summary>
    ''' Opens the DBs key, creating it if absent, and returns the position of the first value whose
    ''' data equals Path, or -1. This is a position in GetValueNames order, while LogonFM names
    ''' values and DB subkeys by number, so the two must stay in step.
    ''' </summary>
    Public Function GetDatabaseIndex(ByVal Path As String)
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim i As Integer
        Dim ValueNames() As String = Key.GetValueNames
        If Not ValueNames Is Nothing Then
            For i = 0 To ValueNames.GetUpperBound(0)
                If Key.GetValue(ValueNames(i)) = Path Then
                    Return i
                End If
            Next i
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Returns the number of values under DBs. Values "0", "1" and "2" give 3, and an empty key
    ''' gives an upper bound of -1 and so 0.
    ''' </summary>
    Public Function GetNextIndex() As Integer
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim ValueNames() As String = Key.GetValueNames
        Return ValueNames.GetUpperBound(0) + 1
    End Function

    Public Sub Initialize_DBData()
        Dim Index As Integer
        'This function retrieves everything we need to know about where we can find
        'the database, the user name and password...
        If Not Key Is Nothing Then Key.Close()
        ' CreateSubKey opens the key or creates it empty, so on a first run the reads below return
        ' Nothing.
        Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
        sCurrentUserName = Crypto.DecryptString(Key.GetValue("UserN"))
        'Identify if there is an alpha-character in the username if so use the original one
        If sCurrentUserName.IndexOf(Chr(195)) > -1 Then
            sCurrentUserName = Key.GetValue("User")
        End If
        Dim sACTFile As String = Key.GetValue("DBPath")
        ' An empty DBPath leaves every global untouched, so sDatabasePath stays empty and the next
        ' control calls this again.
        If sACTFile <> "" Then
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
            fACTdbFile = New FileInfoExt(sACTFile)
            If fACTdbFile.Exists Then
                Bug = False
                sDatabasePath = fACTdbFile.Fullname
                Index = GetDatabaseIndex(sDatabasePath)
                If Index <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(Index))
                    ' Passwords are stored under a value named after the user, inside the DB
                    ' subkey whose number matches the path's index.
                    sPassword = Crypto.DecryptString(Key.GetValue(sCurrentUserName))
                End If
            Else
                ' Missing file: the path is looked up by its full name, and if it is unregistered
                ' the logon dialog is used to register it.
                Bug = True
                Index = GetDatabaseIndex(fACTdbFile.Fullname)
                If Index = -1 Then
                    If Not LogonFM(fACTdbFile, CStr(sDatabasePath), CStr(sCurrentUserName), CStr(sPassword)) Then
                        MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Else
                        ' Looked up again because a successful LogonFM has just written the path
                        ' under DBs.
                        Index = GetDatabaseIndex(fACTdbFile.Fullname)
                    End If
                End If
                If Index <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(Index))
                    ' The subkey's TruePath, which is the database the user picked in FormLogon,
                    ' replaces the registered path.
                    sDatabasePath = Key.GetValue("TruePath")
                    sPassword = Crypto.DecryptString(Key.GetValue(sCurrentUserName))
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Tries ACTFM.LogOn with the given credentials. On any exception it shows FormLogon, and on OK
    ''' it records the path under DBs, reusing the existing index or appending a new one, then
    ''' stores the encrypted password and TruePath in the DB subkey for that index. The result is
    ''' whatever ACTFM.IsLoggedOn reports afterwards, including when the dialog is cancelled.
    ''' </summary>
    Public Function LogonFM(ByVal DBName As FileInfoExt, ByVal DBPath As String, ByVal User As String, ByVal Password As String) As Boolean
        Dim sDBName As String = DBName.Fullname
        Try
            ACTFM.LogOn(DBPath, User, Password)
        Catch ex As Exception
            Dim login As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)
            If login.ShowDialog() = DialogResult.OK Then
                DBName = New FileInfoExt(login.ReturnedDB)
                Dim i As Integer
                If Not Key Is Nothing Then Key.Close()
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
                If Bug Then
                    i = GetDatabaseIndex(sDBName)
                    ' With three values already present and the path absent, i becomes 3 and a
                    ' value named "3" is written.
                    If i = -1 Then i = GetNextIndex()
                    Key.SetValue(CStr(i), sDBName)
                    sDatabasePath = sDBName
                Else
                    i = GetDatabaseIndex(DBPath)
                    If i = -1 Then i = GetNextIndex()
                    Key.SetValue(CStr(i), DBPath)
                End If

                If Not Key Is Nothing Then Key.Close()
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(i))
                ' Stored under the User argument, which is also the name Initialize_DBData reads
                ' it back by.
                Key.SetValue(User, Crypto.EncryptString(login.ReturnedPassword))
                Key.SetValue("TruePath", login.ReturnedDB)
            End If
        End Try
        Return ACTFM.IsLoggedOn
    End Function

    ''' <summary>
    ''' Returns "/" if the path contains any forward slash and "\" otherwise, including for an empty
    ''' path.
    ''' </summary>
    Public Function GetFolderSeparator(ByVal Path As String) As Char
        Dim Pos As Integer
        Pos = InStr(Path, "/")
        If Pos > 0 Then
            Return "/"
        Else
            Return "\"
        End If

    End Function

    ''' <summary>
    ''' Matches the 20 slots of m_Fields in ImgCtrl.
    ''' </summary>
    Public cMaxFields As Integer = 20
    Public ImgFieldCount, ImgCount As Integer
End Module
