' Locates Autonumbers.ini under the configured form folder and turns its sections into Autonumber
' objects, one for each section name. Each public method calls GetFilePath again, so a changed
' form-folder setting takes effect at once and the file is created whenever it is missing.
Imports Act.Framework
Imports Fenmelix.ACTExpo.Files

Imports Act.Shared.Collections

Public Class AutonumberManager
    ''' <summary>
    ''' Creation errors, such as a missing folder, are swallowed, so the returned path may still
    ''' point to no file.
    ''' </summary>
    Private Shared Function GetFilePath() As String
        Dim Sfn As String = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DEFAULTFORM_FOLDER) & "\" & "Autonumbers.ini"

        'ensure the file exists:
        Dim f As IO.FileInfo = New IO.FileInfo(Sfn)
        If Not f.Exists Then
            Try
                ' Dispose closes the new empty file so that it is not left open.
                IO.File.CreateText(Sfn).Dispose()
            Catch ex As Exception
            End Try
        End If

        Return Sfn
    End Function

    Public Shared Function GetAutonumbers() As List(Of Autonumber)
        Dim s As List(Of Autonumber) = New List(Of Autonumber)

        Dim f As IO.FileInfo = New IO.FileInfo(GetFilePath)
        ' This is normally true after GetFilePath. It is false only if creation failed, and then
        ' the list is empty.
        If f.Exists Then
            Dim AutoNumberFile As New OldIniFile(f.FullName)
            Dim AutonumberNames As ArrayList = AutoNumberFile.GetSectionNames
            Dim i As Integer
            For i = 0 To AutonumberNames.Count - 1
                Dim MyAutoNumber As New Autonumber(CStr(AutonumberNames(i)), AutoNumberFile)
                s.Add(MyAutoNumber)
            Next
        End If

        Return s
    End Function

    Public Shared Function NameExists(ByVal Name As String) As Boolean
        Dim AutoNumberFile As New OldIniFile(GetFilePath)
        Dim AutonumberNames As ArrayList = AutoNumberFile.GetSectionNames
        Dim i As Integer
        For i = 0 To AutonumberNames.Count - 1
            Dim MyAutoNumber As New Autonumber(CStr(AutonumberNames(i)), AutoNumberFile)
            If MyAutoNumber.Name = Name Then
                Return True 'exists
            End If
        Next
        Return False
    End Function

    Public Shared Function HasPermissionsToFile() As Boolean
        ' FileInfo goes through GetFilePath, which first tries to create the file, so the final
        ' True is reached only when that creation failed. Otherwise both Read and Write access are
        ' required.
        If FileInfo.Exists Then
            Dim cs As New ACTExpo.CurrentUserSecurity
            If (cs.HasAccess(FileInfo, Security.AccessControl.FileSystemRights.Read)) Then
                If (cs.HasAccess(FileInfo, Security.AccessControl.FileSystemRights.Write)) Then
                    Return True
                End If
            End If
            Return False
        End If
        Return True
    End Function

    Public Shared Function FileInfo() As IO.FileInfo
        Return New IO.FileInfo(GetFilePath)
    End Function
End Class
