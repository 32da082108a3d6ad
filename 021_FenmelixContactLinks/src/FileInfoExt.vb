''' <summary>
''' Wraps one System.IO.FileInfo, built from the path given to the constructor, and exposes its
''' name, extension, directory and drive parts. CoreFileName derives the bare file name from these
''' parts, using GetFolderSeparator to pick the slash style of the directory.
''' </summary>
Public Class FileInfoExt
    Private m_fFile As IO.FileInfo
    Public Sub New(ByVal File As String)
        MyBase.New()

        m_fFile = New IO.FileInfo(File)
    End Sub
    Public ReadOnly Property CoreFileName() As String
        Get
            ' The directory, then the extension, then the separator are removed in turn; for
            ' example "C:\data\notes.txt" becomes "\notes.txt", then "\notes", then "notes".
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
            Return (CoreFileName)
        End Get
    End Property
    Public ReadOnly Property Extension() As String
        Get
            Return (m_fFile.Extension)
        End Get
    End Property
    Public ReadOnly Property Fullname() As String
        Get
            Return (m_fFile.FullName)
        End Get
    End Property
    Public ReadOnly Property DirectoryName() As String
        Get
            Return (m_fFile.DirectoryName)
        End Get
    End Property
    Public ReadOnly Property GetDriveLetter() As String
        Get
            ' A colon anywhere in the full path counts as a drive; otherwise the getter ends
            ' without a Return and yields Nothing.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return (m_fFile.FullName.Substring(0, 1))
            Else
            End If
        End Get
    End Property
    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If m_fFile.FullName.IndexOf(":") > -1 Then
                ' Substring(2) drops the letter and colon, so "C:\data\a.txt" gives "\data\a.txt".
                Return (m_fFile.FullName.Substring(2))
            Else
                'No drive letter - return the full name
                Return (m_fFile.FullName)
            End If
        End Get
    End Property
    Public Function GetFolderSeparator(ByVal Path As String) As Char
        ' Any forward slash in the path selects "/", otherwise a backslash is assumed.
        If InStr(Path, "/") > 0 Then
            Return ("/")
        Else
            Return ("\")
        End If
    End Function
End Class
