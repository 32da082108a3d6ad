' Shared settings and registry helpers that locate the current database and its stored password,
' plus two small holder classes for contact fields and images. Initialize_DBData reads the current
' user and database path from the plugin's "Current" key. It then calls GetDatabaseIndex to find
' that path among the values of the DBs key, and reads the decrypted password from the matching
' DB<index> subkey. Every helper reuses the module-level Key field, closing the previously open
' key before opening another, so callers should not rely on Key after calling one of them.
Imports System.Windows.Forms
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Shared.Collections
Imports Act.Framework.MutableEntities
Imports Microsoft.Win32
Imports System.IO

Module Module1
    Public cAppName As String = "Advanced Layout Tools Notifier Pack"
    Public cAppVersion As String = "5.5.01"
    Public cSoftwareCode As String = "NPC"
    Public cTrialDays As Integer = 21
    Public ExpReg As New FenmelixRegistrationInfo(3, 15, 4, "11,?,?,2,3,8,5,10,4,1,?,7,6,9,?", "NOTIFIERNOTIFIER")
    Public cAppKey As String = "Software\Fenmelix\" & cAppName
    Public cPluginKey As String = "Software\Fenmelix\Advanced Layout Tools"
    ''' <summary>
    ''' Built from the executable's startup folder, so the plugin folder sits under that folder's
    ''' Plugins subfolder.
    ''' </summary>
    Public cAppPath As String = Application.StartupPath & "\Plugins\Fenmelix\" & cAppName
    ''' <summary>
    ''' Shared by all registry helpers here and by the user-selection form; each helper replaces it
    ''' with the key it opens.
    ''' </summary>
    Public Key As RegistryKey
    Public sDatabasePath, sPassword, sCurrentUserName, sCurrentUserDisplayName As String
    Public fACTdbFile As FileInfoExt
    ''' <summary>
    ''' Set by Initialize_DBData: True when the stored database file does not exist, so the real
    ''' path must come from the "TruePath" value instead.
    ''' </summary>
    Public Bug As Boolean
    'Ini infos
    Public fIniFile As FileInfo
    Public sIniPath As String

    ''' <summary>
    ''' Returns the position of the first value under DBs whose data equals Path, or -1 if none
    ''' matches. The result is boxed in an Object, so callers convert it with CInt. An empty key
    ''' yields an empty array, the loop never runs, and the result is -1.
    ''' </summary>
    Public Function GetDatabaseIndex(ByVal Path As String) As Object
        Dim sKeys As String()
        Dim i As Integer

        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        'Return the index of the value holding the given path
        sKeys = Key.GetValueNames()
        If Not sKeys Is Nothing Then
            For i = 0 To sKeys.GetUpperBound(0)
                If Key.GetValue(sKeys(i)) = Path Then
                    Return i
                End If
            Next
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Gives the next free position as the count of values under DBs: with three values the upper
    ''' bound is 2, so it returns 3, and an empty key returns 0.
    ''' </summary>
    Public Function GetNextIndex() As Integer
        Dim sKeys As String()

        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        sKeys = Key.GetValueNames()
        Return sKeys.GetUpperBound(0) + 1
    End Function

    ''' <summary>
    ''' Fills sCurrentUserName, sDatabasePath, sPassword, fACTdbFile and Bug. If no DBPath is
    ''' stored, only the user name is set, and sDatabasePath keeps its previous value.
    ''' </summary>
    Public Sub Initialize_DBData()
        Dim sTps As String

        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
        sCurrentUserName = Crypto.DecryptString(CStr(Key.GetValue("UserN")))
        ' If the decrypted name contains character code 195, the unencrypted "User" value is used
        ' instead.
        If sCurrentUserName.IndexOf(Chr(195)) > -1 Then
            sCurrentUserName = CStr(Key.GetValue("User"))
        End If
        sTps = CStr(Key.GetValue("DBPath"))

        If sTps <> "" Then

            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
            fACTdbFile = New FileInfoExt(sTps)

            If fACTdbFile.Exists Then
                Bug = False
                sDatabasePath = fACTdbFile.Fullname
                Dim i As Integer = CInt(GetDatabaseIndex(sDatabasePath))
                If i <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(i))
                    sPassword = Crypto.DecryptString(CStr(Key.GetValue(sCurrentUserName)))
                End If
            Else
                Bug = True
                Dim i As Integer = CInt(GetDatabaseIndex(fACTdbFile.Fullname))
                If i <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(i))
                    sDatabasePath = CStr(Key.GetValue("TruePath"))
                    sPassword = Crypto.DecryptString(CStr(Key.GetValue(sCurrentUserName)))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any forward slash selects "/", so "C:\a/b" gives "/" and "C:\a\b" gives "\".
    ''' </summary>
    Function GetFolderSeparator(ByVal Path As String) As Char
        If InStr(Path, "/") > 0 Then
            Return "/"c
        Else
            Return "\"c
        End If

    End Function

    ''' <summary>
    ''' Pairs a contact field descriptor with a caller-supplied integer position; both are fixed at
    ''' construction.
    ''' </summary>
    Public Class clsField
        Private m_Index As Integer
        Private m_Field As ContactFieldDescriptor
        Sub New(ByVal Field As ContactFieldDescriptor, ByVal Index As Integer)
            m_Field = Field
            m_Index = Index
        End Sub

        Public ReadOnly Property GetIndex() As Integer
            Get
                Return m_Index
            End Get
        End Property

        Public ReadOnly Property Field() As ContactFieldDescriptor
            Get
                Return m_Field
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an image together with its field, a title and a rotation; the rotation is kept as text
    ''' and converted back to RotateFlipType on each read.
    ''' </summary>
    Public Class clsImage
        Private m_Field As ContactFieldDescriptor
        Private m_Title As String
        Private m_Rotation As String
        Private m_image As Image

        Sub New(ByVal Field As ContactFieldDescriptor, ByVal Image As Image, ByVal Title As String, ByVal Rotation As RotateFlipType)
            m_Field = Field
            m_image = Image
            m_Title = Title
            m_Rotation = CStr(Rotation)
        End Sub

        Public ReadOnly Property Image() As Image
            Get
                Return m_image
            End Get
        End Property
        Public ReadOnly Property Field() As ContactFieldDescriptor
            Get
                Return m_Field
            End Get
        End Property

        Public Property Rotation() As RotateFlipType
            Get
                Return CType(m_Rotation, RotateFlipType)
            End Get
            Set(ByVal Value As RotateFlipType)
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
        ''' With a title, e.g. "Front" on a field whose text is "Photo", gives "Front (Photo)"; with
        ''' an empty title, only the field text.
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
End Module
