' Finds the Table Manager executable and prepares the history table in the database.
' GetPotentialLocation tries a per-user registry override, then the 32-bit Program Files folder,
' then the native one, and returns the first path whose file exists, or Nothing. IsDatabaseReady
' only checks that Plugin.OSTHistoryManager is set. InitializeHistoryTable gets an embedded SQL
' script from GetUpdateCommand and runs it on a session opened from Plugin.ACTAPPL.
Imports Fenmelix.ACTExpo.DirectAccess
Imports Act.Shared.Collections

Public Class TableManager
    Public Shared Function GetPotentialLocation() As String
        Dim res As String = Nothing

        Dim dirInfo As IO.DirectoryInfo = Nothing

        ' CreateSubKey opens the key or creates it, so a missing key cannot fail here. A missing
        ' AppLocation value gives Nothing, and in VB Nothing <> String.Empty is False, so the
        ' override is skipped.
        Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\Opportunity Stage Tracking Table Manager")

        'Check if the app location has been specifically set
        Dim appLocation As String
        Try
            appLocation = CStr(regKey.GetValue("AppLocation"))
        Finally
            regKey.Close()
        End Try
        If appLocation <> String.Empty Then
            Dim appLocationFI As New IO.FileInfo(appLocation)
            If appLocationFI.Exists Then
                res = appLocationFI.FullName
            End If
        End If

        If res Is Nothing Then
            Try
                ' Where ProgramFiles(x86) is undefined, GetEnvironmentVariable returns Nothing and
                ' the DirectoryInfo constructor throws. The empty Catch then lets the search fall
                ' through to ProgramFiles.
                dirInfo = New IO.DirectoryInfo(System.Environment.GetEnvironmentVariable("ProgramFiles(x86)"))

                If dirInfo.Exists Then
                    Dim fi As New IO.FileInfo(IO.Path.Combine(dirInfo.FullName, "Fenmelix\Opportunity Stage Tracking Table Manager for Act!\Fenmelix.OpportunityStageTrackingTableManager.exe"))
                    If fi.Exists Then
                        res = fi.FullName
                    End If
                End If
            Catch ex As Exception

            End Try
        End If


        If res Is Nothing Then
            Try
                dirInfo = New IO.DirectoryInfo(System.Environment.GetEnvironmentVariable("ProgramFiles"))

                If dirInfo.Exists Then
                    Dim fi As New IO.FileInfo(IO.Path.Combine(dirInfo.FullName, "Fenmelix\Opportunity Stage Tracking Table Manager for Act!\Fenmelix.OpportunityStageTrackingTableManager.exe"))
                    If fi.Exists Then
                        res = fi.FullName
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        Return res



    End Function


    Public Shared Function IsDatabaseReady(Optional ByRef errorMessage As String = Nothing) As Boolean
        If Plugin.OSTHistoryManager Is Nothing Then
            errorMessage = "Unable to get OST History Manager"
            Return False
        End If

        Return True
    End Function


    Public Shared Function InitializeHistoryTable() As Boolean

        Dim conn As New ACTConnection
        ' The script is read before the Try, so a read failure propagates to the caller instead of
        ' returning False.
        Dim query As String = GetUpdateCommand()

        Dim comm As New System.Data.SqlClient.SqlCommand
        comm.Connection = conn.StartSession(Plugin.ACTAPPL)

        comm.CommandText = query

        ' A failing script is reported only as False, and Finally closes the session on both
        ' paths.
        Try
            comm.ExecuteNonQuery()
            Return True
        Catch ex As Exception

        Finally
            comm.Connection.Close()
        End Try

        Return False
    End Function

    Private Shared Function GetUpdateCommand() As String

        Dim asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly

        ' The resource name is the assembly's simple name, which is the text before the first
        ' comma of FullName, plus ".UpdateStatement.txt". For example, "MyAsm, Culture=neutral"
        ' becomes "MyAsm.UpdateStatement.txt".
        Using stream As IO.Stream = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) + ".UpdateStatement.txt")

            Using tr As New IO.StreamReader(stream)
                Return tr.ReadToEnd

            End Using

        End Using


    End Function

End Class
