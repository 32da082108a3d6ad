Imports System.IO
Public Class FileInfoExt
    Private m_fFile As FileInfo
    Public Sub New(ByVal File As String)
        m_fFile = New FileInfo(File)
    End Sub
    Public ReadOnly Property CoreFileName() As String
        Get
            ' Removes the folder, then the extension, then the folder separator, leaving the bare
            ' name; "C:\Docs\report.txt" first loses "C:\Docs" and then ".txt".
            Dim sName As String = m_fFile.FullName.Replace(m_fFile.DirectoryName, "")
            If m_fFile.Extension <> "" Then sName = sName.Replace(m_fFile.Extension, "")
            Return sName.Replace(GetFolderSeparator(m_fFile.DirectoryName), "")
        End Get
    End Property
    Public Sub Delete()
        m_fFile.Delete()
    End Sub
    Public ReadOnly Property Exists() As Boolean
        Get
            Return m_fFile.Exists
        End Get
    End Property
    Public ReadOnly Property Name() As String
        Get
            Return m_fFile.Name
        End Get
    End Property
    Public ReadOnly Property ToString() As String
        Get
            Return CoreFileName
        End Get
    End Property
    Public ReadOnly Property Extension() As String
        Get
            Return m_fFile.Extension
        End Get
    End Property
    Public ReadOnly Property Fullname() As String
        Get
            Return m_fFile.FullName
        End Get
    End Property
    Public ReadOnly Property DirectoryName() As String
        Get
            Return m_fFile.DirectoryName
        End Get
    End Property
    Public ReadOnly Property GetDriveLetter() As String
        Get
            ' Any colon in the full path counts as a drive prefix, and the first character is
            ' returned as the letter.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(0, 1)
            Else

            End If
        End Get
    End Property
    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            ' Expects the colon at index 1, so dropping two characters turns "C:\Docs\a.txt" into
            ' "\Docs\a.txt".
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property
    Public Function GetFolderSeparator(ByVal Path As String) As Char
        ' Any forward slash in the path makes "/" the separator.
        If InStr(Path, "/") > 0 Then
            Return ("/")
        Else
            Return ("\")
        End If
    End Function
End Class
