' Wraps a FileInfo for one path and exposes its parts as strings, adding derived forms: the bare
' name with no folder or extension, the drive letter, and the path with the drive removed.
Imports System.IO

Public Class FileInfoExt

    Private m_fFile As FileInfo

    Sub New(ByVal File As String)
        m_fFile = New FileInfo(File)
    End Sub

    Public ReadOnly Property CoreFileName() As String
        Get
            ' Removes the directory text and then the extension by text replacement, and finally
            ' the separator from GetFolderSeparator; for C:\docs\report.pdf this gives report.
            ' Replace removes every occurrence, so extension text repeated inside the name is
            ' removed as well.
            Dim sName As String = m_fFile.FullName.Replace(m_fFile.DirectoryName, "")
            If m_fFile.Extension <> "" Then sName = sName.Replace(m_fFile.Extension, "")
            Return sName _
                .Replace(CStr(GetFolderSeparator(m_fFile.DirectoryName)), "")
        End Get
    End Property

    Sub Delete()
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
    ''' <summary>
    ''' Being a property rather than an override, it returns CoreFileName only when called through a
    ''' FileInfoExt reference.
    ''' </summary>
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
            ' Any colon counts as a drive marker, and the first character is then taken as the
            ' letter: D:\a.txt gives D.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(0, 1)
            Else
                Return vbNullString
            End If
        End Get
    End Property

    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If m_fFile.FullName.IndexOf(":") > -1 Then
                ' Drops the letter and the colon, so D:\a.txt becomes \a.txt.
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property

End Class
