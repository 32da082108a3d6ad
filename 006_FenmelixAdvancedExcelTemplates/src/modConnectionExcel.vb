' Polls a registry value once a second and passes any non-empty result to TreatIt. It also builds
' ACT! history records linked to a contact, company, group or opportunity, and writes Excel-side
' values back into a record's fields. Each tick reads the "Return" value under the add-on's Temp
' key. If the value is set, the tick stops the timer, deletes the value, calls TreatIt, advances
' the progress bar if one exists, and then restarts polling. The attachment routines read the
' module-level AttachType, so it must hold the intended mode before they run; GetAttachType
' resolves that mode from settings.
#Region "Imports"

Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities
Imports Act.Framework.Histories
Imports Act.Framework.SupplementalFiles
Imports System.IO
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Act.Platform.OutlookUtils
Imports Fenmelix.ACTExpo.Files

#End Region

Partial Module modConnectionExcel
#Region "Declarations"
    ''' <summary>
    ''' With System.Windows.Forms imported, this is the Forms timer, so Tick runs on the UI thread's
    ''' message loop and does not fire until Listen enables it.
    ''' </summary>
    Friend WithEvents ExcelConnectionTimer As New Timer
    ''' <summary>
    ''' CreateSubKey opens the key, or creates it if absent, under HKEY_CURRENT_USER when the module
    ''' is first used. The handle stays open for the life of the module and serves both reading and
    ''' deleting "Return".
    ''' </summary>
    Friend ExcelReturnKey As RegistryKey = Registry.CurrentUser.CreateSubKey(VBA_REGSETTINGS_PATH & "\Temp")
    ''' <summary>
    ''' Unknown is member 0, the enum's default value. GetAttachType treats it as "no mode
    ''' configured" and substitutes a fallback.
    ''' </summary>
    Public Enum Attach
        Unknown
        DocumentsTabShortcutAttachment
        HistoryTabFileAttachment
        HistoryTabShortcutAttachment
        DocumentsTabFileAttachment
    End Enum
    Private bToHistoryTab As Boolean
    ''' <summary>
    ''' Selects file versus shortcut and History tab versus Documents tab in
    ''' CreateHistoryWithAttachment and CreateAttach; it is not passed as a parameter.
    ''' </summary>
    Private AttachType As Attach
#End Region

#Region "Helper"
    Public Sub Listen()
        ' Polls every 1000 ms; setting Enabled to True again after StopListening resumes the
        ' polling.
        ExcelConnectionTimer.Interval = 1000
        ExcelConnectionTimer.Enabled = True
    End Sub
    Public Sub StopListening()
        ExcelConnectionTimer.Enabled = False
    End Sub


    ''' <summary>
    ''' Only one result is handled per tick, and while it is processed the timer is off, so ticks
    ''' cannot overlap.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcelConnectionTimer.Tick
        Dim sReturned As String = Nothing
        Try
            ' A missing value makes GetValue return Nothing and CStr keep it Nothing. In VB string
            ' comparison Nothing equals String.Empty, so an absent value exits just like an empty
            ' one, and the timer keeps running.
            sReturned = CStr(ExcelReturnKey.GetValue("Return"))
            If sReturned = String.Empty Then Exit Sub

        Catch ex As Exception
        End Try
        Try
            ' Stopping first keeps the next tick from firing while TreatIt is still busy, for
            ' example while a message box pumps messages.
            StopListening()
            Try
                ' The value is removed before TreatIt runs so the same result is not handled a
                ' second time. A failed delete is ignored and processing still goes on.
                ExcelReturnKey.DeleteValue("Return")
            Catch ex As Exception
            End Try
            TreatIt(sReturned)

        Catch ex As Exception
            Log.Write("Timer error: " & ex.Message)
        Finally
            If Not thProgressBar Is Nothing Then
                thProgressBar.MoveToNextRecord()
            End If
            Listen()
        End Try
    End Sub
#End Region

