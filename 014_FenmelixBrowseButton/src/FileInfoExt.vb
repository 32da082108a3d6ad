Imports System.IO

Public Class FileInfoExt
    Private m_fFile As FileInfo
    Public Sub New(ByVal File As String)
        m_fFile = New FileInfo(File)
    End Sub
    Public ReadOnly Property CoreFileName() As String
        Get
            ' For C:\Docs\report.txt the first two Replace calls leave \report. The last one
            ' removes what GetFolderSeparator returns.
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
    ''' Gives the bare name without folder or extension, not the full path.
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
    Public ReadOnly Property GetDriveLetter() As String
        Get
            ' For C:\Docs\report.txt this returns C.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(0, 1)
            Else

            End If

        End Get
    End Property
    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If m_fFile.FullName.IndexOf(":") > -1 Then
                ' Drops the drive letter and colon: C:\Docs\report.txt becomes \Docs\report.txt.
                ' Paths without a colon come back whole.
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property
End Class
