''' <summary>
''' Wraps an IO.FileInfo fixed at construction and derives name parts from it, such as the bare file
''' name without directory or extension, or the path with its drive prefix removed. Most other
''' members pass straight through to the wrapped object.
''' </summary>
Public Class FileInfoExt

    Private m_fFile As IO.FileInfo

    Public Sub New(ByVal File As String)

        m_fFile = New IO.FileInfo(File)

    End Sub

#Region "Properties"
    Public ReadOnly Property CoreFileName() As String
        Get
            ' Replace removes every occurrence, so for C:\data\a.txt this yields "\a.txt", then
            ' "\a", then "a". Extension text repeated inside the name is removed too.
            Dim sName As String = m_fFile.FullName.Replace(m_fFile.DirectoryName, "")
            If m_fFile.Extension <> "" Then sName = sName.Replace(m_fFile.Extension, "")
            Return sName.Replace(GetFolderSeparator, "")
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
    ''' Declared as a property named ToString, so it returns CoreFileName instead of calling
    ''' Object.ToString.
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
    ''' A full name with no colon leaves the getter without a Return, so it yields Nothing.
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
            ' Assumes a one-letter drive before the colon, so "C:\x\y.txt" becomes "\x\y.txt".
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property

#End Region

    Private Function GetFolderSeparator() As String
        Return System.IO.Path.DirectorySeparatorChar.ToString
    End Function

End Class