#Region "History"
    ''' <summary>
    ''' Records a "letter sent" style history with no file. Record must be the framework object
    ''' matching Table; a failed cast or lookup is swallowed and leaves the list Nothing.
    ''' </summary>
    Private Sub CreateHistoryWithoutAttachment(ByVal Table As TableType, ByVal Record As Object,
                                               ByVal Regarding As String)
        Dim p As Object = Nothing
        Try
            Dim hist As History = ACTAPPL.ActFramework.Histories.CreateHistory

            ' An empty ActivityClearedId leaves the history unlinked to any cleared activity. The
            ' start and end times are both now, so the history has zero duration.
            hist.ActivityClearedId = Guid.Empty
            hist.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
            hist.IsPrivate = False
            hist.StartTime = Date.Now
            hist.EndTime = Date.Now

            Select Case Table
                Case TableType.Contact
                    Try
                        p = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(CType(Record, Contact))
                    Catch skip As Exception
                    End Try
                    ' Logs the failed lookup but does not leave the method; the list is then
                    ' assigned Nothing and the history is still saved.
                    If p Is Nothing Then
                        Log.Write("Unable to get current contact. CreateHistory stopped.")
                    End If
                    hist.ContactList = CType(p, ContactList)

                Case TableType.Company
                    Try
                        p = ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(CType(Record, Company))
                    Catch skip As Exception
                    End Try
                    If p Is Nothing Then
                        Log.Write("Unable to get current company. CreateHistory stopped.")
                    End If
                    hist.CompanyList = CType(p, CompanyList)

                Case TableType.Group
                    Try
                        p = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(CType(Record, Group))
                    Catch skip As Exception
                    End Try

                    hist.GroupList = CType(p, GroupList)

                Case TableType.Opportunity
                    Try
                        p = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(CType(Record, Opportunity))
                    Catch skip As Exception
                    End Try
                    hist.OpportunityList = CType(p, OpportunityList)
            End Select

            ' The history type is looked up by its display name in the installed language.
            ' Regional version 2 gives the German name, 3 gives the French name, and any other
            ' value keeps the English "Letter Sent".
            Dim histType As String = "Letter Sent"
            Select Case GetACTRegionalVersion(ACTAPPL)
                Case 2 : histType = "Versandter Brief"
                Case 3 : histType = "Lettre envoyée"
            End Select
            hist.HistoryType = ACTAPPL.ActFramework.Histories.GetHistoryType(histType)
            hist.Regarding = Regarding

            ' Update commits the history. Any exception anywhere in the block, including a
            ' history-type name that is not found, shows one generic error and returns.
            hist.Update()

        Catch ex As Exception
            MessageBox.Show("Unable to create History record!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Works like CreateHistoryWithoutAttachment, but first creates an attachment from
    ''' FileToAttach, then stores the caller's Regarding text and the attachment on the same
    ''' history.
    ''' </summary>
    Private Sub CreateHistoryWithAttachment(ByVal Table As TableType, ByVal Record As Object, ByVal Regarding As String, ByVal FileToAttach As String)
        Dim attachmentName As String
        Dim fiTmp As FileInfo = New FileInfo(FileToAttach)
        Dim p As Object = Nothing
        Dim att As Attachment = Nothing

        ' The file must exist first; otherwise the full path is shown and nothing is created.
        If fiTmp.Exists() Then
            Try
                ' Strips the directory and separators to leave the bare file name. Example:
                ' "C:\Docs\Report.xlsx" minus "C:\Docs" gives "\Report.xlsx", and removing "\"
                ' gives "Report.xlsx".
                attachmentName = fiTmp.FullName.Replace(fiTmp.DirectoryName, "").Replace("//", "").Replace("\", "")

                ' Only the two History-tab modes build an attachment here. For Documents-tab modes
                ' or Unknown, att stays Nothing and the history is saved with no attachment.
                If AttachType = Attach.HistoryTabFileAttachment Then
                    att = ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(AttachmentMate.History, FileToAttach, attachmentName, False)
                ElseIf AttachType = Attach.HistoryTabShortcutAttachment Then
                    att = ACTAPPL.ActFramework.SupplementalFileManager.CreateShortcutAttachment(AttachmentMate.History, FileToAttach, attachmentName, False)
                End If

                Dim hist As History = ACTAPPL.ActFramework.Histories.CreateHistory

                hist.ActivityClearedId = Guid.Empty
                hist.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
                hist.IsPrivate = False
                hist.StartTime = Date.Now
                hist.EndTime = Date.Now

                Select Case Table
                    Case TableType.Contact
                        Try
                            p = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(CType(Record, Contact))
                        Catch skip As Exception
                        End Try
                        If p Is Nothing Then
                            Log.Write("Unable to get current contact. CreateHistory stopped.")
                        End If
                        hist.ContactList = CType(p, ContactList)

                    Case TableType.Company
                        Try
                            p = ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(CType(Record, Company))
                        Catch skip As Exception
                        End Try
                        If p Is Nothing Then
                            Log.Write("Unable to get current company. CreateHistory stopped.")
                        End If
                        hist.CompanyList = CType(p, CompanyList)

                    Case TableType.Group
                        Try
                            p = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(CType(Record, Group))
                        Catch skip As Exception
                        End Try

                        hist.GroupList = CType(p, GroupList)

                    Case TableType.Opportunity
                        Try
                            p = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(CType(Record, Opportunity))
                        Catch skip As Exception
                        End Try
                        hist.OpportunityList = CType(p, OpportunityList)
                End Select


                Dim histType As String = "Letter Sent"
                Select Case GetACTRegionalVersion(ACTAPPL)
                    Case 2 : histType = "Versandter Brief"
                    Case 3 : histType = "Lettre envoyée"
                End Select
                hist.HistoryType = ACTAPPL.ActFramework.Histories.GetHistoryType(histType)
                hist.Regarding = Regarding
                hist.Attachment = att
                hist.Update()

            Catch ex As Exception
                MessageBox.Show("Unable to create History record with attachment!" & vbNewLine & "ACT Error message: " _
                                & ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        Else
            MessageBox.Show("The file to attach does not exist or is not accessible!" & vbCr & fiTmp.FullName,
            ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
    End Sub
#End Region

#Region "Attach"
    ''' <summary>
    ''' Creates an attachment-centred history for any of the four modes. The history type depends on
    ''' the mode, and Regarding is the file's name rather than caller text.
    ''' </summary>
    Private Sub CreateAttach(ByVal Table As TableType, ByVal Record As Object, ByVal FileToAttach As String)
        Dim attachmentName As String
        Dim fiTmp As FileInfo = New FileInfo(FileToAttach)
        Dim p As Object = Nothing
        Dim att As Attachment = Nothing

        If fiTmp.Exists() Then
            Try
                attachmentName = fiTmp.FullName.Replace(fiTmp.DirectoryName, "").Replace("//", "").Replace("\", "")
                Select Case AttachType
                    ' File modes copy the file in; shortcut modes store a link to it. Both calls
                    ' pass AttachmentMate.History regardless of tab.
                    Case Attach.HistoryTabFileAttachment, Attach.DocumentsTabFileAttachment
                        att = ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(AttachmentMate.History, FileToAttach, attachmentName, False)
                    Case Attach.HistoryTabShortcutAttachment, Attach.DocumentsTabShortcutAttachment
                        att = ACTAPPL.ActFramework.SupplementalFileManager.CreateShortcutAttachment(AttachmentMate.History, FileToAttach, attachmentName, False)
                End Select
                Dim hist As History = ACTAPPL.ActFramework.Histories.CreateHistory

                hist.ActivityClearedId = Guid.Empty
                hist.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
                hist.IsPrivate = False
                hist.StartTime = Date.Now
                hist.EndTime = Date.Now

                Select Case Table
                    Case TableType.Contact
                        Try
                            p = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(CType(Record, Contact))
                        Catch skip As Exception
                        End Try
                        If p Is Nothing Then
                            Log.Write("Unable to get current contact. CreateHistory stopped.")
                        End If
                        hist.ContactList = CType(p, ContactList)

                    Case TableType.Company
                        Try
                            p = ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(CType(Record, Company))
                        Catch skip As Exception
                        End Try
                        If p Is Nothing Then
                            Log.Write("Unable to get current company. CreateHistory stopped.")
                        End If
                        hist.CompanyList = CType(p, CompanyList)

                    Case TableType.Group
                        Try
                            p = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(CType(Record, Group))
                        Catch skip As Exception
                        End Try

                        hist.GroupList = CType(p, GroupList)

                    Case TableType.Opportunity
                        Try
                            p = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(CType(Record, Opportunity))
                        Catch skip As Exception
                        End Try
                        hist.OpportunityList = CType(p, OpportunityList)
                End Select

                ' Documents-tab modes get the system AttachmentOnly type and History-tab modes get
                ' Attachment. With Unknown, no type is set and att is Nothing.
                Select Case AttachType
                    Case Attach.DocumentsTabShortcutAttachment, Attach.DocumentsTabFileAttachment
                        hist.HistoryType = New HistoryType(SystemHistoryType.AttachmentOnly)
                    Case Attach.HistoryTabFileAttachment, Attach.HistoryTabShortcutAttachment
                        hist.HistoryType = New HistoryType(SystemHistoryType.Attachment)
                End Select

                ' FileInfo.Name includes the extension, so "C:\Docs\Report.xlsx" gives
                ' "Report.xlsx" as the Regarding text.
                hist.Regarding = fiTmp.Name
                hist.Attachment = att
                hist.Update()

            Catch ex As Exception
                MessageBox.Show("Unable to create the attachment!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        Else
            MessageBox.Show("The file to attach does not exist or is not accessible!" & vbCr & fiTmp.FullName,
            ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
    End Sub
#End Region

#Region "Update ACT"
    ''' <summary>
    ''' Reads Return.fld from the add-on data folder. Each section name is an ACT! field name, and
    ''' its "Value" key is the text to write into that field of Record.
    ''' </summary>
    Private Sub UpdateACT(ByVal Table As TableType, ByVal Record As Object)
        Dim oIniFile As OldIniFile = New OldIniFile(ThisAddon.DataFolder & "\Return.fld")
        Dim sectionNames As ArrayList = oIniFile.GetSectionNames

        Dim fd As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing

        ' A file with no sections comes back as a single empty name, so that case is reported and
        ' nothing is updated.
        If sectionNames(0) = "" And sectionNames.Count = 1 Then
            MessageBox.Show("You selected the option to update ACT! but there are no Excel->ACT! fields Record.ID.ToString = ACTExpo.ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL).ID.ToString!", "Cannot update the current contact", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        For Each sectionName As String In sectionNames


            ' Resolves the section name to a field descriptor of the given table, so section names
            ' must match field names of that table.
            fd = GetFieldDescriptor(ACTAPPL, Table, sectionName)


            Dim sFieldValue As String = oIniFile.GetKeyValue(sectionName, "Value", "")

            Try
                ' The stored text is converted to the field's type before writing. A failed field
                ' shows its name and the error, and the loop goes on with the next field.
                fd.SetValue(Record, FieldManager.FormatValueForWritingToField1(fd, sFieldValue))
            Catch ex As Exception
                MessageBox.Show("Unable to update the field: " & vbCr & sectionName & vbNewLine & ex.Message, _
                                                                ThisAddon.Name, _
                                                                MessageBoxButtons.OK, _
                                                                MessageBoxIcon.Error)
            End Try
        Next

        ' Record is typed Object, so Update is bound at run time. It runs once after the loop and
        ' saves every field that was set, even if others failed.
        Record.Update()
    End Sub
#End Region

    ''' <summary>
    ''' Reads the stored mode and falls back when it is Unknown. Example: a stored 0 with
    ''' ATTACH_TO_LIBRARY False gives HistoryTabFileAttachment; with it True,
    ''' DocumentsTabShortcutAttachment.
    ''' </summary>
    Friend Function GetAttachType() As Attach
        Dim oRet As Attach = Attach.Unknown


        ' The setting is cast straight to the enum, so any nonzero stored value is returned
        ' unchanged and skips the fallback.
        oRet = CType(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ATTACH_TYPE), Attach)

        If oRet = Attach.Unknown Then
            If Not ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ATTACH_TO_LIBRARY) Then
                oRet = Attach.HistoryTabFileAttachment
            Else
                oRet = Attach.DocumentsTabShortcutAttachment
            End If
        End If

        Return oRet
    End Function
End Module
