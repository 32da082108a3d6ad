' Polls a per-user registry value for the reply that Excel leaves after a merge, then applies it
' to the ACT! record the merge was made for. It can log a history, attach the produced file, or
' write returned field values back into the record. Listen stores the expected record ID and table
' and starts a one-second timer. Each tick reads "Return": a non-empty value stops the timer, is
' deleted so it is handled once, and goes to TreatIt, which reloads the record by Guid and
' dispatches to the history, attachment or UpdateACT methods. The attach preference is read into
' the shared AttachType before those methods run, and the timer is restarted after every reply.
Imports System.IO
Imports Act.Framework
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo
Imports Microsoft.Win32
Module modConnectionExcel
    ''' <summary>
    ''' A Windows Forms timer raises Tick through the UI message loop, so the handlers below run on
    ''' the UI thread and can show message boxes directly.
    ''' </summary>
    Private WithEvents Timer As New System.Windows.Forms.Timer()
    ''' <summary>
    ''' Opened or created under HKCU when the module is first used; the Excel side writes the
    ''' "Return" value here and Timer_Tick deletes it after reading.
    ''' </summary>
    Friend ExcelReturnKey As RegistryKey = Registry.CurrentUser.CreateSubKey(VBA_REGSETTINGS_PATH & "\Temp")
    ''' <summary>
    ''' Which record the next reply applies to; set by Listen and passed back to Listen after each
    ''' tick so polling keeps targeting the same record.
    ''' </summary>
    Private _expectedTableType As TableType
    Private _expectedID As String
    ''' <summary>
    ''' Refreshed by TreatIt from GetAttachType on every reply and read by the three create methods,
    ''' so those methods rely on TreatIt having set it first.
    ''' </summary>
    Private AttachType As modConnectionExcel.Attach
    ''' <summary>
    ''' Unknown is the default value and means no explicit preference; GetAttachType replaces it
    ''' with a value chosen by ATTACH_TO_LIBRARY.
    ''' </summary>
    Public Enum Attach
        Unknown
        DocumentsTabShortcutAttachment
        HistoryTabFileAttachment
        HistoryTabShortcutAttachment
        DocumentsTabFileAttachment
    End Enum

#Region "New method"

    ''' <summary>
    ''' Calling again overwrites the expected record, so only the most recent merge's reply is
    ''' applied to a record.
    ''' </summary>
    Public Sub Listen(ByVal expectedID As String, ByVal expectedTableType As TableType)
        _expectedID = expectedID
        _expectedTableType = expectedTableType

        Timer.Interval = 1000
        Timer.Enabled = True
    End Sub

    Public Sub StopListening()
        Timer.Enabled = False
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer.Tick
        ' GetValue returns Nothing when "Return" is absent, and in VB Nothing = String.Empty is
        ' True, so both a missing and an empty value end the tick here with the timer still
        ' running.
        Dim key As String = Nothing

        Try
            key = ExcelReturnKey.GetValue("Return")
            If key = String.Empty Then Exit Sub
        Catch ex As Exception

        End Try

        Try
            ' The timer is stopped before processing because a MessageBox shown later runs a
            ' message loop that would otherwise let another Tick start mid-processing.
            StopListening()
            Try
                ' Removing the value keeps the next tick from handling the same reply again; a
                ' failed delete is ignored.
                ExcelReturnKey.DeleteValue("Return")
            Catch ex As Exception

            End Try
            TreatIt(key)
        Catch ex As Exception
            ' Processing errors are only logged, not shown to the user.
            Log.Write("Timer error: " & ex.Message)
        Finally
            ' Runs even after an error, so polling always resumes for the same stored record once
            ' a reply has been handled.
            Listen(_expectedID, _expectedTableType)
        End Try
    End Sub

    ''' <summary>
    ''' What Excel's add-in returned for the record the merge was made for (the expected ID and
    ''' table): "attach^history^regarding^document" ("True" or "False" for the first two) records the
    ''' history and attaches the document as the attachment preference says; "ReturningValues" writes
    ''' the values of Return.fld into the record.
    ''' </summary>
    Private Sub TreatIt(ByVal info As String)
        Log.Write("Connection detected: " & info)
        Dim record As Object = GetRecordByID(New Guid(_expectedID), _expectedTableType)
        AttachType = GetAttachType()
        ' For "True^True^Quote sent^C:\Docs\Q1.xlsx": parts(0) asks for an attachment, parts(1)
        ' for a history, parts(2) is the regarding text and parts(3) the file. A reply with no "^"
        ' yields one part, so only "ReturningValues" can reach the second branch.
        Dim parts = info.Split("^"c)
        If parts.Length >= 4 Then
            ' With a History-tab preference the file rides on the history itself; otherwise the
            ' history and the attachment are written as two separate records.
            Dim toHistoryTab = AttachType = Attach.HistoryTabFileAttachment OrElse AttachType = Attach.HistoryTabShortcutAttachment
            If parts(1) = "True" Then
                If parts(0) <> "True" Then
                    CreateHistoryWithoutAttachment(_expectedTableType, record, parts(2))
                ElseIf toHistoryTab Then
                    CreateHistoryWithAttachment(_expectedTableType, record, parts(2), parts(3))
                Else
                    CreateHistoryWithoutAttachment(_expectedTableType, record, parts(2))
                    CreateAttach(_expectedTableType, record, parts(3))
                End If
            ElseIf parts(0) = "True" Then
                CreateAttach(_expectedTableType, record, parts(3))
            End If
        ElseIf info = "ReturningValues" Then
            UpdateACT(_expectedTableType, record)
        End If
    End Sub

