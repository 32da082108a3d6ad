' Wraps one System.IO.FileInfo built from the path given to the constructor and exposes its parts,
' along with derived forms: the bare file name with folder and extension removed, a drive letter,
' and the path without its drive prefix. Every member reads the single m_fFile field, and
' GetFolderSeparator supplies the separator that CoreFileName strips.
Option Explicit On
Option Strict On

Public Class FileInfoExt
    Dim m_fFile As System.IO.FileInfo

#Region "Instantiate"

    Public Sub New(ByVal File As String)
        MyBase.New()

        m_fFile = New System.IO.FileInfo(File)

    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property CoreFileName() As String
        Get
            ' With C:\Data\report.txt, removing the directory C:\Data leaves \report.txt; removing
            ' the extension .txt then leaves \report, and removing the separator last gives
            ' report.
            Dim sName As String = m_fFile.FullName.Replace(m_fFile.DirectoryName, "")
            If m_fFile.Extension <> "" Then sName = sName.Replace(m_fFile.Extension, "")
            Return sName.Replace(GetFolderSeparator(m_fFile.DirectoryName), "")

        End Get
    End Property

#End Region

#Region "Methods"

    Public Sub Delete()
        m_fFile.Delete()

    End Sub

#End Region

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
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(0, 1)
            Else
            End If

        End Get

    End Property

    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            ' Any colon in the path counts as a drive prefix, and Substring(2) drops the first two
            ' characters, so C:\Data\a.txt becomes \Data\a.txt.
            If m_fFile.FullName.IndexOf(":") > -1 Then
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If


        End Get

    End Property


    ''' <summary>
    ''' InStr is 1-based, so any forward slash in the path gives a result above zero and selects
    ''' "/"; a path with no forward slash gets a backslash.
    ''' </summary>
    Public Function GetFolderSeparator(ByVal Path As String) As Char
        If InStr(Path, "/") > 0 Then
            Return "/"c
        Else
            Return "\"c
        End If
    End Function


End Class
