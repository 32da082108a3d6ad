' Describes one saved list view file. Its base name holds three comma-separated parts (prefix,
' core database name, view name), and the file sits in Plugin.DataFolder with the ".lvw"
' extension. GetSavedFile scans that folder, parses each ".lvw" name, keeps only valid files for
' the open database, and returns the first whose whole base name matches. Clone renames a view by
' copying its file to a new name and then deleting the old one.
Imports Fenmelix.ACTExpo

Public Class SavedFile
    Private _Filename As String
    Private _Prefix As String
    Private _DBCoreName As String
    Private _Name As String

    Friend Enum Prefix
        Unknown = 0
        CT
        CY
        GP
        OP
    End Enum

    Friend Const SEPARATOR As String = ","

    Public Sub New(Filename As String)
        _Filename = Filename

        ' For example "CT,Main,My View" splits into three parts. A view name that contains a comma
        ' gives four parts and makes the constructor throw.
        Dim F() As String = _Filename.Split(SEPARATOR)

        ' An upper bound of 2 means exactly three parts are required.
        If F.GetUpperBound(0) = 2 Then
            _Prefix = F(0)
            _DBCoreName = F(1)
            _Name = F(2)
        Else
            Throw New Exception("Invalid name")
        End If
    End Sub

    Public ReadOnly Property FileName() As String
        Get
            Return _Filename
        End Get
    End Property

    Public ReadOnly Property isValid() As Boolean
        Get
            ' Only the prefix is checked, so ",Main,View" parses but is invalid.
            Return _Prefix <> String.Empty
        End Get
    End Property

    Public ReadOnly Property isForCurrentDatabase() As Boolean
        Get
            ' Compares the database part with the open database's core name, ignoring case.
            Return _DBCoreName.ToLower = ACTFunctions.GetCoreDatabaseName(ACTAPPL).ToLower
        End Get
    End Property

    Public ReadOnly Property TableType() As ACTFunctions.TableType
        Get
            Dim Result As ACTFunctions.TableType

            ' An unrecognised prefix falls through to Case Else, which leaves Result at the enum's
            ' zero default.
            Select Case _Prefix
                Case SavedFile.Prefix.CT.ToString
                    Result = ACTFunctions.TableType.Contact
                Case SavedFile.Prefix.CY.ToString
                    Result = ACTFunctions.TableType.Company
                Case SavedFile.Prefix.GP.ToString
                    Result = ACTFunctions.TableType.Group
                Case SavedFile.Prefix.OP.ToString
                    Result = ACTFunctions.TableType.Opportunity
                Case Else

            End Select

            Return Result
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property

    Public ReadOnly Property Fullname() As String
        Get
            Return Plugin.DataFolder & "\" & _Filename & ".lvw"
        End Get
    End Property

    Public Function Clone(ByVal newFileName As String) As SavedFile
        ' Keeps the prefix and database parts and replaces only the view name. A new name with a
        ' comma throws here before any file is touched.
        Dim NewSavedFile As New SavedFile(_Prefix & "," & _DBCoreName & "," & newFileName)
        Dim CurrentFile As New System.IO.FileInfo(Fullname)

        ' If the old file is missing, nothing is copied, but the new object is still returned.
        If CurrentFile.Exists Then
            Try
                ' The copy overwrites any file with the target name. A failed delete is ignored,
                ' leaving both files. A failed copy shows a message and still returns the new
                ' object.
                CurrentFile.CopyTo(NewSavedFile.Fullname, True)

                Try
                    CurrentFile.Delete()
                Catch ex As Exception
                End Try
            Catch ex As Exception
                MessageBox.Show("Unable to change the name of the saved view. Make sure you have full read/write access to the data folder.", ThisAddon.Name)
            End Try
        End If

        Return NewSavedFile
    End Function

    ''' <summary>
    ''' Name must be the full base name (prefix, database and view), compared without regard to
    ''' case. An empty name or a missing folder returns Nothing.
    ''' </summary>
    Friend Shared Function GetSavedFile(ByVal Name As String) As SavedFile
        Dim Result As SavedFile = Nothing
        If Name <> String.Empty Then
            Dim Dir As New IO.DirectoryInfo(Plugin.DataFolder)
            If Dir.Exists Then
                Dim FI() As IO.FileInfo = Dir.GetFiles

                For Each F As IO.FileInfo In FI
                    If F.Extension = ".lvw" Then
                        Dim SF As SavedFile = Nothing
                        ' Files whose names do not split into three parts throw in the constructor
                        ' and are skipped.
                        Try
                            SF = New SavedFile(IO.Path.GetFileNameWithoutExtension(F.Name))
                        Catch ex As Exception

                        End Try

                        If SF IsNot Nothing AndAlso SF.isValid AndAlso SF.isForCurrentDatabase Then
                            Debug.Print(SF.FileName)
                            If SF.FileName.ToLower = Name.ToLower Then
                                Result = SF
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
        End If
        Return Result
    End Function
End Class