#End Region

#Region "Create Histories"

    ''' <summary>
    ''' Builds a history linked to the record, typed by the localized "Letter Sent" name; languages
    ''' other than French and German keep the English name.
    ''' </summary>
    Private Sub CreateHistoryWithoutAttachment(ByVal Table As TableType, ByVal Record As Object, ByVal Regarding As String)
        Dim oRecord As Object = Nothing
        Dim HistoryType As String = "Letter Sent"

        Try
            Dim oHist As Act.Framework.Histories.History = ACTAPPL.ActFramework.Histories.CreateHistory()
            oHist.ActivityClearedId = Guid.Empty
            oHist.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
            oHist.IsPrivate = False
            oHist.StartTime = DateTime.Now
            oHist.EndTime = DateTime.Now

            ' The history links records through list properties, so the record is converted to a
            ' one-item list of its table. Conversion errors are swallowed, leaving Nothing
            ' assigned, and a missing contact or company is only logged before the history is
            ' still saved.
            Select Case Table
                Case TableType.Contacts
                    Try : oRecord = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(Record) : Catch ex As Exception : End Try
                    If IsNothing(oRecord) Then Log.Write("Unable to get current contact. CreateHistory stopped.")
                    oHist.ContactList = oRecord
                Case TableType.Companies
                    Try : oRecord = ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(Record) : Catch ex As Exception : End Try
                    If IsNothing(oRecord) Then Log.Write("Unable to get current company. CreateHistory stopped.")
                    oHist.CompanyList = oRecord
                Case TableType.Groups
                    Try : oRecord = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(Record) : Catch ex As Exception : End Try
                    oHist.GroupList = oRecord
                Case TableType.Opportunities
                    Try : oRecord = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(Record) : Catch ex As Exception : End Try
                    oHist.OpportunityList = oRecord
            End Select

            ' The history type is looked up by its display name, which differs with the ACT!
            ' language.
            Select Case GetACTRegionalVersion(ACTAPPL)
                Case ActRegionalVersion.French : HistoryType = "Lettre envoyée"
                Case ActRegionalVersion.German : HistoryType = "Versandter Brief"
            End Select

            oHist.HistoryType = ACTAPPL.ActFramework.Histories.GetHistoryType(HistoryType)
            oHist.Regarding = Regarding
            oHist.Update()
        Catch oError As Exception
            ' Any failure, including an unknown history type name, is reported with the name that
            ' was looked up.
            MessageBox.Show("Unable to create History record!" & vbCrLf & oError.Message & vbCrLf & "LetterSent: " & HistoryType, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Used only for History-tab preferences: one history carries the file as a full copy or as a
    ''' shortcut. A missing or inaccessible file is reported and nothing is created.
    ''' </summary>
    Private Sub CreateHistoryWithAttachment(ByVal Table As TableType, ByVal Record As Object, ByVal Regarding As String, ByVal FileToAttach As String)
        Dim oRecord As Object = Nothing
        Dim oAttachment As Act.Framework.SupplementalFiles.Attachment = Nothing
        Dim oFile As New FileInfo(FileToAttach)
        Dim attachmentName As String
        Dim HistoryType As String = "Letter Sent"

        If Not oFile.Exists Then MessageBox.Show("The file to attach does not exist or is not accessible!" & vbCr & oFile.FullName, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub

        Try
            ' "C:\Docs\Q1.xlsx" minus its directory "C:\Docs" leaves "\Q1.xlsx", and stripping
            ' backslashes gives "Q1.xlsx"; any remaining "//" or backslash is removed too.
            attachmentName = oFile.FullName.Replace(oFile.DirectoryName, "").Replace("//", "").Replace("\", "")

            ' For any other AttachType, oAttachment stays Nothing and the history is saved with no
            ' file.
            If AttachType = Attach.HistoryTabFileAttachment Then
                oAttachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.Other, FileToAttach, attachmentName, False)
            ElseIf AttachType = Attach.HistoryTabShortcutAttachment Then
                oAttachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateShortcutAttachment(Act.Framework.SupplementalFiles.AttachmentMate.Other, FileToAttach, attachmentName, False)
            End If

            Dim oHist As Act.Framework.Histories.History = ACTAPPL.ActFramework.Histories.CreateHistory()
            oHist.ActivityClearedId = Guid.Empty
            oHist.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
            oHist.IsPrivate = False
            oHist.StartTime = DateTime.Now
            oHist.EndTime = DateTime.Now

            Select Case Table
                Case TableType.Contacts
                    Try : oRecord = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(Record) : Catch ex As Exception : End Try
                    If IsNothing(oRecord) Then Log.Write("Unable to get current contact. CreateHistory stopped.")
                    oHist.ContactList = oRecord
                Case TableType.Companies
                    Try : oRecord = ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(Record) : Catch ex As Exception : End Try
                    If IsNothing(oRecord) Then Log.Write("Unable to get current company. CreateHistory stopped.")
                    oHist.CompanyList = oRecord
                Case TableType.Groups
                    Try : oRecord = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(Record) : Catch ex As Exception : End Try
                    oHist.GroupList = oRecord
                Case TableType.Opportunities
                    Try : oRecord = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(Record) : Catch ex As Exception : End Try
                    oHist.OpportunityList = oRecord
            End Select

            Select Case GetACTRegionalVersion(ACTAPPL)
                Case ActRegionalVersion.French : HistoryType = "Lettre envoyée"
                Case ActRegionalVersion.German : HistoryType = "Versandter Brief"
            End Select

            oHist.HistoryType = ACTAPPL.ActFramework.Histories.GetHistoryType(HistoryType)
            oHist.Regarding = Regarding
            oHist.Attachment = oAttachment
            oHist.Update()

            ' Shows a confirmation matching AttachType when the setting is on. Otherwise it plays
            ' the embedded radar.wav, whose resource name is the assembly FullName up to its first
            ' comma plus ".radar.wav".
            If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SHOW_ATTACH_CONFIRMATION) Then
                If AttachType = Attach.HistoryTabFileAttachment Then MessageBox.Show("The file has been successfully attached to the History tab.", ThisAddon.Name)
                If AttachType = Attach.HistoryTabShortcutAttachment Then MessageBox.Show("A shortcut to the file has been successfully attached to the History tab.", ThisAddon.Name)
            Else
				Sounds.PlaySound(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".radar.wav"))
            End If
        Catch oError As Exception
            MessageBox.Show("Unable to create History record with attachment!" & vbCrLf & oError.Message & vbCrLf & "LetterSent: " & HistoryType, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Attaches the file as a full copy or a shortcut according to AttachType and records it as a
    ''' history whose type depends on the target tab. Unlike the other methods, the regarding text
    ''' is the file name.
    ''' </summary>
    Private Sub CreateAttach(ByVal Table As TableType, ByVal Record As Object, ByVal FileToAttach As String)
        Dim oRecord As Object = Nothing
        Dim oAttachment As Act.Framework.SupplementalFiles.Attachment = Nothing
        Dim oFile As New FileInfo(FileToAttach)
        Dim attachmentName As String

        If Not oFile.Exists Then MessageBox.Show("The file to attach does not exist or is not accessible!" & vbCr & oFile.FullName, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub

        Try
            attachmentName = oFile.FullName.Replace(oFile.DirectoryName, "").Replace("//", "").Replace("\", "")
            ' GetAttachType never returns Unknown, so for enum values one of these branches
            ' matches; the History-tab values are grouped with the same file or shortcut kind.
            Select Case AttachType
                Case modConnectionExcel.Attach.DocumentsTabFileAttachment, modConnectionExcel.Attach.HistoryTabFileAttachment
                    oAttachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.Other, FileToAttach, attachmentName, False)
                Case modConnectionExcel.Attach.DocumentsTabShortcutAttachment, modConnectionExcel.Attach.HistoryTabShortcutAttachment
                    oAttachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateShortcutAttachment(Act.Framework.SupplementalFiles.AttachmentMate.Other, FileToAttach, attachmentName, False)
            End Select

            Dim oHist As Act.Framework.Histories.History = ACTAPPL.ActFramework.Histories.CreateHistory()
            oHist.ActivityClearedId = Guid.Empty
            oHist.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
            oHist.IsPrivate = False
            oHist.StartTime = DateTime.Now
            oHist.EndTime = DateTime.Now

            Select Case Table
                Case TableType.Contacts
                    Try : oRecord = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(Record) : Catch ex As Exception : End Try
                    If IsNothing(oRecord) Then Log.Write("Unable to get current contact. CreateHistory stopped.")
                    oHist.ContactList = oRecord
                Case TableType.Companies
                    Try : oRecord = ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(Record) : Catch ex As Exception : End Try
                    If IsNothing(oRecord) Then Log.Write("Unable to get current company. CreateHistory stopped.")
                    oHist.CompanyList = oRecord
                Case TableType.Groups
                    Try : oRecord = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(Record) : Catch ex As Exception : End Try
                    oHist.GroupList = oRecord
                Case TableType.Opportunities
                    Try : oRecord = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(Record) : Catch ex As Exception : End Try
                    oHist.OpportunityList = oRecord
            End Select

            ' The history type is built from a raw SystemHistoryType code: Documents-tab
            ' preferences use one code and History-tab preferences another.
            Select Case AttachType
                Case modConnectionExcel.Attach.DocumentsTabShortcutAttachment, modConnectionExcel.Attach.DocumentsTabFileAttachment
                    oHist.HistoryType = New Act.Framework.Histories.HistoryType(CType(-1, Act.Framework.Histories.SystemHistoryType))
                Case modConnectionExcel.Attach.HistoryTabFileAttachment, modConnectionExcel.Attach.HistoryTabShortcutAttachment
                    oHist.HistoryType = New Act.Framework.Histories.HistoryType(CType(101, Act.Framework.Histories.SystemHistoryType))
            End Select


            ' oFile.Name keeps the extension, e.g. "Q1.xlsx", rather than using the regarding text
            ' sent by Excel.
            oHist.Regarding = oFile.Name
            oHist.Attachment = oAttachment
            oHist.Update()

            If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SHOW_ATTACH_CONFIRMATION) Then
                Select Case AttachType
                    Case modConnectionExcel.Attach.DocumentsTabFileAttachment : MessageBox.Show("The file has been successfully attached to the Documents tab.", ThisAddon.Name)
                    Case modConnectionExcel.Attach.DocumentsTabShortcutAttachment : MessageBox.Show("A shortcut to the file has been successfully attached to the Documents tab.", ThisAddon.Name)
                    Case modConnectionExcel.Attach.HistoryTabFileAttachment : MessageBox.Show("The file has been successfully attached to the History tab.", ThisAddon.Name)
                    Case modConnectionExcel.Attach.HistoryTabShortcutAttachment : MessageBox.Show("A shortcut to the file has been successfully attached to the History tab.", ThisAddon.Name)
                End Select
            Else
				Sounds.PlaySound(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".radar.wav"))
            End If
        Catch oError As Exception
			' Unlike the history methods, the exception text is not shown here.
			MessageBox.Show("Unable to create the attachment!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Update Methods"

    ''' <summary>
    ''' Return.fld in the add-in data folder is read as an INI file. Each section name is an ACT!
    ''' field access key, and its "Value" entry is the text to write. Values are formatted per field
    ''' and set one by one, then the record is saved once.
    ''' </summary>
    Private Sub UpdateACT(ByVal Table As TableType, ByVal Record As Object)
        Dim oIniFile As New Files.OldIniFile(ThisAddon.DataFolder & "\Return.fld")
        Dim oSectionNames As ArrayList = oIniFile.GetSectionNames
        Dim oAccessKey As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing

        ' Treats a list holding only one empty name as a template with no Excel->ACT! fields and
        ' stops before touching the record.
        If oSectionNames(0) = "" And oSectionNames.Count = 1 Then
            MessageBox.Show("You selected the option to update ACT! but in the chosen template, there are no Excel->ACT! fields!", "Cannot update the current contact", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        For Each sAccessKey As String In oSectionNames
            Select Case Table
                ' The descriptor comes from the table the record belongs to, so the access keys
                ' must be field names of that table.
                Case TableType.Contacts : oAccessKey = ACTAPPL.ActFramework.Contacts.GetFieldDescriptor(sAccessKey)
                Case TableType.Companies : oAccessKey = ACTAPPL.ActFramework.Companies.GetFieldDescriptor(sAccessKey)
                Case TableType.Groups : oAccessKey = ACTAPPL.ActFramework.Groups.GetFieldDescriptor(sAccessKey)
                Case TableType.Opportunities : oAccessKey = ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor(sAccessKey)
            End Select

            Try
                ' A missing "Value" entry yields "". A field that fails to convert or set is
                ' reported, and the loop goes on with the remaining fields.
                oAccessKey.SetValue(Record, Fenmelix.ACTExpo.FieldManager.FormatValueForWritingToField1(oAccessKey, oIniFile.GetKeyValue(sAccessKey, "Value", "")))
            Catch ex As Exception
                MessageBox.Show("Unable to update the field: " & vbCr & sAccessKey & vbCrLf & vbCrLf & ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Next
        ' One Update after the loop commits every field that was set successfully, even when
        ' others failed.
        Record.Update()
    End Sub

#End Region

    ''' <summary>
    ''' Returns the stored ATTACH_TYPE preference, or, when that is Unknown, falls back to
    ''' ATTACH_TO_LIBRARY: False gives a full file on the History tab, True a shortcut on the
    ''' Documents tab.
    ''' </summary>
    Friend Function GetAttachType() As modConnectionExcel.Attach
        Dim oSetting As modConnectionExcel.Attach = modConnectionExcel.Attach.Unknown

        oSetting = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ATTACH_TYPE)

        If oSetting = modConnectionExcel.Attach.Unknown Then
            If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ATTACH_TO_LIBRARY) = False Then
                oSetting = modConnectionExcel.Attach.HistoryTabFileAttachment
            Else
                oSetting = modConnectionExcel.Attach.DocumentsTabShortcutAttachment
            End If
        End If
        Return oSetting
    End Function

End Module
