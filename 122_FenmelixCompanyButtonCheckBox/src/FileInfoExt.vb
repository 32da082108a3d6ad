' Wraps a FileInfo for one path and adds name helpers: the bare file name without folder or
' extension, the drive letter, and the path without its drive prefix. The remaining members pass
' straight through to FileInfo.
Imports System
Imports System.IO
Imports Microsoft.VisualBasic

#Region " Class FileInfoExt "

Public Class FileInfoExt

#Region " Private Fields "

    Private m_fFile As FileInfo

#End Region

#Region " Constructors "

    Public Sub New(ByVal File As String)
        m_fFile = New FileInfo(File)
    End Sub

#End Region

#Region " Public Method "


    Public ReadOnly Property CoreFileName() As String
        Get
            ' Example: "C:\Docs\report.txt" becomes "\report.txt" once the folder is removed,
            ' "\report" without the extension, and "report" after the separator is stripped.
            ' Replace acts on every match, not only the first.
            Dim sName As String = m_fFile.FullName.Replace(m_fFile.DirectoryName, "")
            If m_fFile.Extension <> "" Then sName = sName.Replace(m_fFile.Extension, "")
            Return sName.Replace(GetFolderSeparator(m_fFile.DirectoryName), "")
        End Get
    End Property

    Public Sub [Delete]()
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
            ' Returns the core name, not the full path.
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
            ' A colon anywhere in the path makes the first character the drive letter, for example
            ' "D:\x.txt" gives "D". Without a colon, nothing is returned and the result is
            ' Nothing.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(0, 1)
            Else
            End If
        End Get
    End Property


    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If m_fFile.FullName.IndexOf(":") > -1 Then
                ' Substring(2) drops the two-character drive prefix, for example "C:\Docs\a.txt"
                ' gives "\Docs\a.txt".
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property
#End Region

End Class

#End Region
