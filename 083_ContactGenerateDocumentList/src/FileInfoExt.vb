Imports System
Imports System.ComponentModel
Imports Act.Shared.ComponentModel
Imports System.Security.Cryptography
Imports Microsoft.Win32

Public Class FileInfoExt
    Private m_fFile As System.IO.FileInfo

    ''' <summary>
    ''' Common FileInfo class with addons.
    ''' </summary>
    ''' <param name="File">The path of the file</param>
    Public Sub New(ByVal File As String)
        m_fFile = New System.IO.FileInfo(File)

    End Sub
    ''' <summary>
    ''' Return just the file name without extension
    ''' </summary>
    Public ReadOnly Property CoreFileName() As String
        Get
            ' "C:\T\a.tpl" minus "C:\T" gives "\a.tpl", minus ".tpl" gives "\a", minus "\" gives
            ' "a". Replace removes every occurrence, not just the leading or trailing one.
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
    ''' Get the drive letter of the file without colon
    ''' </summary>
    Public ReadOnly Property GetDriveLetter() As String
        Get
            ' Any colon in the path makes the first character count as the drive letter. Without a
            ' colon, the result is Nothing.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(0, 1)
            Else
            End If
        End Get
    End Property

    ''' <summary>
    ''' Get the path of the file without drive letter.
    ''' </summary>
    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            ' Substring(2) drops "C:" but keeps the separator: "C:\T\a.tpl" becomes "\T\a.tpl".
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If

        End Get
    End Property
    ''' <summary>
    ''' Get the folder separator for the specified path
    ''' </summary>
    ''' <param name="Path">The path to check</param>
    Public Function GetFolderSeparator(ByVal Path As String) As Char
        ' Any forward slash selects "/". Otherwise the result is "\", including for an empty or
        ' Nothing path.
        If InStr(Path, "/") > 0 Then
            Return "/"
        Else
            Return "\"
        End If
    End Function
End Class
