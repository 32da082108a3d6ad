' Wraps the Windows ANSI private-profile functions in kernel32 to read, write and delete entries
' in the INI file named by Filename. The constructors choose that path: with no argument, or with
' a bare file name, the file goes under CommonApplicationData\Fenmelix\<add-on name> and the
' folders are created first; a name containing a slash or backslash is used as given. Each public
' method passes the current Filename to the API on every call, so changing Filename redirects
' later calls. The write and delete methods return True when the API call returns non-zero.
Imports System.IO
Imports System
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Namespace Common
    Public Class IniReaderWriter
        Public Sub New()
            ' Default file is CommonApplicationData\Fenmelix\<add-on name>\<add-on name>.ini, and
            ' its folders are created here so they exist before the file is first written.
            Me.Filename = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Fenmelix\" & Plugin.ThisAddon.Name & "\" & Plugin.ThisAddon.Name & ".ini"
            Dim oDirInfo As DirectoryInfo = New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Fenmelix")
            ' If the Fenmelix folder is missing, both levels are created; otherwise only the add-on
            ' folder is checked.
            If Not oDirInfo.Exists Then
                oDirInfo.Create()
                oDirInfo.CreateSubdirectory(Plugin.ThisAddon.Name)
            Else
                oDirInfo = New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Fenmelix\" & Plugin.ThisAddon.Name)
                If Not oDirInfo.Exists() Then
                    oDirInfo.Create()
                End If
            End If
        End Sub

        ''' <summary>
        ''' A name with no \ or / counts as a bare file name, so "settings.ini" becomes
        ''' CommonApplicationData\Fenmelix\&lt;add-on name&gt;\settings.ini, with the same folder
        ''' creation as the default constructor.
        ''' </summary>
        Public Sub New(ByVal File As String)
            If Not (File.Contains("\") OrElse File.Contains("/")) Then
                Me.Filename = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Fenmelix\" & Plugin.ThisAddon.Name & "\" & File
                Dim oDirInfo As DirectoryInfo = New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Fenmelix")
                If Not oDirInfo.Exists Then
                    oDirInfo.Create()
                    oDirInfo.CreateSubdirectory(Plugin.ThisAddon.Name)
                Else
                    oDirInfo = New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Fenmelix\" & Plugin.ThisAddon.Name)
                    If Not oDirInfo.Exists() Then
                        oDirInfo.Create()
                    End If
                End If
            Else
                ' A path is stored unchanged and no folders are created for it, so its directory
                ' must already exist before the first write.
                Me.Filename = File
            End If
        End Sub

        Public Property Filename As String

        ''' <summary>
        ''' Returns the key's value as an integer, or nDefault when the key or section is missing.
        ''' </summary>
        Private Declare Ansi Function GetPrivateProfileInt Lib _
           "kernel32.dll" Alias "GetPrivateProfileIntA" ( _
           ByVal lpApplicationName As String, _
           ByVal lpKeyName As String, _
           ByVal nDefault As Integer, _
           ByVal lpFileName As String) As Integer

        Private Declare Ansi Function WritePrivateProfileString Lib _
           "kernel32.dll" Alias "WritePrivateProfileStringA" ( _
           ByVal lpApplicationName As String, _
           ByVal lpKeyName As String, _
           ByVal lpString As String, _
           ByVal lpFileName As String) As Integer

        ''' <summary>
        ''' Size of the read buffers in characters. A value longer than this is cut to MAX_ENTRY - 1
        ''' characters by the API.
        ''' </summary>
        Private Const MAX_ENTRY As Integer = 32768

        Private Declare Ansi Function GetPrivateProfileString Lib _
           "kernel32.dll" Alias "GetPrivateProfileStringA" ( _
           ByVal lpApplicationName As String, _
           ByVal lpKeyName As String, _
           ByVal lpDefault As String, _
           ByVal lpReturnedString As StringBuilder, _
           ByVal nSize As Integer, _
           ByVal lpFileName As String) As Integer

        Public Function GetKeyValue(ByVal section As String, ByVal key As String, ByVal defVal As String) As String
            Dim i As Integer
            Dim sb As StringBuilder = New StringBuilder(MAX_ENTRY)
            ' The API's character count in i is not used. The result comes only from the buffer,
            ' which holds defVal when the section or key is missing.
            i = GetPrivateProfileString(section, key, defVal, sb, MAX_ENTRY, Me.Filename)
            GetKeyValue = sb.ToString
        End Function

        Public Function GetKeyValue(ByVal section As String, ByVal key As String) As String
            ' Missing keys come back as an empty string.
            GetKeyValue = GetKeyValue(section, key, "")
        End Function

        Public Function SetKeyValue(ByVal section As String, ByVal key As String, ByVal value As String) As Boolean
            Dim i As Integer
            ' The API creates the file, section and key as needed. A zero return, for example when
            ' the folder does not exist, gives False.
            i = WritePrivateProfileString(section, key, value, Me.Filename)
            SetKeyValue = i <> 0
        End Function

        Public Function DeleteKey(ByVal section As String, ByVal key As String) As Boolean
            Dim i As Integer
            ' Passing Nothing as the value tells the API to remove the key rather than write it.
            i = WritePrivateProfileString(section, key, Nothing, Me.Filename)
            DeleteKey = i <> 0
        End Function

        Public Function DeleteSection(ByVal section As String) As Boolean
            Dim i As Integer
            ' Passing Nothing as the section contents removes the whole section, keys included.
            i = WritePrivateProfileSection(section, Nothing, Me.Filename)
            DeleteSection = i <> 0
        End Function

        Private Declare Ansi Function GetPrivateProfileSectionNames Lib _
            "kernel32" Alias "GetPrivateProfileSectionNamesA" ( _
            ByVal lpszReturnBuffer() As Byte, _
            ByVal nSize As Integer, _
            ByVal lpFileName As String _
            ) As Integer

        Public Function GetSectionNames() As ArrayList
            ' VB array bounds are inclusive, so this allocates MAX_ENTRY + 1 bytes. Only MAX_ENTRY
            ' is given to the API, so the last byte always stays zero.
            Dim sectionsByte() As Byte = New [Byte](MAX_ENTRY) {}
            Dim sections() As String

            GetPrivateProfileSectionNames( _
                sectionsByte, _
                MAX_ENTRY, _
                Me.Filename _
                )
            ' Convert the ANSI values to a String.
            Dim allSections As String = System.Text.Encoding.Default.GetString(sectionsByte)

            ' The sections names are separated by a Null character.
            ' Two consecutive Null characters signal the end of the string.
            sections = allSections.Trim(ControlChars.NullChar).Split(ControlChars.NullChar)
            ' For example, a buffer "Alpha\0Beta\0\0..." trims to "Alpha\0Beta" and splits into
            ' {"Alpha", "Beta"}. A file with no sections gives a one-element list holding an empty
            ' string.
            Return New ArrayList(sections)
        End Function

        Private Declare Ansi Function WritePrivateProfileSection Lib _
            "kernel32.dll" Alias "WritePrivateProfileSectionA" ( _
            ByVal lpAppName As String, _
            ByVal lpString As String, _
            ByVal lpFileName As String _
            ) As Integer

        ''' <summary>
        ''' Same entry point as GetPrivateProfileString. When lpKeyName is Nothing, the API fills
        ''' the buffer with the section's key names, separated by nulls.
        ''' </summary>
        Private Declare Ansi Function GetPrivateProfileStringKeys Lib _
            "kernel32.dll" Alias "GetPrivateProfileStringA" ( _
            ByVal lpApplicationName As String, _
            ByVal lpKeyName As String, _
            ByVal lpDefault As String, _
            ByVal lpReturnedString As StringBuilder, _
            ByVal nSize As Integer, _
            ByVal lpFileName As String _
            ) As Integer

    End Class

End Namespace
