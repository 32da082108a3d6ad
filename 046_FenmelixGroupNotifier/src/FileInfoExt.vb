' Wraps a FileInfo for one path and adds name helpers: the bare file name without folder or
' extension, the drive letter, and the path without its drive prefix.
Imports System.IO

Public Class FileInfoExt
    Private m_fFile As FileInfo = Nothing
    Public Sub New(ByVal File As String)
        m_fFile = New FileInfo(File)
    End Sub
    ''' <summary>
    ''' Strips the directory, then every occurrence of the extension, then the separator from
    ''' GetFolderSeparator; e.g. C:\Docs\report.pdf with a separator of \ gives report.
    ''' </summary>
    Public ReadOnly Property CoreFileName() As String
        Get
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
            Return m_fFile.Exists()
        End Get
    End Property
    Public ReadOnly Property Name() As String
        Get
            Return m_fFile.Name
        End Get
    End Property
    Public ReadOnly Property ToString() As String
        Get
            Return Me.CoreFileName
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
            ' Any colon marks a drive path, and its first character is returned as the letter;
            ' with no colon the result is Nothing.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(0, 1)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If m_fFile.FullName.IndexOf(":") > -1 Then
                ' Drops the first two characters, e.g. C:\Docs\a.txt becomes \Docs\a.txt.
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property
End Class
