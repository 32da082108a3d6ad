''' <summary>
''' Wraps a FileInfo for one path and adds helpers that split the name into parts. Most properties
''' pass straight through to the FileInfo. CoreFileName, GetDriveLetter and
''' FullNameWithoutDriveLetter work out parts of the path by string replacement and a check for a
''' colon. The property named ToString returns CoreFileName.
''' </summary>
Public Class FileInfoExt
    Private m_fFile As System.IO.FileInfo
    Sub New(ByVal File As String)
        m_fFile = New System.IO.FileInfo(File)
    End Sub

    'Get the CoreFileName (example "C:\Work\CustomerFile.act", => return "CustomerFile")
    Public ReadOnly Property CoreFileName() As String
        Get
            ' For "C:\Work\CustomerFile.act" this removes "C:\Work" and leaves
            ' "\CustomerFile.act".
            Dim sName As String = m_fFile.FullName.Replace(m_fFile.DirectoryName, "")
            ' Continuing the example, removing ".act" leaves "\CustomerFile"; names with no
            ' extension skip this step.
            If m_fFile.Extension <> "" Then sName = sName.Replace(m_fFile.Extension, "")
            ' Removing the separator returned by GetFolderSeparator leaves "CustomerFile".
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

    Public ReadOnly Property [ToString]() As String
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
            Dim sDriveLetter As String
            ' Any colon in the path counts, and the first character is taken as the drive letter;
            ' with no colon, sDriveLetter stays Nothing.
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
                ' Substring(2) drops the drive letter and colon, so "C:\Work\a.act" becomes
                ' "\Work\a.act".
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property

End Class
