''' <summary>
''' Wraps a System.IO.FileInfo created from a path and exposes its name, extension, folder and
''' existence, plus pieces derived from the path. CoreFileName strips the directory, the extension
''' and the folder separator from the full name, and ToString returns that value. GetDriveLetter
''' returns the first character when the full name contains a colon, and Nothing otherwise. In the
''' same colon case, FullNameWithoutDriveLetter drops the first two characters.
''' </summary>
Public Class FileInfoExt
    Dim m_fFile As System.IO.FileInfo

    Public Sub New(ByVal File As String)
        m_fFile = New System.IO.FileInfo(File)
    End Sub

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
            Return m_fFile.Exists
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_fFile.Name
        End Get
    End Property
    ReadOnly Property ToString() As String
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
            Dim _ReturnValue As String
            If m_fFile.FullName.IndexOf(":") > -1 Then
                _ReturnValue = m_fFile.FullName.Substring(0, 1)
            Else
            End If
            Return _ReturnValue
        End Get
    End Property

    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property

End Class
