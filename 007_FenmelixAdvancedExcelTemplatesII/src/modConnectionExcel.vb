' Watches a per-user registry value for a returned string and turns each one into changes in the
' Act! database: updated field values, History records and file attachments. Listen starts a
' one-second WinForms timer. Each tick reads the "Return" value, stops the timer, deletes the
' value and passes the string to TreatDataReturnedFromExcel, then restarts the timer.
' TreatDataReturnedFromExcel parses the string into a ReturnedData and picks the value update, the
' History creators or CreateAttach from its return type and flags. The module-level registry key
' is shared by every call, and so is the attachment kind, which is reloaded from the template
' settings on each call.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.IO
Imports Microsoft.Win32
Imports Act.Framework.ComponentModel
Imports Act.Framework.Histories
Imports Act.Framework.SupplementalFiles
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities
Imports Act.Framework.Versioning
Imports Act.Shared.Collections
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.ACTExpo.Windows

Module modConnectionExcel
    ''' <summary>
    ''' Opened once by the module constructor and kept for the module's lifetime. CreateSubKey makes
    ''' the Temp subkey if it does not exist, so the first GetValue has a key to read even before
    ''' anything has been written.
    ''' </summary>
    Friend ExcelReturnKey As RegistryKey
    ''' <summary>
    ''' A WinForms timer raises Tick on the UI thread, so the handlers below can show message boxes
    ''' and touch the Act! framework directly.
    ''' </summary>
    Private WithEvents Timer As New Timer

    ''' <summary>
    ''' Module-wide rather than local. Every TreatDataReturnedFromExcel call overwrites it before
    ''' any branch reads it, so a value never carries over from one call to the next.
    ''' </summary>
    Private attachmentType As TemplateSettings.TypeOfAttachment

    ''' <summary>
    ''' A module's Sub New is its shared constructor. It runs before the first use of any module
    ''' member, so ExcelReturnKey is ready before Listen or a tick can touch it.
    ''' </summary>
    Sub New()
        ExcelReturnKey = Registry.CurrentUser.CreateSubKey(VBA_REGSETTINGS_PATH & "\Temp")
    End Sub

    Public Sub Listen()
        ' The registry is polled once a second (1000 ms). The delay before a written value is
        ' picked up is therefore at most about one second.
        Timer.Interval = 1000
        Timer.Enabled = True
    End Sub

    Public Sub StopListening()
        Timer.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns without doing anything until a non-empty value appears. It then consumes that value
    ''' exactly once, whether or not processing succeeds.
    ''' </summary>
    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
        Dim returned As String = Nothing

        Try
            returned = CStr(ExcelReturnKey.GetValue("Return"))
            ' VB's String = comparison treats Nothing as equal to String.Empty. A missing "Return"
            ' value therefore also exits here, and the timer keeps running.
            If returned = String.Empty Then Exit Sub
        Catch ex As Exception
        End Try

        ' The timer is stopped before processing starts. Message boxes shown further down pump
        ' messages, and a running timer could then fire again and handle the same or a newer value
        ' re-entrantly.
        StopListening()

        Try
            ' The value is removed before processing. If processing throws or shows errors, the
            ' same string will not be picked up again on the next tick.
            ExcelReturnKey.DeleteValue("Return")
        Catch ex As Exception
        End Try

        Try
            TreatDataReturnedFromExcel(returned, False)
        Finally
            ' Runs in Finally, so polling resumes even if TreatDataReturnedFromExcel throws. The
            ' exception itself still propagates out of the Tick handler.
            Listen()
        End Try
    End Sub

    ''' <summary>
    ''' withoutNotification reaches only CreateAttach, where it suppresses both the confirmation box
    ''' and the sound. The History-with-attachment path always notifies.
    ''' </summary>
    Friend Sub TreatDataReturnedFromExcel(ReturnedValue As String, withoutNotification As Boolean)
        Log.Write("Connection detected")
        If ReturnedValue IsNot Nothing Then
            Log.Write("Info: " & ReturnedValue)
        Else
            Exit Sub
        End If

        Dim t As TemplateSettings = Nothing
        ' The configured template path is read from the user settings. It supplies the attachment
        ' kind, and any failure while building the FileInfo or TemplateSettings is swallowed so
        ' that the default below applies.
        Dim _TemplatePath As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.ADDIN_TEMPLATE, ApplicationSettings.Location.User)
        Try
            Dim newTemplateInfo As New FileInfo(_TemplatePath)
            t = New TemplateSettings(newTemplateInfo)
        Catch ex As Exception
        End Try

        If t IsNot Nothing Then
            attachmentType = t.AttachmentType
        Else
            ' This fallback makes a missing or unreadable template behave like the "attach as file
            ' on the History tab" setting.
            attachmentType = TemplateSettings.TypeOfAttachment.HistoryTabAsFile
        End If

        ' The raw string is parsed once here. Its ReturnType drives the two independent blocks
        ' below, and HistoryAndValues enters both of them: field values are written before any
        ' History record is created.
        Dim returnedData As ReturnedData = ReturnedData.GetReturnedData(ReturnedValue)

        If returnedData.ReturnType = ReturnedData.TypeOfReturn.ValuesOnly OrElse returnedData.ReturnType = ReturnedData.TypeOfReturn.HistoryAndValues Then
            UpdateACTWithReturnedValuesFromExcel(returnedData)
        End If

        If returnedData.ReturnType = ReturnedData.TypeOfReturn.HistoryOnly OrElse returnedData.ReturnType = ReturnedData.TypeOfReturn.HistoryAndValues Then
            ' CreateHistory decides between a "letter sent" style History and a plain attachment
            ' record. Attach decides whether the file goes into that History itself or into a
            ' separate attachment record.
            If returnedData.CreateHistory Then
                If returnedData.Attach Then
                    ' With Attach set and a Documents-tab attachment kind, nothing is created at
                    ' all for this return.
                    If attachmentType = TemplateSettings.TypeOfAttachment.DocumentsTabAsShortcut OrElse attachmentType = TemplateSettings.TypeOfAttachment.DocumentAsFile Then
                        'Too complicated => leave
                    Else
                        If returnedData.AttachmentPath <> String.Empty Then
                            Log.Write("Attaching + History")
                            CreateHistoryWithAttachment(returnedData, attachmentType)
                        Else
                            'Should not happen
                            MessageBox.Show("Unable to retrieve the file path.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
                Else
                    ' Create History record first.
                    Log.Write("Creating History first...")
                    ' Without Attach, a History record and a separate attachment record are
                    ' created. There are two records only when AttachmentPath is non-empty.
                    CreateHistoryWithoutAttachment(returnedData)

                    ' Create Attachment
                    If returnedData.AttachmentPath <> String.Empty Then
                        Log.Write("Attaching to Library...")
                        ' CreateAttach also creates its own History row, with the file name as
                        ' Regarding.
                        CreateAttach(returnedData, attachmentType, withoutNotification)
                    End If
                End If
            Else
                Log.Write("Writing to History only")
                CreateHistoryWithoutAttachment(returnedData)
            End If
        Else
            ' This branch is reached for ValuesOnly and for any other return type that is neither
            ' history kind. Only the Attach flag can lead to further work here.
            If returnedData.Attach Then
                Log.Write("Attachment only")
                If returnedData.AttachmentPath <> String.Empty Then
                    Log.Write("Attaching...") : CreateAttach(returnedData, attachmentType, withoutNotification)
                Else
                    'Should not happen
                    MessageBox.Show("Unable to retrieve the file path.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a History with no attachment, linked to the single main record and typed by a
    ''' localized "letter sent" name. Any failure, including a malformed record ID, ends in an error
    ''' box rather than an exception.
    ''' </summary>
    Private Sub CreateHistoryWithoutAttachment(returnedData As ReturnedData)
        Dim thisHistory As History
        Dim letterSent As String = "Letter Sent"

        Try
            thisHistory = ACTAPPL.ActFramework.Histories.CreateHistory
            thisHistory.ActivityClearedId = Guid.Empty
            thisHistory.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
            thisHistory.IsPrivate = False
            thisHistory.StartTime = Date.Now
            thisHistory.EndTime = Date.Now

            ' New Guid throws FormatException if MainRecordID is empty or not in GUID format. That
            ' exception is caught below and reported.
            Dim recordsIdList As Guid() = {New Guid(returnedData.MainRecordID)}

            ' Only one of the four lists is set, chosen by the main record's table. A type outside
            ' these four leaves the History unlinked.
            Select Case returnedData.MainSourceRecordType
                Case ReturnedData.TypeOfMainSourceRecord.Contact
                    thisHistory.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, recordsIdList)
                Case ReturnedData.TypeOfMainSourceRecord.Company
                    thisHistory.CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, recordsIdList)
                Case ReturnedData.TypeOfMainSourceRecord.Group
                    thisHistory.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, recordsIdList)
                Case ReturnedData.TypeOfMainSourceRecord.Opportunity
                    thisHistory.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, recordsIdList)
            End Select

            ' GetHistoryType looks types up by name, so the name must match the Act!
            ' installation's language. German and French get their own names, and every other
            ' regional version uses the English default.
            Select Case ACTFunctions.GetACTRegionalVersion(ACTAPPL)
                Case Fenmelix.ACTExpo.ACTFunctions.ActRegionalVersion.German
                    letterSent = "Versandter Brief"
                Case Fenmelix.ACTExpo.ACTFunctions.ActRegionalVersion.French
                    letterSent = "Lettre envoyée"
            End Select

            thisHistory.HistoryType = ACTAPPL.ActFramework.Histories.GetHistoryType(letterSent)

            thisHistory.Regarding = returnedData.Regarding

            thisHistory.Update()
        Catch ex As Exception
            ' The attempted type name is shown in the error so a failed name lookup can be told
            ' apart from other errors.
            MessageBox.Show("Unable to create History record!" & vbCrLf & ex.Message & vbCrLf & "LetterSent: " & letterSent, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the attachment first and then a History that carries it. Only the History-tab kinds
    ''' produce an attachment here; any other kind leaves Attachment as Nothing. The file must
    ''' exist, otherwise nothing is created and an error box is shown.
    ''' </summary>
    Public Sub CreateHistoryWithAttachment(returnedData As ReturnedData, attachmentType As TemplateSettings.TypeOfAttachment)
        Dim thisHistory As History
        Dim thisAttachment As Attachment = Nothing
        Dim attachmentName As String

        Dim attachFile As New FileInfo(returnedData.AttachmentPath)
        Dim letterSent As String = "Letter Sent"

        If attachFile.Exists Then
            Try
                ' Strips the directory part and separators to leave the bare file name. For
                ' example, "C:\Out\Quote.xlsx" has DirectoryName "C:\Out", so it becomes
                ' "\Quote.xlsx" and then "Quote.xlsx".
                attachmentName = attachFile.FullName.Replace(attachFile.DirectoryName, "").Replace("//", "").Replace("\", "")

                Select Case attachmentType
                    Case TemplateSettings.TypeOfAttachment.HistoryTabAsFile
                        ' The final False argument is passed unchanged to the Act! supplemental
                        ' file manager for both the file and the shortcut variants.
                        thisAttachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(AttachmentMate.Histories, returnedData.AttachmentPath, attachmentName, False)
                    Case TemplateSettings.TypeOfAttachment.HistoryTabAsShortcut
                        thisAttachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateShortcutAttachment(AttachmentMate.Histories, returnedData.AttachmentPath, attachmentName, False)
                End Select

                thisHistory = ACTAPPL.ActFramework.Histories.CreateHistory
                thisHistory.ActivityClearedId = Guid.Empty
                thisHistory.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
                thisHistory.IsPrivate = False
                thisHistory.StartTime = Date.Now
                thisHistory.EndTime = Date.Now

                Dim recordsIdList As Guid() = {New Guid(returnedData.MainRecordID)}

                Select Case returnedData.MainSourceRecordType
                    Case ReturnedData.TypeOfMainSourceRecord.Contact
                        thisHistory.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, recordsIdList)
                    Case ReturnedData.TypeOfMainSourceRecord.Company
                        thisHistory.CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, recordsIdList)
                    Case ReturnedData.TypeOfMainSourceRecord.Group
                        thisHistory.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, recordsIdList)
                    Case ReturnedData.TypeOfMainSourceRecord.Opportunity
                        thisHistory.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, recordsIdList)
                End Select

                Select Case ACTFunctions.GetACTRegionalVersion(ACTAPPL)
                    Case Fenmelix.ACTExpo.ACTFunctions.ActRegionalVersion.German
                        letterSent = "Versandter Brief"
                    Case Fenmelix.ACTExpo.ACTFunctions.ActRegionalVersion.french
                        letterSent = "Lettre envoyée"
                End Select

                thisHistory.HistoryType = ACTAPPL.ActFramework.Histories.GetHistoryType(letterSent)

                thisHistory.Regarding = returnedData.Regarding
                thisHistory.Attachment = thisAttachment

                thisHistory.Update()

                ' When confirmations are off, an embedded sound plays instead, so some
                ' notification is always given on success.
                If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SHOW_ATTACH_CONFIRMATION) Then
                    If attachmentType = TemplateSettings.TypeOfAttachment.HistoryTabAsFile Then
                        MessageBox.Show("The file has been successfully attached to the History tab.", ThisAddon.Name)
                    ElseIf attachmentType = TemplateSettings.TypeOfAttachment.HistoryTabAsShortcut Then
                        MessageBox.Show("A shortcut to the file has been successfully attached to the History tab.", ThisAddon.Name)
                    End If
                Else
                    ' The resource name is built from the assembly's simple name. A FullName such
                    ' as "MyAddin, Version=…" splits at the first comma into "MyAddin", which
                    ' gives "MyAddin.radar.wav".
                    Dim myStream As Stream = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".radar.wav")
                    Sounds.PlaySound(myStream)
                End If
            Catch ex As Exception
                MessageBox.Show("Unable to create History record with attachment!" & vbCrLf & ex.Message & vbCrLf & "LetterSent: " & letterSent, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            MessageBox.Show("The file to attach does not exist or is not accessible!" & vbCr & attachFile.FullName, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Handles all four attachment kinds. Both file kinds and both shortcut kinds are stored under
    ''' AttachmentMate.Histories, and they differ only in the HistoryType assigned further down. The
    ''' History that holds the attachment uses the file name as Regarding.
    ''' </summary>
    Public Sub CreateAttach(returnedData As ReturnedData, attachmentType As TemplateSettings.TypeOfAttachment, withoutNotification As Boolean)
        Dim thisHistory As History = Nothing
        Dim thisAttachment As Attachment = Nothing
        Dim attachmentName As String

        Dim attachFile As New FileInfo(returnedData.AttachmentPath)

        If attachFile.Exists Then
            Try
                attachmentName = attachFile.FullName.Replace(attachFile.DirectoryName, "").Replace("//", "").Replace("\", "")

                Select Case attachmentType
                    ' DocumentAsFile shares the History-tab file branch, and
                    ' DocumentsTabAsShortcut shares the shortcut branch. Where the attachment
                    ' appears is decided only by the HistoryType set below.
                    Case TemplateSettings.TypeOfAttachment.HistoryTabAsFile, TemplateSettings.TypeOfAttachment.DocumentAsFile
                        thisAttachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(AttachmentMate.Histories, returnedData.AttachmentPath, attachmentName, False)
                    Case TemplateSettings.TypeOfAttachment.HistoryTabAsShortcut, TemplateSettings.TypeOfAttachment.DocumentsTabAsShortcut
                        thisAttachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateShortcutAttachment(AttachmentMate.Histories, returnedData.AttachmentPath, attachmentName, False)
                End Select

                thisHistory = ACTAPPL.ActFramework.Histories.CreateHistory
                thisHistory.ActivityClearedId = Guid.Empty
                thisHistory.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
                thisHistory.IsPrivate = False
                thisHistory.StartTime = Date.Now
                thisHistory.EndTime = Date.Now
                ' Regarding is the file name with its extension, not the Regarding text carried in
                ' returnedData.
                thisHistory.Regarding = attachFile.Name
                thisHistory.Attachment = thisAttachment

                ' An empty ID would make New Guid throw. Checking it first gives a specific
                ' message, and Exit Sub skips the notification block.
                If returnedData.MainRecordID <> String.Empty Then
                    Dim recordsIdList As Guid() = {New Guid(returnedData.MainRecordID)}

                    Select Case returnedData.MainSourceRecordType
                        Case ReturnedData.TypeOfMainSourceRecord.Contact
                            thisHistory.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, recordsIdList)
                        Case ReturnedData.TypeOfMainSourceRecord.Company
                            thisHistory.CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, recordsIdList)
                        Case ReturnedData.TypeOfMainSourceRecord.Group
                            thisHistory.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, recordsIdList)
                        Case ReturnedData.TypeOfMainSourceRecord.Opportunity
                            thisHistory.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, recordsIdList)
                    End Select

                    ' The History-tab kinds use the system Attachment history type. The
                    ' Documents-tab kinds use a HistoryType built from -1 cast to
                    ' SystemHistoryType.
                    Select Case attachmentType
                        Case TemplateSettings.TypeOfAttachment.HistoryTabAsFile, TemplateSettings.TypeOfAttachment.HistoryTabAsShortcut
                            thisHistory.HistoryType = New HistoryType(SystemHistoryType.Attachment)
                        Case TemplateSettings.TypeOfAttachment.DocumentsTabAsShortcut, TemplateSettings.TypeOfAttachment.DocumentAsFile
                            thisHistory.HistoryType = New HistoryType(CType(-1, SystemHistoryType))
                    End Select

                    thisHistory.Update()
                Else
                    'Should not happen as the check is already done earlier
                    MessageBox.Show("No record ID provided. Unable to create the attachment!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Catch ex As Exception
                MessageBox.Show("Unable to create the attachment!" & vbCrLf & "Error returned by Act!:" & ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' The early exit keeps the success confirmation or sound from running after a
                ' failure.
                Exit Sub
            End Try

            ' Errors from the notification step, such as a missing sound resource, are swallowed.
            ' The attachment already saved is not affected.
            Try
                If withoutNotification = False Then
                    If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SHOW_ATTACH_CONFIRMATION) Then
                        Select Case attachmentType
                            Case TemplateSettings.TypeOfAttachment.DocumentAsFile
                                MessageBox.Show("The file has been successfully attached to the Documents tab.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Case TemplateSettings.TypeOfAttachment.DocumentsTabAsShortcut
                                MessageBox.Show("A shortcut to the file has been successfully attached to the Documents tab.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Case TemplateSettings.TypeOfAttachment.HistoryTabAsFile
                                MessageBox.Show("The file has been successfully attached to the History tab.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Case TemplateSettings.TypeOfAttachment.HistoryTabAsShortcut
                                MessageBox.Show("A shortcut to the file has been successfully attached to the History tab.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Select
                    Else
                        Dim myStream As Stream = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".radar.wav")
                        Sounds.PlaySound(myStream)
                    End If
                End If
            Catch ex As Exception
            End Try
        Else
            MessageBox.Show("The file to attach does not exist or is not accessible!" & vbCr & attachFile.FullName, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Reads an INI-style data file in which a "Records" section gives the table and every other
    ''' section name is a record ID. Each found record gets its fields written and one Update call,
    ''' and a summary box follows. The data file is then deleted unless a setting keeps it.
    ''' </summary>
    Private Sub UpdateACTWithReturnedValuesFromExcel(returnedData As ReturnedData)
        Dim configFile As New ACTExpo.Files.OldIniFile(returnedData.DataFileName)
        Dim sections As ArrayList = configFile.GetSectionNames
        Dim recordType As String = configFile.GetKeyValue("Records", "Type")

        Dim actFunctionsRT As ACTExpo.ACTFunctions.TableType

        ' The match ignores case. An unrecognized Type leaves actFunctionsRT at the enum's default
        ' value, and record lookup and field descriptors then use that table.
        Select Case recordType.ToLower
            Case "contact"
                actFunctionsRT = ACTExpo.ACTFunctions.TableType.Contacts
            Case "company"
                actFunctionsRT = ACTExpo.ACTFunctions.TableType.Companies
            Case "group"
                actFunctionsRT = ACTExpo.ACTFunctions.TableType.Groups
            Case "opportunity"
                actFunctionsRT = ACTExpo.ACTFunctions.TableType.Opportunities
        End Select

        Dim fieldNames As List(Of String) = Nothing
        Dim updatedCount As Integer = 0

        For Each sectionName As String In sections
            If sectionName <> "Records" Then
                ' Field names come only from the first record section found, and every later
                ' section is read with the same key list. A key present only in a later section is
                ' never written, and a key missing there is passed as whatever GetKeyValue returns
                ' for it.
                If fieldNames Is Nothing Then
                    fieldNames = New List(Of String)
                    Dim section As ArrayList = configFile.GetSectionKeys(sectionName)

                    For Each fieldName As String In section
                        If fieldName <> String.Empty Then fieldNames.Add(fieldName)
                    Next
                End If

                ' The section name itself is the record ID. Records that cannot be found are
                ' skipped silently and are left out of the count.
                Dim record As Object = ACTFunctions.GetRecordByID(sectionName, actFunctionsRT)

                If record IsNot Nothing Then
                    For Each fieldName As String In fieldNames
                        Dim value As String = configFile.GetKeyValue(sectionName, fieldName)
                        UpdateField(actFunctionsRT, record, fieldName, value)
                    Next
                    ' A late-bound call on Object. All fields of one record are written in memory
                    ' first and saved together, even if some UpdateField calls reported errors.
                    record.Update()
                    updatedCount += 1
                End If
            End If
        Next

        Dim message As String = Nothing

        ' The count is the number of records actually updated; skipped IDs are not counted.
        ' For example, 3 updated records give "3 records were updated successfully."; 1 gives
        ' "1 record was updated successfully."
        If updatedCount = 0 Then
            message = "There was no data to be imported into Act!"
        Else
            message = $"{updatedCount} record{CStr(IIf(updatedCount > 1, "s were", " was"))} updated successfully."
        End If

        ' The summary box always appears, including the zero case. The refresh that follows makes
        ' open Act! views show the new values.
        MessageBox.Show(message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ACTAPPL.RefreshLoadedViews()

        ' The data file is deleted by default. A failed delete is ignored, so a locked file simply
        ' stays on disk.
        If Not ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DONOT_DELETE_RETURNFILE) Then
            Dim oldIniFile As New FileInfo(returnedData.DataFileName)
            Try
                oldIniFile.Delete()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A field name that matches no descriptor is skipped without any message. A write error shows
    ''' one box per field, and the caller then continues with the remaining fields.
    ''' </summary>
    Friend Sub UpdateField(table As Fenmelix.ACTExpo.ACTFunctions.TableType, record As Object, fieldName As String, value As Object)
        Dim FieldDescriptor As DBFieldDescriptor = Nothing

        ' The field name is passed through ConvertIsoToUnicode before the lookup, because it is
        ' read from the INI file as is.
        FieldDescriptor = ACTFunctions.GetFieldDescriptor(ACTAPPL, table, ACTExpo.Windows.Windows.ConvertIsoToUnicode(fieldName))

        If FieldDescriptor IsNot Nothing Then
            Try
                ' The raw text is formatted for the descriptor's field before SetValue, so
                ' conversion failures land in the catch below together with write failures.
                FieldDescriptor.SetValue(record, FieldManager.FormatValueForWritingToField1(FieldDescriptor, value))
            Catch ex As Exception
                MessageBox.Show("Unable to update the field: " & vbCr & FieldDescriptor.DisplayName & vbCrLf & vbCrLf & ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
End Module
