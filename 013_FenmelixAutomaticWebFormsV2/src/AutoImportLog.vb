' Appends timestamped lines to a log file in the add-on's data folder and can summarise an
' import's record counts. The constructor makes sure the folders exist, then opens one writer that
' every later `Write` call shares. A new log file starts with a header of database, user and
' registry install details. An existing file is opened for appending instead. `Write` flushes
' after each line and hides its own errors, and `GenerateLog` turns the import summary into one
' line per non-zero count.
Imports Fenmelix.ACTExpo
Public Class AutoImportLog
    Private _sw As IO.StreamWriter
    Private _fileName As String
    Private _actAppl As Act.UI.ActApplication
    Private _addon As ACTExpo.FenmelixAddon
    Private _importSummary As ImportSummary

    Private _form As AutoForms.AutoFormV2

    Public Sub New(addon As ACTExpo.FenmelixAddon, fileName As String, form As AutoForms.AutoFormV2, importSummary As ImportSummary)
        _addon = addon
        ' The path is the data folder and the name joined by a backslash, so a data folder "C:\D"
        ' and the name "log.txt" give "C:\D\log.txt".
        _fileName = _addon.DataFolder & "\" & fileName
        _importSummary = importSummary

        _form = form

        Dim allUsersFolderInfo As New IO.DirectoryInfo($"{ACTExpo.Windows.Windows.AllUsersApplicationDataFolder}\Fenmelix")
        If Not allUsersFolderInfo.Exists Then allUsersFolderInfo.Create()
        Dim addonDataFolderInfo As New IO.DirectoryInfo(_addon.DataFolder)
        If Not addonDataFolderInfo.Exists Then addonDataFolderInfo.Create()

        ' This must come after the folders are created, because `File.CreateText` throws when the
        ' directory is missing.
        InitializeLogFile(_addon.Name, _addon.AssemblyInfo.Version.ToString)
    End Sub

    Private Sub InitializeLogFile(appName As String, version As String)
        Try
            Dim logFileInfo As New IO.FileInfo(_fileName)
            ' Only a brand-new file gets the header block; an existing file is opened with append
            ' set to True, so earlier entries are kept.
            If Not logFileInfo.Exists Then
                _sw = IO.File.CreateText(_fileName)

                'Retrieve information for the new log file
                If _actAppl IsNot Nothing Then
                    Write("Database: " & _actAppl.PADFileToOpen, True)
                    If _actAppl.ActFramework.IsLoggedOn Then
                        Write("Current User: " & _actAppl.ActFramework.CurrentUser.UserLogOn, True)
                    End If
                End If

                Write("ACT Version: " & GetInfoFromACTReg("Act7Updater", "LastAppliedUpdateVersion"), True)
                Write("ACT Path: " & GetInfoFromACTReg("Install", "InstallPath"), True)
                Write("Product: " & GetInfoFromACTReg("Install", "ProductID"), True)
                Write("Product type: " & GetInfoFromACTReg("Install", "Type"), True)
                Write("Language: " & GetInfoFromACTReg("Install", "Language"), True)
                Write(appName & " " & version, True)
                ' The separator line is written straight to the stream, so it has no timestamp
                ' prefix.
                _sw.WriteLine("-------------------------------------")
                _sw.Flush()
            Else
                _sw = New IO.StreamWriter(_fileName, True)
            End If
        Catch ex As Exception
            ' If opening fails, `_sw` stays Nothing, so each later `Write` throws inside its own
            ' Try and is silently dropped. The access message is shown only when the permission
            ' check on the log's folder fails.
            Dim log As New IO.FileInfo(_fileName)
            If Not ACTExpo.Windows.Windows.CurrentUserHasPermissionToReadWrite(log.Directory.ToString) Then
                Files.AccessMessages.ShowNoAccessToFolderMessage(log.Directory.FullName)
            End If
        End Try
    End Sub

    Private Function GetInfoFromACTReg(keyName As String, valueName As String) As String
        Dim sb As New Text.StringBuilder

        Try
            ' The machine key is opened read-only and skipped if missing. CreateSubKey opens the
            ' user key, or creates it if missing. A missing value appends
            ' nothing. If the machine value is "X" and there is no user value, the result is "X".
            ' If both exist, they are joined with no separator.
            Using regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ACT\" & keyName)
                If regKey IsNot Nothing Then sb.Append(regKey.GetValue(valueName))
            End Using

            Using regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\ACT\" & keyName)
                sb.Append(regKey.GetValue(valueName))
            End Using
        Catch ex As Exception
            'Do nothing
        End Try

        ' Any registry exception leaves whatever was appended before it, so the result may be
        ' partial, or empty when neither key holds the value.
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Each line is "(timestamp) : text", or "(timestamp|form name) : text" unless `skipFormName`
    ''' is set. `Now` is formatted with the current culture. The header lines skip the form name.
    ''' </summary>
    Public Sub Write(text As String, Optional skipFormName As Boolean = False)
        Try
            If skipFormName Then
                _sw.WriteLine($"({Now}) : {text}")
            Else
                _sw.WriteLine($"({Now}|{_form.Name}) : {text}")
            End If


            ' Flushing after every line keeps the file complete even if the process ends before
            ' the writer is closed.
            _sw.Flush()
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub GenerateLog()
        ' With no summary nothing is logged; each count below produces its own line only when it
        ' applies.
        If _importSummary Is Nothing Then Exit Sub

        If _importSummary.ContactRecordCreatedCount > 0 Then
            Write($"{_importSummary.ContactRecordCreatedCount} contact records created.")
        End If

        If _importSummary.CompanyRecordCreatedCount > 0 Then
            Write($"{_importSummary.CompanyRecordCreatedCount} company records created.")
        End If

        If _importSummary.GroupRecordCreatedCount > 0 Then
            Write($"{_importSummary.GroupRecordCreatedCount} group records created.")
        End If

        If _importSummary.OpportunityRecordCreatedCount > 0 Then
            Write($"{_importSummary.OpportunityRecordCreatedCount} opportunity records created.")
        End If

        If _importSummary.NoteRecordCreatedCount > 0 Then
            Write($"{_importSummary.NoteRecordCreatedCount} note records created.")
        End If

        If _importSummary.HistoryRecordCreatedCount > 0 Then
            Write($"{_importSummary.HistoryRecordCreatedCount} history records created.")
        End If

        If _importSummary.ActivityRecordCreatedCount > 0 Then
            Write($"{_importSummary.ActivityRecordCreatedCount} activity records created.")
        End If

        If _importSummary.CustomEntityRecordCreatedCount > 0 Then
            Write($"{_importSummary.CustomEntityRecordCreatedCount} custom records created.")
        End If

        ' Unlike the creation counts, which need to be greater than zero, the update count is
        ' written whenever it is non-zero.
        If _importSummary.RecordUpdatedCount <> 0 Then
            Write($"{_importSummary.RecordUpdatedCount} records updated.")
        End If
    End Sub
End Class
