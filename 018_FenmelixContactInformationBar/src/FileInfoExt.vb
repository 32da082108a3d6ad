''' <summary>
''' Wraps a FileInfo for one path and adds derived forms of its name: the bare name without folder
''' or extension, the drive letter, and the path without its drive prefix.
''' </summary>
Public Class FileInfoExt

    Private m_fFile As IO.FileInfo

    Public Sub New(ByVal File As String)
        m_fFile = New IO.FileInfo(File)
    End Sub

    Public ReadOnly Property CoreFileName() As String
        Get
            ' Strips the directory, then the extension, then the separator: C:\Docs\report.pdf
            ' becomes \report.pdf, then \report, then report. Replace removes every occurrence,
            ' not only the first.
            Dim sName As String = m_fFile.FullName.Replace(m_fFile.DirectoryName, "")
            If m_fFile.Extension <> "" Then sName = sName.Replace(m_fFile.Extension, "")
            Return sName.Replace(Fenmelix.Contact_InformationBar.GetFolderSeparator(m_fFile.DirectoryName), "")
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
            ' Any colon in the full path counts as a drive, and the first character is returned; a
            ' path without a colon returns Nothing.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(0, 1)
            Else

            End If
        End Get
    End Property

    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If m_fFile.FullName.IndexOf(":") > -1 Then
                ' Substring(2) drops the letter and the colon, so C:\Docs\a.txt becomes
                ' \Docs\a.txt.
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property

End Class
