Imports System
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal

Imports System.IO
Imports System.Data
Imports Fenmelix.Act.Controls
Imports Act.UI
Imports System.Threading

Imports Fenmelix.ExcelTemplates.modNamingConventionTreatment

''' <summary>
''' Fills Excel templates by scanning them for [[C:, [[My: and [[P: placeholders, writing db.fld and
''' data.fld to the temp folder and registering them, then opening a copy through the helper add-in.
''' </summary>
Module modExcel
    Public WithEvents Timer1 As System.Windows.Forms.Timer

    ''' <summary>
    ''' The thread and culture are captured when the module is first used. This is the culture
    ''' restored after OpenExcel switches to en-US.
    ''' </summary>
    Private ThisThread As Thread = Thread.CurrentThread
    Private origCulture As System.Globalization.CultureInfo = ThisThread.CurrentCulture

    Public sExcelHwndsFirstRun As String                ' To hold the ID of the Excel process started for the very first time before handling the cells, if any (there is always at least the conf file with the server, port, login and password, that will be opened).
    Public sExcelHwndsSecondRun As String               ' To hold the ID of the Excel process started for the very first time before handling the cells, if any (there is always at least the conf file with the server, port, login and password, that will be opened).
    Private aProcesses() As System.Diagnostics.Process  ' To hold ALL Windows processes.
    Public FirstOpportunity As Act.Framework.Opportunities.Opportunity
    Private AutoNumber As String                        ' The value of the "autonumber" if any (from the autonumbersmartfields.ini file.
    Private bCultureChanged As Boolean = False          ' Used to remember if the user's Regional Setting for the short dte is other than MM/dd/yyy (i.e. en-US), for the change back to original at the end of the process.
    Public sUserFieldLabels(7) As String                ' To hold the 8 Opportunity userfields' labels.

    Private sWriter As System.IO.StreamWriter


    Private oExcel As Object
    Private oWorkbookAddin As Object
    Private oWorkbook As Object
    Private oBooks As Object
    Private Range As Object
    Private bTemplateHasSalesFields As Boolean
    Public sProductFields() As String 'Holds the product fields


    ''' <summary>
    ''' Order matters: field labels, then db.fld, then the Excel snapshot, then the scan, then
    ''' data.fld and the counter, then naming the copy, then reopening it. Returns False if the
    ''' template name is empty, the picker is cancelled or the copy fails.
    ''' </summary>
    Public Function Launch_Excel(ByVal frmMain As FormMain, ByVal Template As String, ByVal OpenForEdition As Boolean, ByVal AttachFile As Boolean, ByVal UpdateContact As Boolean, ByVal Increment As Boolean, ByVal AutoNumberScheme As String, ByVal BypassNumber As String) As Boolean
        ' Summary:
        ' Controls the overall process of starting Excel with a template.

        ' Returns:
        ' True if all went right
        ' False otherwise.

        Dim i As Integer

        If Template = "" Then ' This case should not happen
            Launch_Excel = False
            Exit Function 'To cancel the process
        End If

        Key = Registry.CurrentUser.CreateSubKey(cSettingsPathForExcel)
        Key.SetValue("EditTemplate", OpenForEdition.ToString)
        Key.SetValue("AutoTransferData", UpdateContact.ToString())
        Key.SetValue("AutoAttach", AttachFile.ToString())
        Key.SetValue("TemplateName", Template)
        Key.SetValue("AppPath", Plugin.cAppPath)

        Try
            ' These eight labels replace User1..User8 in db.fld. On failure the remaining slots
            ' stay as they were, and the process continues.
            For i = 0 To 7
                sUserFieldLabels(i) = Plugin.ACTAPP.ActFramework.Opportunities.GetUserFieldLabels()(i)
            Next i
        Catch ex As Exception
            MessageBox.Show("Unable to retrieve the user field labels.", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' db.fld must exist before the cells are scanned, since Extract_Fields resolves contact
        ' placeholders through it. It must also come after the label loop, since it uses
        ' sUserFieldLabels.
        Export_Fields()

        ' Snapshot of the IDs of Excel processes running before OpenExcel. Kill_Process spares
        ' these, so the scanning instance started below, and any other Excel started since, is
        ' killed afterwards.
        sExcelHwndsFirstRun = GetAlreadyOpenedExcel() 'Get the hwnds of the already opened processes before starting a new one - the hwnds are stored but won't be used unless the end user wants to attach or update the contact. they DO get modified during the opening of, and work on, the template.

        'launch Excel and open the template
        OpenExcel(Template, OpenForEdition)

        ' Each array starts with one empty slot. Consumers skip empty and Nothing entries.
        Dim sBypassProductCells(0) As String            ' Will hold any product cells (P:) found in the template, encapsulated with the bypass coding.
        Dim sProductCells(0) As String                  ' Will hold any product cells (My:) found in the template.
        Dim sContactCells(0) As String                  ' Will hold any contact cells (C:) found in the template.
        Dim sMyRecordCells(0) As String                 ' Will hold any My Record cells (My:) found in the template.

        bTemplateHasSalesFields = False                 ' Assume the template has no product fields to treat

        If Not OpenForEdition Then
            '*********************************************************************************
            '* The code below replaces code that used to crash Excel (sometimes) when it was *
            '* executed under a German version of Excel.                                     *
            '* Replaced the "LUP" hyperlink by using the "Find" function of Excel, given the *
            '* fact that the sheet may contain a great many functions.                       *
            '*********************************************************************************

            For i = 1 To oWorkbook.Sheets.Count
                ' -1 is xlSheetVisible; hidden and very hidden sheets are not scanned.
                If oWorkbook.Sheets(i).visible = -1 Then
                    Try
                        Range = oWorkbook.Sheets(i).UsedRange                       ' <==== Required to access e.g. Sheets(1).UsedRange.Value
                    Catch
                    End Try

                    If Not Range Is Nothing Then

                        Dim rngFound As Object
                        Dim first As String

                        ' -4163 is xlValues, so Find matches the displayed cell values rather than
                        ' formulas. FindNext wraps back to the first match, which is why each loop
                        ' stops when it meets the saved address again.
                        rngFound = Range.Find("[[C:", lookin:=-4163)

                        If Not rngFound Is Nothing Then
                            first = rngFound.Address                                ' Save the position of the first worksheet containing an LUP and terminate the search .
                            Do
                                ' Save any match
                                sContactCells(sContactCells.GetUpperBound(0)) = rngFound.Value
                                ' Growing after each store leaves the last slot empty, so
                                ' UpperBound > 0 means at least one match was found.
                                ReDim Preserve sContactCells(sContactCells.GetUpperBound(0) + 1)

                                ' Ask for the next match.
                                rngFound = Range.FindNext(rngFound)
                            Loop While Not rngFound Is Nothing AndAlso rngFound.Address <> first
                        End If

                        rngFound = Range.Find("[[P:", lookin:=-4163)

                        If Not rngFound Is Nothing Then
                            bTemplateHasSalesFields = True
                            first = rngFound.Address                                ' Save the position of the first worksheet containing an LUP and terminate the search .
                            Do
                                ' Save any match
                                sBypassProductCells(sBypassProductCells.GetUpperBound(0)) = rngFound.Value
                                ReDim Preserve sBypassProductCells(sBypassProductCells.GetUpperBound(0) + 1)

                                ' Ask for the next match.
                                rngFound = Range.FindNext(rngFound)
                            Loop While Not rngFound Is Nothing AndAlso rngFound.Address <> first
                        End If

                        rngFound = Range.Find("[[My:", lookin:=-4163)

                        If Not rngFound Is Nothing Then
                            first = rngFound.Address                                ' Save the position of the first worksheet containing an LUP and terminate the search .
                            Do
                                ' Save any match
                                sMyRecordCells(sMyRecordCells.GetUpperBound(0)) = rngFound.Value
                                ReDim Preserve sMyRecordCells(sMyRecordCells.GetUpperBound(0) + 1)

                                ' Ask for the next match.
                                rngFound = Range.FindNext(rngFound)
                            Loop While Not rngFound Is Nothing AndAlso rngFound.Address <> first
                        End If

                        ' Required (mem leak in Excel fixed).
                        ' Whereas objects like Range don't have to be explicitely killed, some others do (objects that can be opened with the compiler C: or [[C:.

                        ' !!! To release any COM object aquired beforehand otherwise the template will remain locked.
                        '=============================================================================================
                        NAR(rngFound)

                    End If ' If Not Range Is Nothing Then

                End If
            Next

            'Kill the unwanted Excel processes.
            Kill_Process(sExcelHwndsFirstRun)

            ' This must run before GetNewName below, which reads the AutoNumber set here. The
            ' counter is also saved here, before the opportunity picker, so cancelling the picker
            ' does not roll it back.
            Treat_Cells(sContactCells, sMyRecordCells, Increment, AutoNumberScheme, BypassNumber)

            If bTemplateHasSalesFields AndAlso Plugin.Version = Plugin.VersionType.ET Then
                frmMain.Cursor = Cursors.Default

                MessageBox.Show("This template contains references to product fields but you are using Excel Templates without the Quote/Invoice Maker features." & Chr(13) & "Therefore the product fields will not be updated.", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            If Plugin.Version = Plugin.VersionType.QIM Then
                ' Retrieve the product field descriptors
                sProductFields = GetProductFields(sBypassProductCells)

                If bTemplateHasSalesFields AndAlso Not sProductFields Is Nothing Then
                    Dim frmSalesPicker As frmSales
                    frmSalesPicker = New frmSales 'display the Opportunity Picker

                    ' Either No or Cancel from the picker aborts, leaving the scanned Excel
                    ' processes already killed.
                    If frmSalesPicker.ShowDialog() = System.Windows.Forms.DialogResult.No OrElse frmSalesPicker.DialogResult = DialogResult.Cancel Then
                        If bCultureChanged Then ThisThread.CurrentCulture = origCulture 'Reset the user's original culture required to open the excel3.xla and related process.

                        Launch_Excel = False
                        Exit Function 'To cancel the process
                    End If
                End If

            End If

            Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Preferences")
            ' An empty convention works on the template file itself instead of a copy.
            Dim sConvention As String = Key.GetValue("NamingConvention", "[TemplateName]")
            Dim sNewFileName As String
            Dim fFileInfo As System.IO.FileInfo

            ' Added 12-3-07 It is to enable using Save As (or Save to file), kind of copyfile, and so for the work done on the Opportunity
            '       or the Company to stick once the end user has made an attach.
            If sConvention <> "" Then
                sNewFileName = GetNewName(Template, sConvention, AutoNumber)
                ' The copy always goes to the Windows temp folder with an .XLS suffix, whatever
                ' the template's own extension.
                sNewFileName = sWinTmpDir & RemoveIllegalCharacters(sNewFileName) & ".XLS"

                ' Copy overwrites any earlier file of the same name in the temp folder.
                If sNewFileName <> Template Then
                    Try
                        System.IO.File.Copy(Template, sNewFileName, True)
                    Catch ex As Exception
                        MessageBox.Show("Unable to copy the template file" & Chr(13) & "Source: " & Template & "Dest: " & sNewFileName & Chr(13) & "The process has been stopped.", Plugin.cAppName, MessageBoxButtons.OK)
                        Launch_Excel = False
                        Exit Function 'To cancel the process
                    End Try
                End If
            Else
                sNewFileName = Template
            End If

            fFileInfo = New System.IO.FileInfo(sNewFileName)

            Key = Registry.CurrentUser.CreateSubKey(cSettingsPathForExcel)
            ' The saved name is a free name in the user's document folder, without extension.
            Key.SetValue("NameToSave", GetNameIncremented(fFileInfo.Name.Replace(fFileInfo.Extension, ""))) ' The File name without the extension

            'To open the new file in the Temp directory
            OpenExcel(sNewFileName, False)
        End If

        'Start the addin Excel Macro
        Try
            ' Errors are ignored, so a missing add-in macro does not stop the process.
            oWorkbook.Application.Run("Addin_Excel_Templates.xla!AddIn_Start")
        Catch ex As Exception
        End Try

        If Not OpenForEdition Then
            Try
                For i = 1 To oWorkbook.Sheets.Count
                    ' Recalculates every sheet after the add-in macro has run; errors are ignored.
                    oWorkbook.Sheets(i).Calculate()
                Next
            Catch ex As Exception
            End Try
        End If


        'If attach is not selected then make the Excel report visible for further editing
        If OpenForEdition OrElse (Not AttachFile And Not UpdateContact) Then
            ' Excel is left open for the user; only this module's references to it are released.
            oExcel.Visible = True
            Kill_Excel()
        ElseIf AttachFile OrElse UpdateContact Then
            Timer1 = New System.Windows.Forms.Timer
            ' After 8 seconds, Timer1_Tick kills every Excel process that is not in the first-run
            ' snapshot.
            Timer1.Interval = 8000
            Timer1.Enabled = True
        End If

        If bCultureChanged Then ThisThread.CurrentCulture = origCulture 'Reset the user's original culture required to open the excel3.xla and related process.

        Launch_Excel = True
        Exit Function

    End Function

    Private Sub Kill_Excel()
        NAR(Range)
        NAR(oWorkbook)
        NAR(oWorkbookAddin)
        NAR(oBooks)
        oExcel = Nothing
        NAR(oExcel)

        ' Collects any runtime callable wrappers still reachable only through released variables,
        ' so Excel is not held open by them.
        System.GC.Collect()
    End Sub

    Public Function GetAlreadyOpenedExcel() As Object
        ' Summary:
        ' Get the value of all the existing Excel process.

        ' Called by:
        ' LayoutEngine.ProcessMailMergeFile

        ' Returns:
        ' A list of HWNDs of Excel process if any were found,
        ' "" otherwise.

        Dim i As Integer, sHwnd As String

        Try
            aProcesses = System.Diagnostics.Process.GetProcesses()
            For i = 0 To aProcesses.GetUpperBound(0)
                If Not aProcesses(i) Is Nothing Then
                    ' This is an exact, case-sensitive match on the name without extension,
                    ' whereas Kill_Process matches any name starting with "EXCEL" in any case.
                    If aProcesses(i).ProcessName = "EXCEL" Then
                        ' IDs are joined with no separator, e.g. 1234 and 5678 give "12345678".
                        ' Kill_Process tests membership with InStr on this string. With no Excel
                        ' running the result stays Nothing, and Kill_Process then spares no
                        ' process.
                        sHwnd = sHwnd & aProcesses(i).Id.ToString
                    End If
                End If
            Next
            If sHwnd = "0" Then
                sHwnd = ""
            End If
            GetAlreadyOpenedExcel = sHwnd
        Catch ex As Exception
            'Nothing to write, nothing will happen
            GetAlreadyOpenedExcel = ""
        End Try

    End Function

    Public Sub Kill_Process(ByVal ExcelHwndsToLeaveOpen As String)
        ' Summary:
        ' Kill the Excel process except the ones started the very first time a child process with templates was launched and which have been passed in parameter to this sub.
        ' Those process will be killed if the user doesn't want to attach the document to the records of the Contact/Company at the end of the process.

        ' Called by:
        ' LayoutEngine.ProcessMailMergeFile

        ' Parameters:
        ' ExcelHwndsFound - The list of process that were opened by this mailmerge and that must be killed if the user doesn't want to attach. If none of Excel process have been started, a saved search process is called which doesn't start Excel.
        Dim i As Integer

        Try
            aProcesses = System.Diagnostics.Process.GetProcesses()
            For i = 0 To aProcesses.GetUpperBound(0)
                ' Any process whose name starts with "EXCEL", in any case, is killed unless its ID
                ' occurs in the given string. Failures on individual processes are ignored.
                If InStr(aProcesses(i).ProcessName, "EXCEL", CompareMethod.Text) = 1 Then
                    If InStr(ExcelHwndsToLeaveOpen, aProcesses(i).Id.ToString, CompareMethod.Text) = 0 Then
                        Try
                            aProcesses(i).Kill()
                        Catch ex As Exception
                            ' Shall be quite for e.g. acunin.exe
                        End Try
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Kills only Excel processes listed in SecondRunHwnds and absent from FirstRunHwnds.
    ''' </summary>
    Public Sub Kill_Process(ByVal FirstRunHwnds As String, ByVal SecondRunHwnds As String)
        ' Summary:
        ' Kill the Excel process except the ones started the very first time a child process with templates was launched and which have been passed in parameter to this sub.
        ' Those process will be killed if the user doesn't want to attach the document to the records of the Contact/Company at the end of the process.

        ' Called by:
        ' LayoutEngine.ProcessMailMergeFile

        ' Parameters:
        ' ExcelHwndsFound - The list of process that were opened by this mailmerge and that must be killed if the user doesn't want to attach. If none of Excel process have been started, a saved search process is called which doesn't start Excel.
        Dim i As Integer

        Try
            aProcesses = System.Diagnostics.Process.GetProcesses()
            For i = 0 To aProcesses.GetUpperBound(0)
                If InStr(aProcesses(i).ProcessName, "EXCEL", CompareMethod.Text) = 1 Then
                    If InStr(FirstRunHwnds, aProcesses(i).Id.ToString, CompareMethod.Text) = 0 Then
                        If InStr(SecondRunHwnds, aProcesses(i).Id.ToString, CompareMethod.Text) > 0 Then
                            Try
                                aProcesses(i).Kill()
                            Catch ex As Exception
                                ' Shall be quite for e.g. acunin.exe
                            End Try
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    Private Sub NAR(ByVal o As Object)
        ' Summary:
        ' Remove all reference of each object (release the com object) otherwise the process Excel will remain in memory.
        ' Called by:
        ' Private Function GetSearchList
        ' Process_Subgroups
        ' Private Function Process_OneGroup
        ' Private Sub Treat_Cells
        ' Private Sub Fill_Excel_Template
        ' Private Function Launch_Excel
        ' Several times within certain functions (At the exit of it)

        ' Returns: Nothing

        ' Parameters:                           Description
        ' --------------------------------------------------------------------------------------------
        ' o     The object to be unreferenced

        Try
            ' ReleaseComObject throws on Nothing or on a non-COM object; such errors are
            ' swallowed.
            ReleaseComObject(o)

        Catch
        Finally
            o = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the distinct field names, kept sorted. The initial Nothing slot is always kept and
    ''' sorts first, so the array has one more entry than there are fields, and a template without
    ''' P: placeholders yields just {Nothing}.
    ''' </summary>
    Private Function GetProductFields(ByVal sProductCells() As String) As String()
        ' Called by:
        ' LayoutEngine.ProcessMailMergeFile

        ' Returns:
        ' -

        Dim i As Integer, j As Integer
        Dim sResult() As String = New String(0) {}
        Dim temp() As String

        If sProductCells.GetUpperBound(0) > 0 Then
            For i = 0 To sProductCells.GetUpperBound(0)
                If sProductCells(i) <> "" Then
                    temp = Extract_Fields(sProductCells(i), "P")
                    If Not temp Is Nothing Then
                        For j = 0 To temp.GetUpperBound(0)
                            If Not temp(j) Is Nothing Then
                                ' search for a match in the output file
                                If Array.BinarySearch(sResult, temp(j)) < 0 Then
                                    ' Re-sorting after every insert keeps sResult valid for
                                    ' Array.BinarySearch, which needs sorted input.
                                    ReDim Preserve sResult(sResult.GetUpperBound(0) + 1)
                                    sResult(sResult.GetUpperBound(0)) = temp(j)
                                    Array.Sort(sResult)
                                End If
                            End If
                        Next j
                    End If
                End If
            Next
        End If

        GetProductFields = sResult

    End Function

    ''' <summary>
    ''' Writes data.fld with the sections [Contact], [MyRecord] and [AutoNumber] as
    ''' "DisplayName=value" lines. When Increment is True the counter for AutoNumberScheme is
    ''' advanced.
    ''' </summary>
    Private Sub Treat_Cells(ByVal sContactCells() As String, ByVal sMyRecordCells() As String, ByVal Increment As Boolean, ByVal AutoNumberScheme As String, ByVal ByPassNumber As String)
        ' Called by:
        ' LayoutEngine.ProcessMailMergeFile

        ' Returns:
        ' -

        Dim oContactFields As Act.Framework.Contacts.ContactFieldDescriptor
        Dim i, j As Integer
        Dim temp(0) As String
        Dim temp2() As String
        Dim sResult(0) As String
        Dim sVersion As String
        Dim sPaperSize As String
        Dim oContactList As Act.Framework.Contacts.ContactList
        Dim aContactIDs() As Guid
        Dim sMyOldRecord As String
        Dim sMyCurrentRecord As String
        Dim y As Integer
        Dim sTemp3 As String

        Try
            ' This overwrites data.fld and writes it in the system ANSI code page
            ' (Encoding.Default).
            sWriter = New System.IO.StreamWriter(sWinTmpDir & "data.fld", False, System.Text.Encoding.Default) ' To write the numbers of the "autonumber" to increment the counter if it has not been bypassed.

            If sContactCells.GetUpperBound(0) > 0 Then
                For j = 0 To sContactCells.GetUpperBound(0)
                    If sContactCells(j) <> "" Then
                        temp2 = Extract_Fields(sContactCells(j), "C")
                        If Not temp2 Is Nothing Then
                            For i = 0 To temp2.GetUpperBound(0)
                                If Not temp2(i) Is Nothing Then
                                    ' Search for a match in the output file
                                    If Array.BinarySearch(temp, temp2(i)) < 0 Then
                                        ReDim Preserve temp(temp.GetUpperBound(0) + 1)
                                        temp(temp.GetUpperBound(0)) = temp2(i)
                                        Array.Sort(temp)
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

                sWriter.WriteLine("[Contact]")

                For j = 0 To temp.GetUpperBound(0)
                    If temp(j) <> String.Empty Then
                        Try
                            ' Write to file
                            oContactFields = Plugin.ACTAPP.ActFramework.Contacts.GetContactFieldDescriptor(temp(j))
                            If oContactFields.ACTFieldType <> Act.Framework.Database.FieldDataType.Memo Then
                                sWriter.WriteLine(oContactFields.DisplayName & "=" & modExcel.FormatForExport(oContactFields.GetValue(Plugin.ACTAPP.ApplicationState.CurrentContact)))
                            Else
                                ' Line breaks in memo values become spaces, so each value stays on
                                ' one "Name=value" line of data.fld.
                                sWriter.WriteLine(oContactFields.DisplayName & "=" & FormatForExport(oContactFields.GetValue(Plugin.ACTAPP.ApplicationState.CurrentContact).ToString.Replace(Chr(13) & Chr(10), " ")))
                            End If
                        Catch ex As Exception
                            'An exception probably has been raised by ACT! in case there are two fields retrieved with the same name.
                        End Try
                    End If
                Next
            End If

            If sMyRecordCells.GetUpperBound(0) > 0 Then
                For j = 0 To sMyRecordCells.GetUpperBound(0)
                    If sMyRecordCells(j) <> "" Then
                        temp2 = Extract_Fields(sMyRecordCells(j), "My")
                        If Not temp2 Is Nothing Then
                            For i = 0 To temp2.GetUpperBound(0)
                                If Not temp2(i) Is Nothing Then
                                    ' Exclude any field whose already in the list
                                    If Array.BinarySearch(sResult, temp2(i)) < 0 Then
                                        ReDim Preserve sResult(sResult.GetUpperBound(0) + 1)
                                        sResult(sResult.GetUpperBound(0)) = temp2(i)
                                        Array.Sort(sResult)
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

                sWriter.Flush()

                sWriter.WriteLine("[MyRecord]")

                ' Save the ID of the current Contact
                ReDim aContactIDs(1)

                ' If either ID cannot be read, sMyOldRecord stays Nothing and the Guid constructor
                ' that follows throws. The outer Catch then ends the sub without writing the
                ' [AutoNumber] section or advancing the counter.
                Try
                    sMyCurrentRecord = Plugin.ACTAPP.ApplicationState.CurrentContact.ID.ToString
                    sMyOldRecord = Plugin.ACTAPP.ActFramework.CurrentUser.ID.ToString
                Catch ex As Exception
                    MessageBox.Show("Unable to retrieve information on the MyRecord!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try


                ' Retrieve the MyRecords
                aContactIDs(0) = New System.Guid(sMyOldRecord)

                Try
                    oContactList = Plugin.ACTAPP.ActFramework.Contacts.GetContactsByID(Nothing, aContactIDs)
                Catch ex As Exception
                    MessageBox.Show("Unable to go to the MyRecord!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                Key = Registry.CurrentUser.CreateSubKey(cSettingsPathForExcel)

                For i = 0 To sResult.GetUpperBound(0)
                    If Not sResult(i) Is Nothing Then
                        Try
                            ' Write to file
                            oContactFields = Plugin.ACTAPP.ActFramework.Contacts.GetContactFieldDescriptor(sResult(i))
                            ' The My Record values come from the first contact returned for the
                            ' current user's ID.
                            sWriter.WriteLine(oContactFields.DisplayName & "=" & modExcel.FormatForExport(oContactFields.GetValue(oContactList(0))))

                        Catch ex As Exception
                            'An exception probably has been raised by ACT! in case there are two fields retrieved with the same name.
                        End Try
                    End If
                Next

                aContactIDs(0) = New System.Guid(sMyCurrentRecord)

                Key.SetValue("DataFile", sWinTmpDir & "data.fld")
            End If

            sWriter.WriteLine("[AutoNumber]")


            ' Worked example: with Syntax "Q-[#]" and Next "007", AutoNumber becomes "Q-007" and
            ' Next is saved as "008", because the incremented value is left-padded with zeros back
            ' to the stored width. A value that outgrows the width, like "999" giving "1000", is
            ' saved unpadded.
            sVersion = Plugin.iniAutoNumber.ReadString(AutoNumberScheme, "Next", "1")
            sPaperSize = Plugin.iniAutoNumber.ReadString(AutoNumberScheme, "Syntax", "[#]")
            If Increment Then
                AutoNumber = sPaperSize.Replace("[#]", sVersion)
                sWriter.WriteLine("AutoNumber=" & AutoNumber)
                y = sVersion.Length

                ' The document has already received the raw Next value above. Only the saved
                ' counter restarts: "abc" is reset to "1", and "2" is stored, padded to three
                ' characters as "002".
                If Not IsNumeric(sVersion) Then sVersion = "1"

                sTemp3 = CSng(sVersion) + 1
                For i = 1 To y - sTemp3.Length
                    sTemp3 = "0" & sTemp3
                Next
                Plugin.iniAutoNumber.Write(AutoNumberScheme, "Next", sTemp3)
            Else
                ' The bypass number is written into the Syntax pattern in place of [#], and the
                ' counter in the ini file is left unchanged.
                AutoNumber = sPaperSize.Replace("[#]", ByPassNumber)
                sWriter.WriteLine("AutoNumber=" & AutoNumber)
            End If

            ' Key still points at cSettingsPathForExcel here, as set in Export_Fields or in the My
            ' Record block.
            Key.SetValue("DataFile", sWinTmpDir & "data.fld")

            ' Finally still runs after Exit Sub. Any exception ends the sub silently, with the
            ' sections written so far flushed and closed.
            Exit Sub
        Catch
        Finally
            If Not sWriter Is Nothing Then
                Try
                    sWriter.Flush()
                    sWriter.Close()
                Catch
                End Try
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Worked example: a cell "[[C:Company]] - [[C:City]]" yields the ini keys COMPANY and CITY.
    ''' For prefix P the name ends at ".ROW" instead of "]]", so "[[P:Quantity.Row" yields QUANTITY
    ''' and is not looked up in db.fld.
    ''' </summary>
    Private Function Extract_Fields(ByVal sString As String, ByVal Prefix As String) As String()
        ' Called by:
        ' LayoutEngine.ProcessMailMergeFile

        ' Extracts all the fields found in a single cell

        ' Returns:
        ' A string array of fields.

        Dim i As New IniReader(sWinTmpDir & "db.fld")
        Dim k, bottom As Integer
        Dim sResult() As String = New String(0) {}
        Dim sLeft, sMark, sField As String
        Dim sIniSection As Object  ' Can't be declared As String... don't ask me why
        ' Find the data from the scanned string
        sString = sString.ToUpper
        Prefix = Prefix.ToUpper

        If Prefix = "P" Then
            sIniSection = "ProductFields"
            sMark = ".ROW"
        Else
            sIniSection = "ContactFields"
            sMark = "]]"
        End If

        sLeft = "[[" & Prefix & ":"

        Do
            ' Find the top of the string tag
            ' Use the overload that specifies a starting search
            ' index into the string
            ' The last one will be the index of the "]" that we want
            k = sString.IndexOf(sLeft, k)
            If k <> -1 Then
                bottom = sString.IndexOf(sMark, k)


                If bottom <> -1 Then
                    ' if it is a UDF, look up its true name in the db.fld file, only valid for contact fields.
                    sField = sString.Substring(k + sLeft.Length, bottom - k - sLeft.Length)
                    sField = sField.ToUpper
                    If Prefix <> "P" Then
                        ' The cell label, already upper-cased, is looked up in the [ContactFields]
                        ' section. The value returned is the Table.Column text written by
                        ' Export_Fields, which Treat_Cells then passes to
                        ' GetContactFieldDescriptor.
                        sField = i.ReadString(sIniSection, sField)
                    End If

                    'Check to see if the value of sField is already in the resulting string array, if not add it, otherwise ignore it
                    If Array.BinarySearch(sResult, sField) < 0 Then
                        ReDim Preserve sResult(sResult.GetUpperBound(0) + 1)
                        sResult(sResult.GetUpperBound(0)) = sField
                        Array.Sort(sResult)
                    End If
                    ' The next search starts at the end mark, so each tag in the cell is read
                    ' once.
                    k = bottom
                End If
            End If
        Loop While k <> -1

        Return (sResult)
    End Function

    ''' <summary>
    ''' Writes db.fld: [ProductFields] holds the product and then the opportunity fields, and
    ''' [ContactFields] holds the contact fields, each as a sorted "Label=Table.Column" line.
    ''' </summary>
    Sub Export_Fields()
        ' Summary:
        ' Populate a list found in "db.fld".
        ' Exports all the current Contact or Company user fields 1 through 10.
        ' Also export all the fields that are available through a related company or a related contact or any of the fields in the ACT! default tables.
        ' This list of fields is available from the Personalize ACT! dialog. Essentially anything that is available for on-screen personalization is available.
        ' Called by:
        ' Command_ITemplates.SaveProfile

        Dim sUDF As String = ",User1,User2,User3,User4,User5,User6,User7,User8," 'To check the user defined fields.

        Dim i, j As Integer
        Dim temp(0) As String
        Dim oContactFields As Act.Framework.Contacts.ContactFieldDescriptor
        Dim oFields As Act.Framework.ComponentModel.DBFieldDescriptor
        Dim oContactFieldDescriptors() As Act.Framework.Contacts.ContactFieldDescriptor
        Dim oFieldDescriptors() As Act.Framework.ComponentModel.DBFieldDescriptor


        ' Open the file for writing.
        Try

            ' sWriter is shared with Treat_Cells; any writer still open is closed before the file
            ' is recreated.
            If Not sWriter Is Nothing Then
                Try
                    sWriter.Close()
                Catch ex As Exception
                End Try
            End If

            sWriter = New System.IO.StreamWriter(sWinTmpDir & "db.fld", False, System.Text.Encoding.Default)

            sWriter.WriteLine("[ProductFields]")

            Try
                oFieldDescriptors = Plugin.ACTAPP.ActFramework.Products.GetOpportunityProductFieldDescriptors()
            Catch ex As Exception
                MessageBox.Show("Unable to retrieve the Product field descriptors!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Exit Sub inside Try still runs Finally, so a partial db.fld is closed and still
                ' registered as FieldListFile.
                Exit Sub
            End Try

            ReDim temp(oFieldDescriptors.GetUpperBound(0))

            For j = 0 To oFieldDescriptors.GetUpperBound(0)
                oFields = oFieldDescriptors(j)
                If oFields.Name <> "Name" Then
                    temp(j) = oFields.Name & "=" & oFields.TableName & "." & oFields.ColumnName
                Else
                    temp(j) = "ProductName" & "=" & oFields.TableName & "." & oFields.ColumnName
                End If
            Next

            Array.Sort(temp)

            For j = 0 To temp.GetUpperBound(0)
                sWriter.WriteLine(temp(j))
            Next

            Try
                oFieldDescriptors = Plugin.ACTAPP.ActFramework.Opportunities.GetFieldDescriptors()
            Catch ex As Exception
                MessageBox.Show("Unable to retrieve the Opportunity field descriptors!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            ' Each product or opportunity line has the form "Name=Table.Column". Slots left
            ' unfilled, meaning the eight extra ones and any skipped field, stay Nothing. They
            ' sort first and are written as empty lines.
            ReDim temp(oFieldDescriptors.GetUpperBound(0) + 8)

            For j = 0 To oFieldDescriptors.GetUpperBound(0)
                oFields = oFieldDescriptors(j)
                If oFields.Name = "Name" Then
                    ' "Name" is renamed so that the product and opportunity names stay distinct
                    ' keys within the one [ProductFields] section.
                    temp(j) = "OpportunityName" & "=" & oFields.TableName & "." & oFields.ColumnName
                ElseIf oFields.Name <> "ProductNames" AndAlso oFields.Name <> "Contact" AndAlso oFields.Name <> "Company" Then
                    If InStr(sUDF, "," & oFields.Name & ",") > 0 Then
                        ' Example: "User3" takes sUserFieldLabels(2), since its fifth character
                        ' gives the 1-based index. Only User1..User8 are in sUDF, so one digit
                        ' suffices.
                        temp(j) = sUserFieldLabels(CDbl(Mid(oFields.Name, 5, 1)) - 1) & "=" & oFields.TableName & "." & oFields.ColumnName
                    Else
                        temp(j) = oFields.Name & "=" & oFields.TableName & "." & oFields.ColumnName
                    End If
                End If
            Next

            Array.Sort(temp)

            For j = 0 To temp.GetUpperBound(0)
                sWriter.WriteLine(temp(j))
            Next

            sWriter.WriteLine("")
            sWriter.WriteLine("[ContactFields]")

            Try
                oContactFieldDescriptors = Plugin.ACTAPP.ActFramework.Contacts.GetContactFieldDescriptors()
            Catch ex As Exception
                MessageBox.Show("Unable to retrieve the Contact field descriptors!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            ReDim temp(oContactFieldDescriptors.GetUpperBound(0))
            For i = 0 To oContactFieldDescriptors.GetUpperBound(0)
                oContactFields = oContactFieldDescriptors(i)
                ' Keys come from ToString, not Name. Those are the texts placeholders must use
                ' after [[C: or [[My:.
                temp(i) = oContactFields.ToString & "=" & oContactFields.TableName & "." & oContactFields.ColumnName
            Next
            Array.Sort(temp)

            For j = 0 To temp.GetUpperBound(0)
                sWriter.WriteLine(temp(j))
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

            If Not sWriter Is Nothing Then
                Try
                    sWriter.Flush()
                    sWriter.Close()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If

            Key = Registry.CurrentUser.CreateSubKey(cSettingsPathForExcel)
            Key.SetValue("FieldListFile", sWinTmpDir & "db.fld")
            Key.SetValue("AppPath", Plugin.cAppPath)
        End Try
    End Sub


    ''' <summary>
    ''' Starts a new Excel instance on each call; Launch_Excel calls this once to scan and again to
    ''' open the copy.
    ''' </summary>
    Private Sub OpenExcel(ByVal Template As String, ByVal OpenForEdition As Boolean)

        Try
            oExcel = CreateObject("Excel.Application")
        Catch ex As Exception
            MessageBox.Show("Unable to establish communication with Excel!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' Until the Open calls succeed, all three variables refer to the Workbooks collection.
        oBooks = oExcel.Workbooks
        oWorkbookAddin = oExcel.Workbooks
        oWorkbook = oExcel.Workbooks

        Try
            ' The add-in is opened before the template, without adding it to the recent-files
            ' list.
            oWorkbookAddin = oBooks.Open(Plugin.cAppPath & "\Addin_Excel_Templates.xla", AddToMRU:=False)
        Catch  'If system culture is not US
            Try
                bCultureChanged = True
                ThisThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                oWorkbookAddin = oBooks.Open(Plugin.cAppPath & "\Addin_Excel_Templates.xla", AddToMRU:=False)
            Catch ex2 As Exception
                MessageBox.Show("The Excel Template Add-In cannot be opened. Make sure it is not already open." & Chr(13) & ex2.Message & Chr(13) & Plugin.cAppPath & "\Addin_Excel_Templates.xla", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End Try

        Try
            ' When not editing, the template is opened read-only.
            oWorkbook = oBooks.Open(Template, Editable:=OpenForEdition)
        Catch ex As Exception
            MessageBox.Show("The template " & Template & " cannot be opened.", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Function GetNameIncremented(ByVal BaseName As String) As String

        Key = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Preferences")

        Dim sNewFileName As String
        Dim iCounter As Integer

        ' The folder is the default document folder of the preferences, with My Documents as the
        ' fallback.
        Dim sDocumentLocation As String = Key.GetValue("DefaultDocumentLocation", System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))

        fFileInfo = New System.IO.FileInfo(sDocumentLocation & "\" & BaseName & ".XLS")

        ' Example: if "Quote.XLS" exists, "Quote1.XLS", "Quote2.XLS" and so on are tried, and the
        ' first missing one is used. If all 30000 exist, Nothing is returned.
        If fFileInfo.Exists Then
            ' If the base file name with an extension always exists, start increamenting to find a free file name
            For iCounter = 1 To 30000
                fFileInfo = New System.IO.FileInfo(sDocumentLocation & "\" & BaseName & iCounter & ".XLS")
                If Not fFileInfo.Exists Then
                    sNewFileName = BaseName & CStr(iCounter)
                    Exit For
                End If
            Next
        Else
            ' If the base file name with an extension doesn't exists, then it's free
            sNewFileName = BaseName
        End If

        Return sNewFileName

    End Function


    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        ' Disabled first so that the kill runs only once per timer.
        Timer1.Enabled = False
        Kill_Process(sExcelHwndsFirstRun)
    End Sub

    Function FormatForExport(ByVal s As String) As String

        ' IsDate and CDate parse with the thread culture, which is en-US here if OpenExcel had to
        ' switch it.
        If IsDate(s) Then
            Dim dDateTimeValue As DateTime = CDate(s)

            ' Dates are sent as "~^" plus yyyyMMdd HH:mm, so the reader needs no regional date
            ' format. Seconds are dropped.
            Return "~^" & Format(dDateTimeValue, "yyyyMMdd HH:mm")
        Else
            Return s
        End If
    End Function

    Function FormatForExport(ByVal d As DateTime) As String

        Return "~^" & Format(d, "yyyyMMdd HH:mm")

    End Function

End Module
