' Wraps a FileInfo built from a path string and passes through its name, extension, directory and
' existence members. It also derives a bare file name and drive-letter forms of the path by string
' operations on FullName.
Imports System.IO

Public Class FileInfoExt
    Private m_fFile As FileInfo

    Public Sub New(ByVal File As String)
        m_fFile = New FileInfo(File)
    End Sub

#Region " Method "

    Public ReadOnly Property CoreFileName() As String
        Get
            ' Replace removes every occurrence, not only the prefix. For C:\data\report.txt,
            ' removing the directory leaves "\report.txt", removing the extension leaves
            ' "\report", and removing the separator from GetFolderSeparator should leave "report".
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

    ''' <summary>
    ''' Returns CoreFileName, not the full path.
    ''' </summary>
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
            ' This checks only that a colon appears somewhere in the path, then takes the first
            ' character as the drive letter.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(0, 1)
            Else
            End If
        End Get
    End Property

    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            ' Substring(2) drops the drive letter and colon, so "C:\a\b.txt" becomes "\a\b.txt".
            ' Paths without a colon come back whole.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property

#End Region

End Class
