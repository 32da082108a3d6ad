Imports System.IO

Namespace ACTExpo
''' <summary>
''' Extends the FileInfo class with new properties and made more user friendly
''' </summary>
''' <remarks></remarks>
Public Class FileInfoExt
    ''' <summary>
    ''' Left Nothing when the path is empty or Nothing. Every member below then dereferences
    ''' Nothing.
    ''' </summary>
    Private _fFile As FileInfo

#Region "Constructor"

    ''' <summary>
    ''' Constructor. Needs the full path file 
    ''' </summary>
    ''' <param name="File">File path</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal File As String)
        If File <> String.Empty Then
            _fFile = New FileInfo(File)
        End If

    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property CoreFileName As String
        Get

            ' Example: "C:\Data\Sales.pad" loses "C:\Data", ".pad" and "\" (or the system's separator, "/"), giving "Sales".
            ' Replace removes every occurrence, not just the first.
            Dim sName As String = _fFile.FullName.Replace(_fFile.DirectoryName, "")
            If _fFile.Extension <> "" Then sName = sName.Replace(_fFile.Extension, "")
            Return sName.Replace("\", "").Replace(IO.Path.DirectorySeparatorChar, "")
        End Get
    End Property

    ''' <summary>
    ''' Class method used to delete the file
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Delete()
        _fFile.Delete()
    End Sub

    ''' <summary>
    ''' Checks if the file exists in disk
    ''' </summary>
    ''' <value>File existence</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Exists() As Boolean
        Get
            Return _fFile.Exists
        End Get
    End Property

    ''' <summary>
    ''' Filename with its extension
    ''' </summary>
    ''' <value>File with extension</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Name() As String
        Get
            Return _fFile.Name
        End Get
    End Property


    ''' <summary>
    ''' Gives the filename as a string (without extension)
    ''' </summary>
    ''' <value>Filename w/o extension</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ToString As String
        Get

            ' Same value as CoreFileName, i.e. the name without folder or extension.
            Return CoreFileName
        End Get
    End Property


    ''' <summary>
    ''' Gives the file's extension as a string
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Extension() As String
        Get
            Return _fFile.Extension
        End Get
    End Property


    ''' <summary>
    ''' Gives the file's path as a string
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Fullname() As String
        Get
            Return _fFile.FullName
        End Get
    End Property


    ''' <summary>
    ''' Provides the file's parent directory
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DirectoryName() As String
        Get
            Return _fFile.DirectoryName
        End Get
    End Property


    ''' <summary>
    ''' Gives the first letter of the full path file if exists, otherwise null
    ''' </summary>
    ''' <value>Drive letter</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetDriveLetter() As String
        Get
            If _fFile.FullName.IndexOf(":") > -1 Then
                ' Any colon in the path counts. "D:\x.pad" gives "D", and a path without a colon
                ' gives Nothing.
                Return _fFile.FullName.Substring(0, 1)
            Else
                Return Nothing
            End If
        End Get
    End Property


    ''' <summary>
    ''' Gives the full path without the drive letter. Gives the fullname otherwise
    ''' </summary>
    ''' <value>File path minus disk letter</value>
    ''' <returns>file path</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If _fFile.FullName.IndexOf(":") > -1 Then
                ' Drops the first two characters, so "D:\x.pad" becomes "\x.pad".
                Return _fFile.FullName.Substring(2)
            Else
                Return _fFile.FullName
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gives access to the encapsulated FileInfo object
    ''' </summary>
    ''' <value>FileInfo object</value>
    ''' <returns>FileInfo object</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property File() As FileInfo
        Get
            ' Returns the wrapped instance itself, so state changes made through it are seen here.
            Return _fFile
        End Get
    End Property

#End Region

End Class
End Namespace
