' Wraps a FileInfo to expose its basic path parts plus a few derived forms: the bare file name
' without folder or extension, the drive letter, and the path without the drive.
Imports System.IO
Public Class FileInfoExt

    Private m_fFile As FileInfo

    Public Sub New(ByVal File As String)
        m_fFile = New FileInfo(File)
    End Sub

    ReadOnly Property CoreFileName() As String
        Get
            ' For C:\Docs\report.txt, removing the directory leaves \report.txt, removing the
            ' extension leaves \report, and removing the separator gives report.
            Dim sName As String = m_fFile.FullName.Replace(m_fFile.DirectoryName, "")
            If m_fFile.Extension <> "" Then sName = sName.Replace(m_fFile.Extension, "")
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

    ''' <summary>
    ''' Returns the core name, so this form leaves out both folder and extension.
    ''' </summary>
    ReadOnly Property ToString() As String
        Get
            Return Me.CoreFileName
        End Get
    End Property

#Region "FileInfo"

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

#End Region

    ReadOnly Property GetDriveLetter() As String
        Get
            ' A colon marks a path with a drive, whose first character is the letter; paths
            ' without a colon get Nothing.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(0, 1)
            Else
                'NA (used by Imge etc.)
            End If
        End Get
    End Property

    ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If m_fFile.FullName.IndexOf(":") > -1 Then
                ' Substring(2) drops the letter and colon: C:\Docs\a.txt becomes \Docs\a.txt.
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property

End Class
