' Holds module-wide state and helpers: it reads the current user and database path from the
' current user's registry, finds that path among the indexed database entries, and loads the
' matching decrypted password. Key is a single shared RegistryKey that each registry routine
' closes and reopens, so after any call it points at the subkey that routine opened last.
' Initialize_DBData has to run before sCurrentUserName, sDatabasePath, sPassword or Bug are read.
Imports Microsoft.Win32
Imports System.IO
Imports Act.Framework
Imports Act.Framework.Contacts

Module Module1

    Public ACTFM As ActFramework
    Public fIniFile As FileInfo
    Public sIniPath As String
    ''' <summary>
    ''' False when the stored database file exists; True when it does not, and sDatabasePath then
    ''' comes from a registered TruePath value.
    ''' </summary>
    Public Bug As [Boolean]
    Public fACTdbFile As FileInfoExt
    Public Key As RegistryKey
    Public sPassword As String
    Public sDatabasePath As String
    Public sCurrentUserName As String
    Public RowFields(0), ColFields(0) As ContactFieldDescriptor

    Public cAppName As String = "Advanced Layout Tools Notifier Pack"

    Public cAppVersion As String = "5.5.02"
    Public cSoftwareCode As String = "NPC"
    Public cTrialDays As Integer = 21

    Public cPluginKey As String = "Software\Fenmelix\Advanced Layout Tools"
    Public cAppKey As String = "Software\Fenmelix\" & cAppName
    Public cAppPath As String = Application.StartupPath & "\Plugins\Fenmelix\Advanced Layout Tools - Notifier Pack"

    ''' <summary>
    ''' Returns the position of the first value under the DBs key whose data equals Path, or -1 if
    ''' there is none; Initialize_DBData turns that position into the DB subkey name, as in DB2.
    ''' </summary>
    Public Function GetDatabaseIndex(ByVal Path As String)

        Dim i As Integer
        Dim vValues() As String

        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        vValues = Key.GetValueNames

        If Not vValues Is Nothing Then
            For i = 0 To vValues.GetUpperBound(0)
                If Key.GetValue(vValues(i)) = Path Then
                    Return i
                End If
            Next
        End If

        Return -1

    End Function

    Public Function GetNextIndex() As Integer

        Dim vValues() As String

        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        vValues = Key.GetValueNames

        ' With no values, GetValueNames gives an empty array with upper bound -1, so the result is
        ' 0; with three values it is 3.
        GetNextIndex = vValues.GetUpperBound(0) + 1

    End Function

    Public Sub Initialize_DBData()

        Dim sDBPath As String
        Dim i As Integer

        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")

        sCurrentUserName = Crypto.DecryptString(Key.GetValue("UserN"))

        ' The user name is stored encrypted; if the decrypted text contains Chr(195), the plain
        ' User value is used instead.
        If sCurrentUserName.IndexOf(Chr(195)) > -1 Then sCurrentUserName = Key.GetValue("User")

        sDBPath = Key.GetValue("DBPath")

        ' Without a stored DBPath, nothing else is loaded and the shared fields keep their earlier
        ' values.
        If sDBPath <> "" Then

            If Not Key Is Nothing Then Key.Close()
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
            fACTdbFile = New FileInfoExt(sDBPath)

            If fACTdbFile.Exists = True Then

                Bug = False
                sDatabasePath = fACTdbFile.Fullname

                i = GetDatabaseIndex(sDatabasePath)

                If i <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & i)
                    ' The password is stored under a value named after the user, so
                    ' sCurrentUserName must be set first.
                    sPassword = Crypto.DecryptString(Key.GetValue(sCurrentUserName))
                End If

            Else

                Bug = True

                ' The missing file is still looked up by its full path.
                i = GetDatabaseIndex(fACTdbFile.Fullname)

                If i <> -1 Then
                    If Not Key Is Nothing Then Key.Close()
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & i)
                    sDatabasePath = Key.GetValue("TruePath")
                    sPassword = Crypto.DecryptString(Key.GetValue(sCurrentUserName))
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' For "C:/data/file" this returns "/"; a path with no forward slash gets "\".
    ''' </summary>
    Function GetFolderSeparator(ByVal Path As String) As Char

        If InStr(Path, "/") > 0 Then
            Return "/"
        Else
            Return "\"
        End If

    End Function

    ''' <summary>
    ''' For "C:\img\a.png", a tab, then "Logo", this gives Img "a.png", FullPath "C:\img\a.png",
    ''' Title "Logo" and DisplayName "Logo - a.png"; without a tab, Title is Nothing and DisplayName
    ''' is "a.png".
    ''' </summary>
    Public Class clsImage
        Private m_img As String
        Private m_title As String
        Private m_fullpath As String

        Public Sub New(ByVal Str As String)

            Dim s() As String = Str.Split(vbTab)

            If s.Length() > 1 Then
                If Not s(0) Is Nothing Then
                    Dim fi As New System.IO.FileInfo(s(0))
                    m_img = fi.Name
                End If
                m_fullpath = s(0)
                m_title = s(1)
            Else
                Dim fi As New System.IO.FileInfo(s(0))
                m_img = fi.Name
                m_fullpath = s(0)
                m_title = Nothing
            End If
        End Sub

        ReadOnly Property FullPath() As String
            Get
                Return Me.m_fullpath
            End Get
        End Property

        Property Img() As String
            Get
                Return Me.m_img
            End Get
            Set(ByVal Value As String)
                Me.m_img = Value
            End Set
        End Property

        Property Title() As String
            Get
                Return Me.m_title
            End Get
            Set(ByVal Value As String)
                Me.m_title = Value
            End Set
        End Property

        ReadOnly Property DisplayName() As String
            Get
                If Not Me.Title Is Nothing Then
                    Return Me.m_title & " - " & Me.m_img
                Else
                    Return Me.m_img
                End If
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Win32 call: a window handle suspends drawing of that window, and 0 resumes it.
    ''' </summary>
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal Hwnd As Integer) As Integer
    Public ExpReg As New FenmelixRegistrationInfo(3, 15, 4, "11,?,?,2,3,8,5,10,4,1,?,7,6,9,?", "NOTIFIERNOTIFIER")
    Public RowField, ColField As ContactFieldDescriptor
    Public bInitial As Boolean
    Public sName As String
    Public ContactFields As ContactFieldDescriptor()
End Module
