' Holds the plugin's shared state: its names, registry paths, the ACT framework instance, and the
' database path, user name and password restored from the current user's registry hive.
' Initialize_DBData reads the "Current" key, finds the database in the "DBs" list key, and reads
' the encrypted password from the matching "DBn" subkey. LogonFM tries the stored credentials;
' when logon throws, it asks through FormLogon and writes the entered path and encrypted password
' back into the same keys. Every registry helper reuses the single shared Key field and reopens it
' before use, so callers must not rely on Key across these calls. clsField and clsImage wrap
' contact field descriptors with an index or an image.
Imports Microsoft.Win32

Module Module1
    Public cAppName As String = "Advanced Layout Tools Notifier Pack"
    Public cAppVersion As String = "4.4.0"
    Public cSoftwareCode As String = "NPC"
    Public cTrialDays As Integer = 21

    Public ACTFM As New Act.Framework.ActFramework

    Public cAppKey As String = "Software\Fenmelix\" & cAppName
    Public cPluginKey As String = "Software\Fenmelix\Advanced Layout Tools"
    Public cAppPath As String = (Application.StartupPath & "\Plugins\Fenmelix\" & cAppName)

    Public ExpReg As New FenmelixRegistrationInfo(3, 15, 4, "11,?,?,2,3,8,5,10,4,1,?,7,6,9,?", "NOTIFIERNOTIFIER")

    Public Key As RegistryKey
    Public sDatabasePath As String
    Public sPassword As String
    Public sCurrentUserName As String
    Public fACTdbFile As FileInfoExt
    ''' <summary>
    ''' Set to True when the stored DBPath does not exist on disk. LogonFM then records the database
    ''' under that stored full name instead of the path it was given.
    ''' </summary>
    Public Bug As Boolean
    Public fIniFile As IO.FileInfo
    Public sIniPath As String

    ''' <summary>
    ''' Returns the position, within GetValueNames of the "DBs" key, of the first value whose data
    ''' equals Path, or -1 when none matches. For example, values "0"=A and "1"=B give 1 for B. The
    ''' result is the array position, not the value name, so it lines up with the "DBn" subkeys only
    ''' while the names run 0, 1, 2 in order.
    ''' </summary>
    Public Function GetDatabaseIndex(ByVal Path As String)
        Dim Valuesnames() As String
        Dim i As Integer

        ' CreateSubKey opens the key for writing and creates it if it is absent, so GetValueNames
        ' also works on a first run.
        If Not Key Is Nothing Then Key.Close()
        'REM Plugin Specific
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        'REM End

        Valuesnames = Key.GetValueNames

        If Not (Valuesnames Is Nothing) Then

            For i = 0 To Valuesnames.GetUpperBound(0)
                If Key.GetValue(Valuesnames(i)) = Path Then
                    Return i
                End If
            Next
        End If

        Return -1
    End Function

    ''' <summary>
    ''' Returns the number of values in "DBs", as upper bound plus one. An empty key has upper bound
    ''' -1 and gives 0; three values give 3. LogonFM uses it as the name for a path that is not yet
    ''' listed.
    ''' </summary>
    Public Function GetNextIndex() As Integer


        If Not Key Is Nothing Then Key.Close()
        'REM Plugin Specific
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        'REM End

        Return Key.GetValueNames.GetUpperBound(0) + 1
    End Function

    ''' <summary>
    ''' Fills sCurrentUserName, fACTdbFile, Bug, sDatabasePath and sPassword from the registry. The
    ''' database fields stay unchanged when DBPath is empty, and sPassword stays unset when the
    ''' database is not listed in "DBs".
    ''' </summary>
    Public Sub Initialize_DBData()
        If Not Key Is Nothing Then Key.Close()
        'REM Plugin Specific
        Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
        'REM End

        sCurrentUserName = Crypto.DecryptString(CStr(Key.GetValue("UserN")))

        ' When the decrypted "UserN" contains character &HC3, the plain "User" value is used
        ' instead.
        If sCurrentUserName.IndexOf(Chr(&HC3)) > -1 Then
            sCurrentUserName = CStr(Key.GetValue("User"))
        End If

        Dim DBPath As String
        Dim index As Integer

        DBPath = CStr(Key.GetValue("DBPath"))

        If DBPath <> "" Then

            'REM Plugin Specific
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
            'REM End

            fACTdbFile = New FileInfoExt(DBPath)

            ' For an existing file, its full name is both the lookup key and sDatabasePath.
            If fACTdbFile.Exists Then
                Bug = False
                sDatabasePath = fACTdbFile.Fullname

                index = CInt(GetDatabaseIndex(sDatabasePath))

                If index <> -1 Then

                    If Not Key Is Nothing Then Key.Close()
                    'REM Plugin Specific
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(index))
                    'REM End

                    sPassword = Crypto.DecryptString(CStr(Key.GetValue(sCurrentUserName)))
                End If
            Else
                ' For a missing file, the lookup still uses the stored name, but sDatabasePath
                ' comes from the "TruePath" saved by an earlier LogonFM prompt.
                Bug = True

                index = CInt(GetDatabaseIndex(fACTdbFile.Fullname))

                If index <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    'REM Plugin Specific
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & index)
                    'REM End

                    sDatabasePath = CStr(Key.GetValue("TruePath"))
                    ' The password value is named after the current user, so each user of the same
                    ' database keeps a separate encrypted password.
                    sPassword = Crypto.DecryptString(CStr(Key.GetValue(sCurrentUserName)))
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Tries an ACT logon with the given credentials. If LogOn throws and FormLogon returns OK, it
    ''' saves the entered database and password so the next Initialize_DBData finds them. No second
    ''' LogOn call is made here; the result is whatever ACTFM.IsLoggedOn reports afterwards.
    ''' </summary>
    Public Function LogonFM(ByVal DBName As FileInfoExt, ByVal DBPath As String, ByVal User As String, ByVal Password As String) As Boolean

        Dim DBFullName As String

        DBFullName = DBName.Fullname

        Try
            ACTFM.LogOn(DBPath, User, Password)

        Catch ex As Exception

            Dim LogonForm As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)
            Dim Index As Integer

            If LogonForm.ShowDialog = DialogResult.OK Then

                DBName = New FileInfoExt(LogonForm.ReturnedDB)

                If Not Key Is Nothing Then Key.Close()
                'REM Plugin Specific
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
                'REM End

                If Bug = True Then

                    ' With Bug set, the list entry is stored under the stored but missing path.
                    ' This lets Initialize_DBData find it by that name later and read "TruePath".
                    Index = CInt(GetDatabaseIndex(DBFullName))

                    If Index = -1 Then
                        Index = GetNextIndex()
                    End If

                    ' The value is named by the index, so an index that already exists overwrites
                    ' its entry instead of adding a duplicate.
                    Key.SetValue(CStr(Index), DBFullName)
                    sDatabasePath = DBFullName

                Else

                    Index = CInt(GetDatabaseIndex(DBPath))

                    If Index = -1 Then
                        Index = GetNextIndex()
                    End If

                    Key.SetValue(CStr(Index), DBPath)
                End If

                If Not Key Is Nothing Then Key.Close()
                'REM Plugin Specific
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(Index))
                'REM End

                Key.SetValue(User, Crypto.EncryptString(LogonForm.ReturnedPassword))

                ' The password is stored under the User parameter, while Initialize_DBData reads
                ' it under sCurrentUserName; the two match when callers pass sCurrentUserName.
                Key.SetValue("TruePath", LogonForm.ReturnedDB)

            End If

        End Try
        Return ACTFM.IsLoggedOn
    End Function

    ''' <summary>
    ''' Pairs a contact field descriptor with an integer supplied by the caller; both are fixed at
    ''' construction.
    ''' </summary>
    Public Class clsField

        Private m_Index As Integer
        Private m_Field As Act.Framework.Contacts.ContactFieldDescriptor

        Public Sub New(ByVal Field As Act.Framework.Contacts.ContactFieldDescriptor, ByVal Index As Integer)

            m_Field = Field
            m_Index = Index

        End Sub

        Public ReadOnly Property GetIndex() As Integer
            Get
                Return m_Index
            End Get
        End Property

        Public ReadOnly Property Field() As Act.Framework.Contacts.ContactFieldDescriptor
            Get
                Return m_Field
            End Get
        End Property

    End Class

    Public Class clsImage

        Private m_Field As Act.Framework.Contacts.ContactFieldDescriptor
        Private m_Title As String
        Private m_Rotation As String

        Private m_image As Drawing.Image

        Public Sub New(ByVal Field As Act.Framework.Contacts.ContactFieldDescriptor, ByVal Image As Drawing.Image, ByVal Title As String, ByVal Rotation As RotateFlipType)

            m_Field = Field
            m_image = Image
            m_Title = Title
            ' Rotation is kept as the string of the enum's numeric value and parsed back by the
            ' Rotation property. For example, RotateFlipType.Rotate90FlipNone (1) is kept as "1".
            m_Rotation = CStr(Rotation)

        End Sub

        Public ReadOnly Property Image() As Drawing.Image
            Get
                Return m_image
            End Get
        End Property

        Public ReadOnly Property Field() As Act.Framework.Contacts.ContactFieldDescriptor
            Get
                Return m_Field
            End Get
        End Property

        Public Property Rotation() As System.Drawing.RotateFlipType
            Get
                Return CType(CInt(m_Rotation), RotateFlipType)
            End Get
            Set(ByVal Value As System.Drawing.RotateFlipType)
                m_Rotation = CStr(Value)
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
        ''' Gives "Title (field)" when a title is set, otherwise the field text alone. For example,
        ''' title "Logo" gives "Logo (field)".
        ''' </summary>
        Public ReadOnly Property Name() As String
            Get
                If m_Title <> "" Then
                    Return (m_Title & " (" & m_Field.ToString & ")")
                Else
                    Return m_Field.ToString
                End If
            End Get
        End Property
    End Class


    ''' <summary>
    ''' Returns '/' if the path contains any forward slash, otherwise '\'. For example, "a/b\c"
    ''' gives '/', and an empty path gives '\'.
    ''' </summary>
    Public Function GetFolderSeparator(ByVal Path As String) As Char

        If InStr(Path, "/") > 0 Then
            Return "/"c
        End If

        Return "\"c
    End Function

End Module
