Option Strict On

Imports Act.Framework
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32
Imports Fenmelix.MisaZo

Public Class IniFile
    ''' <summary>
    ''' ENUM class for the sections in inifile
    ''' </summary>
    Enum SectionEnum

        ''' <summary>
        ''' The INI section names come from these member names through ToString. Renaming a member
        ''' makes values stored under the old name unreachable.
        ''' </summary>
        Logon
        Activity
        MailChimp
    End Enum

    ''' <summary>
    ''' Enum for the basic keys
    ''' </summary>
    Enum KeyEnum
        ''' <summary>
        ''' Key names are written as these member names, e.g. "APIKey". GetKeyValue looks them up in
        ''' lower case and then in upper case.
        ''' </summary>
        DBPath 'inilogon
        Username 'inidatabase
        Password 'inidatabase
        NetDocsEmail
        EmailActivityType
        APIKey
    End Enum

    Private _FileFullPath As String

    Public Sub New(ByVal FullPath As String)
        'constructor
        _FileFullPath = FullPath

        'create an file object pointing to inifile
        Dim F As New System.IO.FileInfo(FullPath)

        'if file doesn't exist then create it
        If Not F.Exists Then
            ' Create returns an open FileStream. Disposing it releases the handle before the
            ' profile API functions open the file.
            F.Create().Dispose()
        End If

    End Sub

    Public Property Filename() As String
        Get
            Return _FileFullPath
        End Get
        Set(ByVal value As String)
            ' Setting a new path does not create the file the way the constructor does.
            _FileFullPath = value
        End Set
    End Property

