' Wraps a FileInfo built once from the given path and derives name parts and the drive letter from
' it. It also tests read and write access by opening the file and reporting whether any exception
' occurs. Exists comes from that FileInfo, which caches the file state.
Imports System.IO

Namespace Common
Friend Class FileInfoExt

  Private _fFile As FileInfo

  Public Sub New(ByVal File As String)
    _fFile = New FileInfo(File)
  End Sub

  Public ReadOnly Property NameWithoutExtension() As String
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


  Public ReadOnly Property NameWithExtension() As String
    Get
      Return _fFile.Name
    End Get
  End Property

  Public ReadOnly Property ToString() As String
    Get
      Return Fullname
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

  Public ReadOnly Property GetDriveLetter() As String
    Get
      ' Any colon makes the first character the result, so for a path with no colon, such as a UNC
      ' path, Nothing is returned.
      If _fFile.FullName.IndexOf(":") > -1 Then Return _fFile.FullName.Substring(0, 1)
      Return Nothing
    End Get
  End Property

  Public ReadOnly Property FullNameWithoutDriveLetter() As String
    Get
      ' Substring(2) drops the drive letter and colon but keeps the leading separator, e.g.
      ' C:\Data\a.txt gives \Data\a.txt.
      If _fFile.FullName.IndexOf(":") > -1 Then Return _fFile.FullName.Substring(2)
      Return _fFile.FullName
    End Get
  End Property

  Public ReadOnly Property CanBeWrittenTo() As Boolean
    Get
      Try
        ' The writer is opened in append mode, so the test keeps existing content but creates the
        ' file if it is missing; any failure gives False.
        Dim fe As New StreamWriter(_fFile.FullName, True)
        fe.Close()
      Catch ex As Exception
        Return False
      End Try
      Return True
    End Get
  End Property

  Public ReadOnly Property CanBeRead() As Boolean
    Get
      Try
        ' A missing file or a file that cannot be opened for reading makes the constructor throw,
        ' which gives False.
        Dim fe As New StreamReader(_fFile.FullName)
        fe.Close()
      Catch ex As Exception
        Return False
      End Try
      Return True
    End Get
  End Property

End Class

End Namespace
