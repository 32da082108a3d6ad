' Reads and writes one INI file through the Windows profile functions, naming the file by the path
' stored in _FileFullPath. The add-on constructor builds that path under the all-users application
' data folder and creates the Fenmelix folder, the add-on folder and an empty file in turn. The
' path-only constructor touches nothing on disk. Writes report the API's nonzero result as True,
' and exceptions from the API calls are rewrapped with the file path, except in GetSectionKeys,
' which swallows them.
Imports System.Runtime.InteropServices
Imports Act.Framework
Imports System.Text

Namespace ACTExpo.Files
''' <summary>
''' Wraps one INI file through the profile functions (OldIniFile.Profile.vb); each call passes the
''' file path again, so nothing is held open between calls.
''' </summary>
Partial Public Class OldIniFile
    Private _FileFullPath As String
    ''' <summary>
    ''' Buffer size handed to the profile API for single values and for the section-name list;
    ''' MAX_ENTRY1 sizes the larger key-name buffer.
    ''' </summary>
    Private Const MAX_ENTRY As Integer = 32768
    Private Const MAX_ENTRY1 As Integer = 65535


    ''' <summary>
    ''' Path is AllUsersApplicationDataFolder\Fenmelix\&lt;Addon.Name&gt;\FileName; the outer folder
    ''' must exist before the inner one can be created.
    ''' </summary>
    Sub New(ByVal Addon As FenmelixAddon, ByVal FileName As String)
        _FileFullPath = Windows.Windows.AllUsersApplicationDataFolder + "\Fenmelix\" + Addon.Name + "\" + FileName
        Dim d As New System.IO.DirectoryInfo(Windows.Windows.AllUsersApplicationDataFolder + "\Fenmelix")
        If d.Exists = False Then
            Try
                d.Create()
            Catch ex As Exception
                If Windows.Windows.CurrentUserHasPermissionToReadWrite(Windows.Windows.AllUsersApplicationDataFolder + "\Fenmelix") = False Then
                    AccessMessages.ShowNoAccessToFolderMessage(Windows.Windows.AllUsersApplicationDataFolder + "\Fenmelix")
                End If
                ' A failed folder creation leaves the path set but no file created; the permission
                ' message appears only when the check finds the user cannot read and write there.
                Return
            End Try
        End If
        d = New System.IO.DirectoryInfo(Windows.Windows.AllUsersApplicationDataFolder + "\Fenmelix\" + Addon.Name)
        If d.Exists = False Then
            Try
                d.Create()
            Catch ex As Exception
                If Windows.Windows.CurrentUserHasPermissionToReadWrite(Windows.Windows.AllUsersApplicationDataFolder + "\Fenmelix\" + Addon.Name) = False Then
                    AccessMessages.ShowNoAccessToFolderMessage(Windows.Windows.AllUsersApplicationDataFolder + "\Fenmelix\" + Addon.Name)
                End If
                Return
            End Try
        End If

        Dim info1 As New System.IO.FileInfo(_FileFullPath)
        If info1.Exists = False Then
            ' Create returns an open stream, so closing it at once releases the new empty file for
            ' the profile calls.
            info1.Create().Close()
        End If

    End Sub

    Sub New(ByVal FullPath As String)
        _FileFullPath = FullPath
    End Sub

    Public Property Filename As String
        Get
            Return _FileFullPath
        End Get

        Set(ByVal value As String)
            _FileFullPath = value
        End Set
    End Property

    Public Function GetKeyValue(ByVal section As String, ByVal key As String, ByVal defVal As String) As String
        Try
            Dim s As New StringBuilder(MAX_ENTRY)
            Dim n As Integer
            ' Tries the key in lower case, then in upper case only when the result is empty; with
            ' a non-empty defVal a missing key already returns defVal, so the second lookup is
            ' skipped.
            n = GetPrivateProfileString(section, key.ToLower, defVal, s, MAX_ENTRY, Filename)
            If s.ToString = "" Then
                n = GetPrivateProfileString(section, key.ToUpper, defVal, s, MAX_ENTRY, Filename)
            End If
            Return s.ToString
        Catch ex As Exception
            Throw New Exception("Unable to retrieve data from the data file" + ControlChars.CrLf + _FileFullPath, ex)
        End Try
    End Function


    Public Function GetKeyValue(ByVal section As String, ByVal key As String) As String
        Return GetKeyValue(section, key, "")
    End Function

    Public Function SetKeyValue(ByVal section As String, ByVal key As String, ByVal value As String) As Boolean
        Try
            Return (WritePrivateProfileString(section, key, value, Filename) <> 0)
        Catch ex As Exception
            Throw New Exception("Unable to write to the data file" + ControlChars.CrLf + _FileFullPath, ex)
        End Try
    End Function

    Public Function DeleteKey(ByVal section As String, ByVal key As String) As Boolean
        Try
            Dim result As Boolean
            Dim s As String = Nothing
            ' A Nothing value tells WritePrivateProfileString to remove the key rather than write
            ' an empty one.
            result = WritePrivateProfileString(section, key, s, Filename) <> 0
            Return (result)
        Catch ex As Exception
            Throw New Exception("Unable to delete a key in the data file" + ControlChars.CrLf + _FileFullPath, ex)
        End Try
    End Function

    Public Function DeleteSection(ByVal section As String) As Boolean
        Try
            Dim s As String = Nothing
            Return (WritePrivateProfileSection(section, s, Filename) <> 0)
        Catch ex As Exception
            Throw New Exception("Unable to delete a section in the data file" + ControlChars.CrLf + _FileFullPath, ex)
        End Try
    End Function

    Public Function GetSectionNames() As ArrayList
        Try
            ' The upper bound makes this MAX_ENTRY + 1 bytes, one more than the size given to the
            ' API.
            Dim sr(MAX_ENTRY) As Byte
            Dim s As String()
            GetPrivateProfileSectionNames(sr, MAX_ENTRY, Filename)
            ' The names come back null-separated with trailing nulls; trimming them before
            ' splitting drops the tail, so "a\0b\0\0" gives "a" and "b", while a file with no
            ' sections gives a single empty string.
            s = Encoding.ASCII.GetString(sr).Trim(ControlChars.NullChar).Split(ControlChars.NullChar)
            Return New ArrayList(s)
        Catch ex As Exception
            Throw New Exception("Unable to get section names from the data file" + ControlChars.CrLf + _FileFullPath, ex)
        End Try
    End Function

    Public Function GetSectionKeys(ByVal SectionName As String) As ArrayList
        Dim sr(MAX_ENTRY1) As Char
        Dim sr1 As New StringBuilder
        Dim res As New System.Collections.Specialized.StringCollection
        Dim numberOfNulls As Integer = 0 '-  keep track of the number of consecutive nulls
        Dim ln As Integer
        Try
            ' A Nothing key name asks for every key name in the section; if the call throws, ln
            ' stays 0 and an empty list is returned.
            ln = GetPrivateProfileString(SectionName, Nothing, "", sr, MAX_ENTRY1, Filename)
        Catch ex As Exception
        End Try
        ' ln counts the names and their nulls but not the closing null, so "a\0b\0\0" (ln 4)
        ' yields "a" and "b"; a missing section (ln 0) yields none.
        For n As Integer = 0 To ln - 1
            If sr(n) <> vbNullChar Then
                numberOfNulls = 0
                sr1.Append(sr(n))
            Else
                res.Add((sr1).ToString)
                sr1.Length = 0
                numberOfNulls += 1
                ' A second consecutive null marks the end of the list and stops the loop even if
                ' ln runs past it.
                If numberOfNulls > 1 Then Exit For
            End If
        Next
        Return New ArrayList(res)
    End Function

End Class
End Namespace
