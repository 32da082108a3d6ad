' Wraps a FileInfo built from a path string and exposes parts of that path (name with or without
' extension, directory, drive letter). It also probes whether the file can currently be opened for
' reading or appending. The members that read the path need a non-empty path at construction,
' since otherwise the wrapped FileInfo stays Nothing.
Imports System.IO

Namespace Common
Friend Class FileInfoExt
  Private _fFile As FileInfo

  Public Sub New(ByVal File As String)
    ' In Visual Basic a Nothing string also compares equal to String.Empty, so both leave _fFile
    ' unset.
    If File <> String.Empty Then
      _fFile = New FileInfo(File)
    End If
  End Sub

  Public ReadOnly Property NameWithoutExtension() As String
    Get
      ' Strips the directory, the extension and (back)slashes, e.g. "C:\Data\report.txt" gives
      ' "report".
      Dim sName As String = _fFile.FullName.Replace(_fFile.DirectoryName, "")
      If _fFile.Extension <> "" Then sName = sName.Replace(_fFile.Extension, "")
      Return sName.Replace("\", "").Replace("/", "")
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
      ' Any colon in the full path counts, and the first character is returned, e.g.
      ' "C:\Data\a.txt" gives "C".
      If _fFile.FullName.IndexOf(":") > -1 Then
        Return _fFile.FullName.Substring(0, 1)
      Else
        Return Nothing
      End If
    End Get
  End Property

  Public ReadOnly Property FullNameWithoutDriveLetter() As String
    Get
      ' Skips the letter and colon, e.g. "C:\Data\a.txt" gives "\Data\a.txt".
      If _fFile.FullName.IndexOf(":") > -1 Then
        Return _fFile.FullName.Substring(2)
      Else
        Return _fFile.FullName
      End If
    End Get
  End Property

  Public ReadOnly Property CanBeWrittenTo() As Boolean
    Get
      Try
        ' Opening in append mode leaves existing content intact but creates an empty file if none
        ' exists. Any exception, such as denied access or a lock, yields False.
        Dim objStreamWriter As New StreamWriter(_fFile.FullName, True)
        objStreamWriter.Close()
        Return True
      Catch ex As Exception
        Return False
      End Try
    End Get
  End Property

  Public ReadOnly Property CanBeRead() As Boolean
    Get
      Try
        ' The reader throws if the file is missing, locked or unreadable, and any such exception
        ' becomes False.
        Dim objStreamReader As New IO.StreamReader(_fFile.FullName)
        objStreamReader.Close()
        Return True
      Catch ex As Exception
        Return False
      End Try
    End Get
  End Property

  Public ReadOnly Property File() As FileInfo
    Get
      Return _fFile
    End Get
  End Property
End Class
End Namespace
