''' <summary>
''' Wraps a FileInfo built from a path string and exposes its parts along with a few derived values.
''' CoreFileName strips the directory, the extension and the folder separator to leave the bare
''' name, and ToString returns that same name. GetDriveLetter and FullNameWithoutDriveLetter both
''' depend only on whether the full path contains a colon.
''' </summary>
Public Class FileInfoExt
    Private m_fFile As System.IO.FileInfo

    Public Sub New(ByVal File As String)
        m_fFile = New IO.FileInfo(File)
    End Sub


    Public ReadOnly Property CoreFileName() As String
        Get
            ' Example: "C:\Pics\photo.jpg" becomes "\photo.jpg", then "\photo", then "photo".
            ' Replace removes every occurrence; a name with no extension keeps its whole name.
            Dim sName As String = m_fFile.FullName.Replace(m_fFile.DirectoryName, "")
            If m_fFile.Extension <> "" Then sName = sName.Replace(m_fFile.Extension, "")
            Return sName.Replace(GetFolderSeparator(m_fFile.DirectoryName), _
            "")
        End Get
    End Property

    ''' <summary>
    ''' FileInfo caches its state, so Exists may still report True after Delete until the object is
    ''' refreshed.
    ''' </summary>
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
            Dim sDriveLetter As String

            ' A colon anywhere in the path counts, and the result is the first character; for
            ' example, "C:\Pics\a.jpg" gives "C".
            If m_fFile.FullName.IndexOf(":") > -1 Then
                sDriveLetter = m_fFile.FullName.Substring(0, 1)
            Else

            End If

            Return sDriveLetter
        End Get
    End Property

    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If m_fFile.FullName.IndexOf(":") > -1 Then
                ' Substring(2) drops the letter and colon, so "C:\Pics\a.jpg" becomes
                ' "\Pics\a.jpg".
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property

End Class
