''' <summary>
''' Wraps a FileInfo and adds name and drive helpers around it. An empty path leaves the FileInfo as
''' Nothing, so File then returns Nothing and every other member throws. CoreFileName removes the
''' directory, the extension and the backslashes: "C:\Data\report.txt" becomes "\report.txt", then
''' "\report", then "report". The ToString property returns that core name. For a path containing a
''' colon, GetDriveLetter returns the first character ("C") and FullNameWithoutDriveLetter drops the
''' first two characters ("\Data\report.txt"); without a colon they return Nothing and the full
''' name.
''' </summary>
Public Class FileInfoExt
    Private _fFile As IO.FileInfo
    Public Sub New(ByVal File As String)
        If File <> String.Empty Then
            _fFile = New IO.FileInfo(File)
        End If
    End Sub

    Public ReadOnly Property CoreFileName() As String
        Get
            Dim sName As String = _fFile.FullName.Replace(_fFile.DirectoryName, "")
            If _fFile.Extension <> "" Then sName = sName.Replace(_fFile.Extension, "")
            Return sName.Replace("\", "")

        End Get
    End Property

    Public Sub Delete()
        _fFile.Delete()
    End Sub

    Public ReadOnly Property Exists() As Boolean
        Get
            Return _fFile.Exists
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return _fFile.Name
        End Get
    End Property

    Public ReadOnly Property ToString() As String
        Get
            Return CoreFileName
        End Get
    End Property

    Public ReadOnly Property Extension() As String
        Get
            Return _fFile.Extension
        End Get
    End Property

    Public ReadOnly Property Fullname() As String
        Get
            Return _fFile.FullName
        End Get
    End Property

    Public ReadOnly Property DirectoryName() As String
        Get
            Return _fFile.DirectoryName
        End Get
    End Property

    ''' <summary>Get the drive letter only (the C part of "C:\Program files...")</summary>    
    Public ReadOnly Property GetDriveLetter() As String
        Get
            If _fFile.FullName.IndexOf(":") > -1 Then
                Dim Returned As String = _fFile.FullName.Substring(0, 1)
                Return Returned
            Else
                Return Nothing
            End If
        End Get
    End Property

    'Need to get the full path minus the drive info to look for files on all drives for users
    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If _fFile.FullName.IndexOf(":") > -1 Then
                Dim Returned As String = _fFile.FullName.Substring(2)
                Return Returned
            Else
                Return _fFile.FullName
            End If
        End Get
    End Property

    Public ReadOnly Property File() As IO.FileInfo
        Get
            Return _fFile
        End Get
    End Property

End Class
