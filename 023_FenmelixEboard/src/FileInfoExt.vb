' Wraps a FileInfo so callers can read path pieces, including a bare name that has no folder and
' no extension, and can delete the file.
Imports System.IO

Public Class FileInfoExt
    Private m_fFile As FileInfo
    Public Sub New(ByVal File As String)
        m_fFile = New FileInfo(File)
    End Sub

    Public ReadOnly Property CoreFileName() As String
        Get
            ' For "C:\data\report.txt", removing the directory "C:\data" leaves "\report.txt",
            ' removing ".txt" leaves "\report", and removing the separator leaves "report";
            ' Replace removes every occurrence, not only the first.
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

    ''' <summary>
    ''' When the full name contains no colon, this getter reaches its end with no Return and yields
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property GetDriveLetter() As String
        Get
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(0, 1)
            End If
        End Get
    End Property

    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            ' Dropping the first two characters removes the drive letter and colon, so
            ' "C:\data\a.txt" becomes "\data\a.txt"; this assumes the colon is the second
            ' character.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property
End Class
