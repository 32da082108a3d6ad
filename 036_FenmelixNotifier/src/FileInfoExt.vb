''' <summary>
''' Wraps a System.IO.FileInfo built from the path given to the constructor and exposes its name,
''' extension, folder and existence. Derived values come from text work on the full path:
''' CoreFileName removes the folder, extension and separator by string replacement, and the drive
''' properties test for a colon.
''' </summary>
Public Class FileInfoExt

    Dim m_fFile As System.IO.FileInfo

    Sub New(ByVal File As String)
        ' FileInfo only parses the path here, so the file need not exist yet.
        m_fFile = New System.IO.FileInfo(File)
    End Sub

    ReadOnly Property CoreFileName() As String
        Get
            ' For C:\Docs\a.txt this leaves \a.txt, and removing .txt on the next line leaves \a;
            ' Replace drops every occurrence, not just the trailing one.
            Dim sName As String = m_fFile.FullName.Replace(m_fFile.DirectoryName, "")
            If m_fFile.Extension <> "" Then sName = sName.Replace(m_fFile.Extension, "")
            ' Removes whatever GetFolderSeparator returns for the folder, leaving the bare name.
            Return sName.Replace(GetFolderSeparator(m_fFile.DirectoryName), "")
        End Get
    End Property

    Sub Delete()
        m_fFile.Delete()
    End Sub

    ReadOnly Property Exists() As Boolean
        Get
            Return m_fFile.Exists
        End Get
    End Property

    ReadOnly Property Name() As String
        Get
            Return m_fFile.Name
        End Get
    End Property

    ReadOnly Property ToString() As String
        Get
            Return CoreFileName
        End Get
    End Property

    ReadOnly Property Extension() As String
        Get
            Return m_fFile.Extension
        End Get
    End Property

    ReadOnly Property Fullname() As String
        Get
            Return m_fFile.FullName
        End Get
    End Property

    ReadOnly Property DirectoryName() As String
        Get
            Return m_fFile.DirectoryName
        End Get
    End Property

    ReadOnly Property GetDriveLetter() As String
        Get
            Dim strRetour As String
            ' Any colon counts as a drive path, and the first character is taken as the letter.
            ' Without a colon, Nothing is returned.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                strRetour = m_fFile.FullName.Substring(0, 1)
            Else
                'UNC links... Unsupported by now.
            End If

            Return strRetour
        End Get
    End Property

    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If m_fFile.FullName.IndexOf(":") > -1 Then
                ' Drops the two characters before the separator, so C:\Docs\a.txt becomes
                ' \Docs\a.txt.
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property

End Class
