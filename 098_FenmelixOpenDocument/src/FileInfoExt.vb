' Wraps a FileInfo for one path and adds helpers for the bare file name, the drive letter and the
' path without its drive.
Imports System
Imports System.IO

Public Class FileInfoExt

    Dim m_fFile As FileInfo

    Public Sub New(ByVal File As String)

        m_fFile = New FileInfo(File)

    End Sub

    ''' <summary>
    ''' Removes the directory part, then the extension, then the folder separator. For example,
    ''' C:\Docs\report.txt becomes \report.txt, then \report, then report. The separator used is
    ''' whatever GetFolderSeparator returns for the directory.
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

    End Sub ' Delete

    Public ReadOnly Property Exists() As Boolean

        Get

            Return m_fFile.Exists()

        End Get

    End Property ' Exists

    Public ReadOnly Property Name() As String

        Get

            Return m_fFile.Name

        End Get

    End Property ' Name

    ''' <summary>
    ''' Read-only property that hides Object.ToString and returns CoreFileName.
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

    ''' <summary>
    ''' Takes the first character whenever the full path contains a colon; for example, D:\x gives
    ''' D.
    ''' </summary>
    Public ReadOnly Property GetDriveLetter() As String
        Get
            Dim sFullName As String = m_fFile.FullName

            If sFullName.IndexOf(":") > -1 Then
                Return sFullName.Substring(0, 1)
            Else

            End If
        End Get
    End Property

    ''' <summary>
    ''' Drops the first two characters when a colon is present; for example, D:\x becomes \x.
    ''' </summary>
    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            Dim sFullName As String = m_fFile.FullName

            If sFullName.IndexOf(":") > -1 Then
                Return sFullName.Substring(2)
            Else
                Return sFullName
            End If
        End Get
    End Property

End Class