#Region "CONST fields"
    ''' <summary>
    ''' Shared buffer size for all reads. Values longer than this are cut to fit.
    ''' </summary>
    Private Const MAX_ENTRY As Integer = 32768
#End Region

#Region "API functions"
    ''' <summary>
    ''' The "A" aliases marshal strings as ANSI, so characters outside the system code page are
    ''' converted on the way in and out.
    ''' </summary>
    Private Declare Function GetPrivateProfileInt Lib "kernel32.dll" _
                                                    Alias "GetPrivateProfileIntA" _
                                                   (ByVal lpApplicationName As String, _
                                                    ByVal lpKeyName As String, _
                                                    ByVal nDefault As Integer, _
                                                    ByVal lpFileName As String) _
                                                    As Integer

    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" _
                                                      Alias "WritePrivateProfileStringA" _
                                                     (ByVal lpApplicationName As String, _
                                                      ByVal lpKeyName As String, _
                                                      ByVal lpString As String, _
                                                      ByVal lpFileName As String) _
                                                      As Integer

    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" _
                              Alias "GetPrivateProfileStringA" _
                            (ByVal lpApplicationName As String, _
                             ByVal lpKeyName As String, _
                             ByVal lpDefault As String, _
                             ByVal lpReturnedString As StringBuilder, _
                             ByVal nSize As Integer, _
                             ByVal lpFileName As String) _
                             As Integer

    Private Declare Function GetPrivateProfileSectionNames _
                             Lib "kernel32" _
                              Alias "GetPrivateProfileSectionNamesA" _
                              (ByVal lpszReturnBuffer() As Byte, _
                               ByVal nSize As Integer, _
                               ByVal lpFileName As String) As Integer


    Private Declare Function WritePrivateProfileSection Lib "kernel32.dll" _
                              Alias "WritePrivateProfileSectionA" _
                             (ByVal lpAppName As String, _
                              ByVal lpString As String, _
                              ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' This overload takes Char() where the other takes StringBuilder. GetSectionKeys picks it by
    ''' that type. Auto lets the runtime choose the ANSI or Unicode entry point.
    ''' </summary>
    Declare Auto Function GetPrivateProfileString Lib "kernel32" _
           (ByVal lpAppName As String, ByVal lpKeyName As String, _
           ByVal lpDefault As String, ByVal lpReturnedString As Char(), _
           ByVal nSize As Integer, ByVal lpFileName As String) As Integer


#End Region
#Region "Methods used to abstract the calls to the API functions"

    Public Function GetKeyValue(ByVal section As String, ByVal key As String, ByVal defVal As String) As String
        Try

        'define stringbuilder to hold text returned from api call
        Dim SBuilder As StringBuilder = New StringBuilder(MAX_ENTRY)

        'call api function to load Keyvalue from section
        Dim NC As Integer = GetPrivateProfileString(section, key.ToLower, _
                                                     defVal, SBuilder, MAX_ENTRY, Filename)

        ' The retry only happens when the first read returned empty. With a non-empty defVal the
        ' default is copied into the buffer, so the upper-case lookup is never tried.
        If SBuilder.ToString = "" Then
            NC = GetPrivateProfileString(section, key.ToUpper, _
                                                 defVal, SBuilder, MAX_ENTRY, Filename)
        End If

        'return the key value to the calling routine
        Return SBuilder.ToString
        Catch ex As Exception
            ' The original exception is kept as the inner exception, and the file path is added
            ' for the message.
            Throw New Exception("Unable to retrieve data from the data file" & vbCrLf & _
                                _FileFullPath, ex)

        End Try

    End Function


    Public Function GetKeyValue(ByVal section As String, ByVal key As String) As String

        'get the keyvalue with a blank default
        Return GetKeyValue(section, key, "")

    End Function


    Public Function GetKeyValue(ByVal section As SectionEnum, ByVal key As KeyEnum, ByVal defVal As String) As String

        Return GetKeyValue(section.ToString, key.ToString, defVal)

    End Function


    Public Function GetKeyValue(ByVal section As SectionEnum, ByVal key As KeyEnum) As String

        'get the keyvalue with a blank default
        Return GetKeyValue(section.ToString, key.ToString, "")

    End Function


    ''' <summary>
    ''' Changes or adds the value to a key in a section. Sample:
    ''' Write file in format:
    '''      [Section]
    '''      Key=Value
    ''' </summary>
    ''' <param name="key"></param>
    ''' <param name="Value"></param>
    ''' <param name="section"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetKeyValue(ByVal section As String, ByVal key As String, ByVal value As String) As Boolean
        Try

            'write out the new value to the inifile using the API
            Dim ret As Integer

            ret = WritePrivateProfileString(section, key, value, Filename)
            ' The API returns zero on failure. A failed write gives False rather than an
            ' exception.
            Return CBool(ret)

        Catch ex As Exception
            Throw New Exception("Unable to write to the data file" & vbCrLf & _
                                _FileFullPath, ex)
        End Try

    End Function


    ''' <summary>
    ''' Changes or adds the value to the specified section.
    ''' This method will automatically add the section if it is not there.
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetKeyValue(ByVal section As SectionEnum, ByVal key As KeyEnum, ByVal value As String) As Boolean

        Try
            Dim ret As Integer

            ret = WritePrivateProfileString(section.ToString, key.ToString, value, Filename)

            Return CBool(ret)

        Catch ex As Exception
            Throw New Exception("Unable to write to the data file" & vbCrLf & _
                                _FileFullPath, ex)
        End Try

    End Function


    ''' <summary>
    ''' Deletes a key from a Section 
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="key"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteKey(ByVal section As SectionEnum, ByVal key As KeyEnum) As Boolean

        Try

            Dim ret As Integer

            ' A Nothing value removes the key instead of writing an empty one.
            ret = WritePrivateProfileString(section.ToString, key.ToString, Nothing, Filename)

            Return CBool(ret)

        Catch ex As Exception
            Throw New Exception("Unable to delete a key in the data file" & vbCrLf & _
                                _FileFullPath, ex)

        End Try

    End Function


    ''' <summary>
    ''' Deletes a section 
    ''' </summary>
    ''' <param name="section"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteSection(ByVal section As SectionEnum) As Boolean

        Try

            Dim ret As Integer

            ret = WritePrivateProfileSection(section.ToString, Nothing, Filename)

            Return CBool(ret)

        Catch ex As Exception
            Throw New Exception("Unable to delete a section in the data file" & vbCrLf & _
                                _FileFullPath, ex)

        End Try

    End Function


    ''' <summary>
    ''' Returns a list of all the section names from the ini file 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSectionNames() As List(Of String)

        Try
            'create a list to store the section info
            Dim sections As List(Of String) = New List(Of String)
            'reserve the maximum amount of characters possible 
            Dim SectionsBuff(32768) As Byte

            'make api call to load Sections
            GetPrivateProfileSectionNames(SectionsBuff, MAX_ENTRY, Filename)

            'split the buffer into the section names
            Dim st As String() = System.Text.Encoding.Default.GetString(SectionsBuff).Trim(Chr(0)).Split(Chr(0))

            'return the list of sections
            sections.AddRange(st)
            ' With no sections in the file, the trimmed string is empty and Split still yields one
            ' element, so the list holds a single empty string.
            Return sections
        Catch ex As Exception
            Throw New Exception("Unable to get section names from the data file" & vbCrLf & _
                                _FileFullPath, ex)

        End Try

    End Function

    Public Function GetSectionKeys(ByVal SectionName As String) As List(Of String)

        Dim myresult As List(Of String) = New List(Of String)

        ' New Char(MAX_ENTRY) gives MAX_ENTRY + 1 elements, so indexing up to result stays inside
        ' the array.
        Dim returnedstring() As Char = New Char(MAX_ENTRY) {}
        Dim sbprofilestring As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim returncollection As New System.Collections.Specialized.StringCollection
        Dim nullcharactercount As Integer = 0
        Dim result As Integer


        ' With a Nothing key the call fills the buffer with every key name in the section, each
        ' ending in a null, and a second null closes the list. It returns the count without that
        ' last null. For keys "a" and "bc" the buffer is "a\0bc\0\0" and result is 5.
        result = GetPrivateProfileString(SectionName, Nothing, "", returnedstring, MAX_ENTRY, Filename)

        ' The loop runs to result inclusive, so the null at that index is read and the last key is
        ' still added. A second null in a row ends the loop early.
        For index As Integer = 0 To result
            If returnedstring(index) <> vbNullChar Then
                nullcharactercount = 0
                sbprofilestring.Append(returnedstring(index))
            Else
                returncollection.Add(sbprofilestring.ToString)
                sbprofilestring.Length = 0
                nullcharactercount += 1
                If nullcharactercount > 1 Then
                    Exit For
                End If
            End If
        Next

        For Each Item As String In returncollection
            ' A missing or empty section gives result 0 and one empty string in the collection,
            ' which is dropped here.
            If Item <> String.Empty Then
                myresult.Add(Item)
            End If
        Next

        Return myresult

    End Function

    Public Function GetSectionKeys(ByVal section As SectionEnum) As List(Of String)

        Return GetSectionKeys(section.ToString)

    End Function



#End Region

End Class

Module modAddon
    ''  Supporting multiple add-on products in Act!
    ''
    ''  It is quite straightforward to code, simply put the version number into the variable called ''ProgramVersion'' 
    ''  here very top of the codes listings in the ''modAddon'' module.
    ''
    ''  You must do this in all your addons - by changing this version number and compiling it with your code you are 
    ''  creating a new version of the add on - there is no limit to the verion number, this is a variable your code uses 
    ''  only.
    ''
    ''  This allows you to change the internal ''content''  (values in data files) of an application whilst retaining the 
    ''  unique ''GUID''.
    ''
    ''  If you wish to create a seperate ''product'' in the List of Installed Add Ons install, create a seperate code 
    ''  project with a different version No. then deploy this.

    '''''''''''''''''''''''''''''''

    'MUST BE UNIQUE FOR EACH VERSION
    Friend ProgramVersion As String = "11.0.0.1"

    'MUST REMAIN THE SAME FOR ALL VERSIONS OF THE PRODUCT
    Friend ActFM As ActFramework
    Friend ini As IniFile
    Friend log As TraceLog
    Friend prog As FenmelixAddon
    Friend key As RegistryKey

End Module
