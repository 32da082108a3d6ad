' Finds the current database and its saved password by reading values that other code stores under
' HKCU. Initialize_DBData reads the current user name and the database path from the plugin's
' Current key. It looks that path up among the values of the DBs key to get an index, then
' decrypts the password stored under the user's name in the DB<index> subkey. When the database
' file does not exist, Bug is set and the path comes from that subkey's TruePath value instead.
' Every registry read goes through the shared Key field, which ReplaceKey closes and reopens, so
' each helper call invalidates any key opened before it.
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports SysInfo
Imports Microsoft.Win32
Imports System.Windows.Forms.Application

Module Module1
    Public Key As RegistryKey
    Public sDatabasePath As String
    Public sPassword As String
    Public sCurrentUserName As String
    Public fACTdbFile As FileInfoExt
    Public Bug As Boolean

    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As IntPtr, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    Public cAppName As String = "Advanced Layout Tools General Pack"
    Public cAppVersion As String = "5.5.1"
    Public cSoftwareCode As String = "GLP"
    Public cTrialDays As Integer = 21
    Public cAppKey As String = "Software\Fenmelix\" & cAppName
    Public cPluginKey As String = "Software\Fenmelix\Advanced Layout Tools"
    Public cAppPath As String = Application.StartupPath & "\Plugins\Fenmelix\Advanced Layout Tools - General Pack"

    Public ExpReg As FenmelixRegistrationInfo = New FenmelixRegistrationInfo(2, 12, 3, "9,1,7,3,4,?,8,?,6,2,?,5", "GENRALPACKGENERAL")

    ''' <summary>
    ''' Returns the position of the first DBs value whose data equals Path, in GetValueNames order,
    ''' or -1 when none matches. For example, with three values where only the second holds Path,
    ''' the result is 1.
    ''' </summary>
    Public Function GetDatabaseIndex(ByVal Path As String)

        Key = ReplaceKey("Software\Fenmelix\DBs")
        Dim i As Integer
        Dim valNames() As String = Key.GetValueNames

        If valNames IsNot Nothing Then
            For i = 0 To valNames.GetUpperBound(0)

                If Key.GetValue(valNames(i)) = Path Then
                    Return i
                End If

            Next
        End If

        Return -1 'Non trovato

    End Function

    ''' <summary>
    ''' Counts the values under DBs: an empty key gives an upper bound of -1 and so returns 0, and
    ''' three values give 3.
    ''' </summary>
    Public Function GetNextIndex() As Integer

        Key = ReplaceKey("Software\Fenmelix\DBs")

        Return Key.GetValueNames.GetUpperBound(0) + 1

    End Function

    ''' <summary>
    ''' Must run before FrmFields loads, because it fills sCurrentUserName, sDatabasePath,
    ''' sPassword, fACTdbFile and Bug, which the logon code reads.
    ''' </summary>
    Public Sub Initialize_DBData()
        Dim index As Integer
        Dim Path As String

        Key = ReplaceKey(cPluginKey & "\Current")
        sCurrentUserName = DecryptString(Key.GetValue("UserN"))

        If sCurrentUserName IsNot Nothing Then
            If sCurrentUserName.IndexOf(Chr(195)) > -1 Then  'se non riesce a decriptare allora prende l'utente in chiaro cosí se vengono modificati i valori nel registry da altri programmi non sará piú in grado di risalire alle informazioni personali
                sCurrentUserName = Key.GetValue("User")
            End If
        Else
            MessageBox.Show("Unable to retrieve the current user's name", cAppName, MessageBoxButtons.OK)
            Exit Sub
        End If


        Path = Key.GetValue("DBPath")
        ' A missing DBPath value is Nothing, which VB compares equal to "". So both missing and
        ' empty paths skip the lookup and leave sDatabasePath unchanged.
        If Path <> "" Then
            Key = ReplaceKey("Software\Fenmelix\DBs")

            fACTdbFile = New FileInfoExt(Path)

            If fACTdbFile.Exists Then

                Bug = False
                sDatabasePath = fACTdbFile.Fullname
                index = GetDatabaseIndex(sDatabasePath) 'TrueDB = TruePath (Fine Difetto)


                If index <> -1 Then
                    Key = ReplaceKey("Software\Fenmelix\DBs\DB" & index)
                    ' The password value is named after the user, so several users of one database
                    ' each keep their own encrypted entry.
                    sPassword = DecryptString(Key.GetValue(sCurrentUserName))
                End If


            Else 'Se il file non esiste... è un difetto di act
                ' FrmFields.LogonFM reads this flag to decide which path it records in the DBs
                ' key.
                Bug = True
                index = GetDatabaseIndex(fACTdbFile.Fullname)

                If index <> -1 Then

                    Key = ReplaceKey("Software\Fenmelix\DBs\DB" & index)
                    sDatabasePath = Key.GetValue("TruePath")
                    sPassword = DecryptString(Key.GetValue(sCurrentUserName))

                End If

            End If
        End If


    End Sub

    ''' <summary>
    ''' Returns "/" if the path contains any forward slash, otherwise "\". For example, "C:/data/x"
    ''' gives "/".
    ''' </summary>
    Public Function GetFolderSeparator(ByVal Path As String) As Char
        If InStr(Path, "/") > 0 Then
            Return "/"
        Else
            Return "\"
        End If
    End Function

    ''' <summary>
    ''' Closes the previous shared key before opening the new one. CreateSubKey creates the subkey
    ''' when it is absent, so lookups on a first run still get a key rather than Nothing.
    ''' </summary>
    Private Function ReplaceKey(ByVal subKey As String) As RegistryKey
        If Key IsNot Nothing Then Key.Close()
        Return Registry.CurrentUser.CreateSubKey(subKey)
    End Function

End Module
