' Drives an Excel-based calendar export. Launch_Excel records settings under the current-user
' registry key, writes the field map db.fld, and opens Excel with the calendar add-in and the
' chosen template. Unless the template is opened for editing, it then scans the template's named
' ranges for [[prefix:field]] tokens, resolves them through db.fld, and writes an INI-style data
' file of the filtered activities before running the add-in's AddIn_Start macro. Module-level
' arrays carry state between these steps: the cell texts found by the scan feed GetActualFields,
' whose results decide which contact, company, activity and general values WriteDataFile emits.
' The COM objects opened by OpenExcel are shared fields that Kill_Excel releases at the end, and
' process-Id snapshots taken as text are what the Kill_Process overloads compare against when
' choosing which Excel processes to end.
Imports System.IO
Imports Microsoft.Win32
Imports Fenmelix.ActExpo
Imports Fenmelix.ActExpo.Files

Module modExcel
    ''' <summary>
    ''' Selects which token prefix and which db.fld section ExtractFields uses, and lets
    ''' GetActualFields seed the Activity list with fixed fields.
    ''' </summary>
    Private Enum Section
        Contact
        Company
        Activity
        General
    End Enum
    ''' <summary>
    ''' Ids of the Excel processes running before OpenExcel, concatenated as text by
    ''' GetAlreadyOpenedExcel; the Kill_Process overloads test membership by substring search on
    ''' strings of this form.
    ''' </summary>
    Public sExcelHwndsFirstRun As String
    ''' <summary>
    ''' Second snapshot in the same form, for the two-list Kill_Process overload, which ends
    ''' processes present here but absent from the first snapshot.
    ''' </summary>
    Public sExcelHwndsSecondRun As String
    ''' <summary>
    ''' Scratch array refilled by GetAlreadyOpenedExcel and by both Kill_Process overloads on every
    ''' call.
    ''' </summary>
    Dim aProcesses() As Process

    Dim AutoNumber As String
    ''' <summary>
    ''' Displayed text of template cells holding a contact token; Launch_Excel resets it to one
    ''' empty slot and ScanSectionsForFields appends after that slot.
    ''' </summary>
    Dim sCellsWithContactField() As String

    ''' <summary>
    ''' Same shape as the contact list, for general, company and activity tokens; a cell holding
    ''' tokens of several kinds is stored in each matching list.
    ''' </summary>
    Dim sCellsWithGeneralField() As String
    Dim sCellsWithCompanyField() As String
    Dim sCellsWithActivityField() As String

    ''' <summary>
    ''' Field names resolved through db.fld for each section. WriteDataFile writes only the values
    ''' named here, and it treats a list whose upper bound is 0 as holding nothing but the empty
    ''' placeholder.
    ''' </summary>
    Dim sActualContactFieldsUsed() As String
    Dim sActualGeneralFieldsUsed() As String
    Dim sActualCompanyFieldsUsed() As String
    Dim sActualActivityFieldsUsed() As String
    'Constants for datafile
    Const cContactSection As String = "[Contact]"
    Const cCompanySection As String = "[Company]"
    Const cActivitySection As String = "[Activity]"
    Const cGeneralSection As String = "[General]"
    ''' <summary>
    ''' Prefixes appear both in template tokens, as in [[C:name]], and at the start of data-file
    ''' lines, as in C:label=value. Because the scan searches for the full "[[C:" marker, a company
    ''' token "[[CY:" is not taken for a contact one.
    ''' </summary>
    Const cContactPrefix As String = "C"
    Const cCompanyPrefix As String = "CY"
    Const cActivityPrefix As String = "A"
    Const cGeneralPrefix As String = "G"
    Const cAddinName As String = "\Addin_Excel_Calendar.xla"

    ' Object variables
    Dim oExcel As Object
    ''' <summary>
    ''' COM objects set by OpenExcel; Range holds the last named range read by
    ''' ScanSectionsForFields. Kill_Excel releases all of them.
    ''' </summary>
    Dim oWorkbookAddin As Object
    Dim oWorkbook As Object
    Dim oBooks As Object
    Dim Range As Object
    Dim bTemplateHasSalesFields As Boolean
    Public sProductFields() As String
    Public sUserFieldLabels(7) As String
    ''' <summary>
    ''' Shared RichTextBox used only to turn activity details from RTF into plain text.
    ''' </summary>
    Dim rtf As New RichTextBox
    ''' <summary>
    ''' Captured when the module is first initialised; OpenExcel switches the thread to en-US for
    ''' the Excel calls and assigns this value back after the template opens.
    ''' </summary>
    Dim OrigCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture


    ''' <summary>
    ''' Returns False for an empty template name or when the date range yields no activities;
    ''' otherwise it returns True, even if the add-in macro failed to start. The order of steps
    ''' matters: db.fld must be written before GetActualFields reads it through ExtractFields, the
    ''' Excel process snapshot must be taken before OpenExcel starts a new instance, and the data
    ''' file must exist before AddIn_Start runs.
    ''' </summary>
    Public Function Launch_Excel(ByVal frmMain As frmMain, ByVal Template As String, ByVal OpenForEdition As Boolean, ByVal aList As Act.Framework.Activities.ActivityList, ByVal sett As clsSettings) As Boolean
        If Template = "" Then Return False

        Dim RegKey As RegistryKey
        ' CreateSubKey opens the key when it already exists, so these values overwrite those of a
        ' previous run.
        RegKey = Registry.CurrentUser.CreateSubKey(EXCEL_REGKEY)

        RegKey.SetValue("EditTemplate", OpenForEdition.ToString)
        RegKey.SetValue("TemplateName", Template)
        RegKey.SetValue("AppPath", ThisAddon.DataFolder)
        If Not (DataFile Is Nothing) Then
            RegKey.SetValue("DataFile", DataFile.Filename)

        End If
        RegKey.SetValue("DefaultDocumentLocation", DocumentLocation)
        RegKey.SetValue("DefaultTemplateLocation", TemplateLocation)
        ' The field map is regenerated on every launch so that token lookups follow the database's
        ' current field descriptors.
        ExportFields("db.fld")

        ' Check to see if any Excel process is open
        sExcelHwndsFirstRun = GetAlreadyOpenedExcel()
        OpenExcel(Template, OpenForEdition)
        ' Each list starts with one empty slot at index 0, and later code skips empty entries. A
        ' template without tokens of a kind therefore leaves that list with an upper bound of 0.
        ReDim sCellsWithContactField(0)
        ReDim sCellsWithCompanyField(0)
        ReDim sCellsWithActivityField(0)
        ReDim sCellsWithGeneralField(0)

        ' When the template is opened for editing, no scan or data file is produced; only the
        ' add-in is started.
        If OpenForEdition = False Then
            ScanSectionsForFields(sCellsWithContactField, sCellsWithCompanyField, sCellsWithActivityField, sCellsWithGeneralField)

            sActualContactFieldsUsed = GetActualFields(sCellsWithContactField, Section.Contact)
            sActualCompanyFieldsUsed = GetActualFields(sCellsWithCompanyField, Section.Company)
            sActualActivityFieldsUsed = GetActualFields(sCellsWithActivityField, Section.Activity)
            sActualGeneralFieldsUsed = GetActualFields(sCellsWithGeneralField, Section.General)

            ' WriteDataFile returns how many per-day activity entries it built. A result of 0
            ' means nothing in the range passed the cleared filter, and in that case no data file
            ' is written.
            Dim lastActivityCount As Integer = WriteDataFile(aList, sett)
            If lastActivityCount = 0 Then
                MessageBox.Show("There are no activities to display. Please check your filter settings.", ThisAddon.Name, MessageBoxButtons.OK)
                Return False
            End If
        End If

        Try

            ' The macro is called by add-in file name and procedure name through Excel's
            ' Application.Run, so the add-in workbook opened in OpenExcel must still be loaded.
            oWorkbook.Application.Run("Addin_Excel_Calendar.xla!AddIn_Start")
        Catch ex As Exception
            MessageBox.Show("Unable to start the Excel Calendar addin!" & vbNewLine & ex.Message & vbNewLine & "", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Excel is made visible before the module drops its references, so the user keeps working
        ' in the instance that Kill_Excel only detaches from.
        oExcel.Visible = True
        Kill_Excel()

        Return True
    End Function
    ''' <summary>
    ''' Walks every defined name in the template workbook and reads the displayed Text of each cell
    ''' in the range it refers to. The text of cells containing [[C:, [[CY:, [[A: or [[G:
    ''' (case-insensitive) is appended to the matching ByRef list. A failure to resolve or read a
    ''' range is logged, and the loop moves on to the next name.
    ''' </summary>
    Private Sub ScanSectionsForFields(ByRef CellsContact() As String, ByRef CellsCompany() As String, ByRef CellsActivity() As String, ByRef CellsGeneral() As String)
        Dim i, j, k As Integer
        Dim CurrentTemp As String = Nothing

        'Find the print area range
        For i = 1 To oWorkbook.Names.Count

            With oWorkbook.Names(i)

                If .Name.ToLower <> "Print_Area" Then

                    Try
                        ' RefersToRange raises an error for names that do not point to a worksheet
                        ' range, such as named constants or formulas.
                        Range = oWorkbook.Names(i).RefersToRange
                    Catch ex As Exception
                        Dim nameName As String = Nothing
                        Try
                            nameName = oWorkbook.names(i).Name
                        Catch
                            ErrorLog.Write("Unable to get name of the " & i & "th name")
                        End Try
                        ErrorLog.Write("Unable to get RefersToRange of " & nameName)
                    End Try
                    Try


                        ' Cells(j, k) is relative to the named range's top-left cell, so j and k
                        ' cover exactly the range's rows and columns.
                        For j = 1 To Range.Rows.Count
                            For k = 1 To Range.Columns.Count
                                CurrentTemp = Range.Cells(j, k).Text
                                ' The four checks are independent rather than Else-chained, so one
                                ' cell is added to every list whose marker it contains.
                                If InStr(CurrentTemp, "[[C:", CompareMethod.Text) > 0 Then
                                    ReDimArray(CellsContact)
                                    CellsContact(CellsContact.GetUpperBound(0)) = CurrentTemp
                                End If
                                If InStr(CurrentTemp, "[[CY:", CompareMethod.Text) > 0 Then
                                    ReDimArray(CellsCompany)
                                    CellsCompany(CellsCompany.GetUpperBound(0)) = CurrentTemp
                                End If
                                If InStr(CurrentTemp, "[[A:", CompareMethod.Text) > 0 Then
                                    ReDimArray(CellsActivity)
                                    CellsActivity(CellsActivity.GetUpperBound(0)) = CurrentTemp
                                End If
                                If InStr(CurrentTemp, "[[G:", CompareMethod.Text) > 0 Then
                                    ReDimArray(CellsGeneral)
                                    CellsGeneral(CellsGeneral.GetUpperBound(0)) = CurrentTemp
                                End If
                            Next
                        Next

                    Catch ex As Exception
                        ErrorLog.Write("Error processing the scan for fields on " & oWorkbook.names(i).Name)
                    End Try
                End If
            End With

        Next
    End Sub
    ''' <summary>
    ''' Grows a string array by one slot, or creates a one-slot array from Nothing. The new last
    ''' slot is empty for the caller to fill, and each call copies the whole array.
    ''' </summary>
    Private Sub ReDimArray(ByRef Arr() As String)
        If Arr Is Nothing Then
            ReDim Arr(0)
        Else
            ReDim Preserve Arr(Arr.GetUpperBound(0) + 1)
        End If

    End Sub
    ''' <summary>
    ''' Releases the module's COM references, inner objects first, then forces a garbage collection
    ''' so the runtime wrappers are freed. This detaches the module from Excel without closing it.
    ''' </summary>
    Private Sub Kill_Excel()

        NAR(Range)
        NAR(oWorkbook)
        NAR(oWorkbookAddin)
        NAR(oBooks)
        oExcel = Nothing
        NAR(oExcel)
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Concatenates the Ids of all processes named EXCEL into one string with no separator; for
    ''' example, Ids 1200 and 3400 give "12003400". With no Excel running the result is Nothing,
    ''' which VB string comparisons treat as empty.
    ''' </summary>
    Public Function GetAlreadyOpenedExcel() As String
        Dim i As Integer
        Dim strHwnd As String = Nothing
        aProcesses = Process.GetProcessesByName("EXCEL")
        For i = 0 To aProcesses.GetUpperBound(0)
            If aProcesses(i) IsNot Nothing Then
                If aProcesses(i).ProcessName = "EXCEL" Then
                    strHwnd = strHwnd + aProcesses(i).Id.ToString
                End If
            End If
        Next
        If (strHwnd = "0") Then
            strHwnd = ""
        End If
        Return strHwnd
    End Function
    ''' <summary>
    ''' Ends every process whose name starts with EXCEL (case-insensitive) and whose Id text does
    ''' not occur inside ExcelHwndsToLeaveOpen. Kill failures, such as a process that has already
    ''' exited or one the user may not end, are ignored.
    ''' </summary>
    Public Sub Kill_Process(ByVal ExcelHwndsToLeaveOpen As String)
        aProcesses = Process.GetProcesses
        Dim i As Integer
        For i = 0 To aProcesses.GetUpperBound(0)
            If InStr(aProcesses(i).ProcessName, "EXCEL", CompareMethod.Text) = 1 Then
                If InStr(ExcelHwndsToLeaveOpen, aProcesses(i).Id.ToString, CompareMethod.Text) = 0 Then
                    Try
                        aProcesses(i).Kill()
                    Catch ex As Exception
                    End Try
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Ends only the Excel processes whose Id text is absent from FirstRunHwnds but present in
    ''' SecondRunHwnds, that is, those that appeared between the two snapshots. Instances in neither
    ''' list are left running.
    ''' </summary>
    Public Sub Kill_Process(ByVal FirstRunHwnds As String, ByVal SecondRunHwnds As String)
        aProcesses = Process.GetProcesses
        Dim i As Integer
        For i = 0 To aProcesses.GetUpperBound(0)
            If InStr(aProcesses(i).ProcessName, "EXCEL", CompareMethod.Text) = 1 Then
                If InStr(FirstRunHwnds, aProcesses(i).Id.ToString, CompareMethod.Text) = 0 Then
                    If InStr(SecondRunHwnds, aProcesses(i).Id.ToString, CompareMethod.Text) > 0 Then
                        Try
                            aProcesses(i).Kill()
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Drops one COM reference count on o through Marshal.ReleaseComObject. Any exception, such as
    ''' the one raised for Nothing or for a non-COM object, is swallowed.
    ''' </summary>
    Private Sub NAR(ByVal o As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
        Catch
        Finally
            o = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Returns 23:59 on the day of Dat: the time is stripped, one day is added and one minute is
    ''' taken off. Multi-day activities are capped at this time for their first day, and a slice
    ''' from 00:00 to it lasts 1439 minutes, which GetDuration reports as 1 day.
    ''' </summary>
    Private Function GetMidnight(ByVal Dat As Date) As Date
        Return DateAdd(DateInterval.Minute, -1, DateAdd(DateInterval.Day, 1, DateValue(Dat)))
    End Function
    ''' <summary>
    ''' Expands the filtered activities into one clsActivity for each day they touch, from
    ''' sett.StartDate through the day before sett.EndDate, and records per-day counts. It then
    ''' writes the data file: a [General] section, an [ActivityTypes] section, and one numbered
    ''' section per entry. Returns the number of entries, or 0 without writing anything when none
    ''' were produced.
    ''' </summary>
    Private Function WriteDataFile(ByVal aList As Act.Framework.Activities.ActivityList, ByVal sett As clsSettings) As Integer
        Dim aCA() As clsActivity = Nothing
        Dim aSpA() As clsSpannedActivity = Nothing
        Dim i, j As Integer
        Dim fld As Act.Framework.ComponentModel.DBFieldDescriptor
        Dim Contact As Act.Framework.Contacts.ContactList
        Dim Company As Act.Framework.Companies.CompanyList
        Dim CA As clsActivity
        Dim sr As StreamWriter
        Dim currentDate, actyDate As Date
        Dim count As Integer
        Dim str As String
        Dim res As String = Nothing
        Dim actyStartDate, actyEndDate As Date
        Dim nextIndexToStart As Integer
        ' Activities that start inside the range, one per activity however many days it spans;
        ' only GetSummary reads this list.
        Dim aCArrayOriginals As New List(Of Act.Framework.Activities.Activity)

        actyDate = sett.StartDate

        ' Treats aList as ordered by occurrence time. Activities that started before the range are
        ' queued as spanned so that their later days are picked up, and the loop stops at the
        ' first activity starting on or after StartDate. nextIndexToStart then points past the
        ' queued ones.
        For i = 0 To aList.Count - 1
            If (sett.ShowCleared = True) OrElse (aList(i).IsCleared = False) Then
                currentDate = DateValue(aList(i).OccurTime)
                If currentDate < sett.StartDate Then

                    AddSpannedActivity(aSpA, New clsSpannedActivity(aList(i)))
                    currentDate = sett.StartDate
                    nextIndexToStart = nextIndexToStart + 1
                Else

                    Exit For
                End If
            End If
        Next


        ' Go through FromDate - 1 and spann activities for this day
        For i = 0 To (DateDiff(DateInterval.Day, sett.StartDate, sett.EndDate.AddDays(-1)))
            ' Days run from StartDate through the day before EndDate. With EndDate seven days
            ' after StartDate, DateDiff gives 6 and the loop visits 7 days, i = 0 to 6.
            currentDate = DateAdd(DateInterval.Day, (i), sett.StartDate) 'adds i days to Date
            count = 0
            ' spann activities
            If aSpA IsNot Nothing Then
                ' Spanned activities are handled first, so each carried-over activity gets its
                ' slice for this day before new starts are added. The slice is built from
                ' actyStartDate and actyEndDate as isDayIn leaves them.
                For j = 0 To aSpA.GetUpperBound(0)
                    If (sett.ShowCleared = True) OrElse (aSpA(j).Activity.IsCleared = False) Then
                        If aSpA(j).Finished = False Then
                            If aSpA(j).isDayIn(currentDate, actyStartDate, actyEndDate) Then
                                AddclsActivity(aCA, New clsActivity(aSpA(j).Activity, actyStartDate, actyEndDate, aSpA(j).Activity.StartTime, aSpA(j).Activity.EndTime))
                                count = count + 1
                            Else
                                ' Once an activity no longer covers the current day, it is marked
                                ' Finished and skipped on every later day, since the days only
                                ' move forward.
                                aSpA(j).Finished = True

                            End If
                        End If
                    End If
                Next
            End If
            ' Scanning restarts at the index of the last activity matched on an earlier day rather
            ' than at 0. That index is checked again, but its date no longer matches, so it is not
            ' added twice.
            For j = nextIndexToStart To aList.Count - 1
                If (sett.ShowCleared = True) OrElse (aList(j).IsCleared = False) Then
                    'IF start date is the currentDate
                    If currentDate = DateValue(aList(j).OccurTime) Then 'This is the [date] we are working on now and there are activities in this day
                        ' Same-day activities keep their own times for both the slice and the
                        ' actual span.
                        If DateValue(aList(j).OccurTime) = DateValue(aList(j).OccurEndTime) Then 'Same day activties
                            AddclsActivity(aCA, New clsActivity(aList(j), aList(j).OccurTime, aList(j).OccurEndTime, aList(j).OccurTime, aList(j).OccurEndTime))
                            count = count + 1
                            aCArrayOriginals.Add(aList(j))

                            nextIndexToStart = j

                        Else 'Multiday activities
                            ' A multi-day activity contributes only its first day here, ending at
                            ' 23:59, and is queued as spanned. The spanned loop produces its
                            ' remaining slices on the following days, and it is not duplicated on
                            ' its start day because that loop ran earlier for the day.
                            AddclsActivity(aCA, New clsActivity(aList(j), aList(j).OccurTime, GetMidnight(currentDate), aList(j).OccurTime, aList(j).OccurEndTime))
                            count = count + 1
                            aCArrayOriginals.Add(aList(j))

                            nextIndexToStart = j
                            AddSpannedActivity(aSpA, New clsSpannedActivity(aList(j)))
                        End If
                    End If
                End If
            Next

            ' Appends this day's entry count; three days with 2, 0 and 3 entries give "2,0,3",
            ' which is written as Days=.
            res = AddToList(res, count)

        Next
        ' With no entries, the method returns before the data file is opened.
        If aCA Is Nothing Then
            Return 0
        End If
        'SubFunction2 - Create the external file
        sr = New StreamWriter(DataFile.Filename, False, System.Text.Encoding.Default)


        ' The General section holds the range, the display flags and the per-day counts. Dates go
        ' through DateToString, so their text does not depend on the current culture.
        sr.WriteLine(cGeneralSection)
        sr.WriteLine("StartDate=" & DateToString(sett.StartDate))
        sr.WriteLine("EndDate=" & DateToString(DateValue(sett.EndDate)))
        sr.WriteLine("EmptyDays=" & sett.DoNotPrintEmpty.ToString)
        sr.WriteLine("WeekEnds=" & sett.DoNotPrintWeekEnds.ToString)
        sr.WriteLine("Colors=" & sett.UseColors.ToString())
        sr.WriteLine("AutoFit=" & sett.AutoFit.ToString)
        sr.WriteLine("Days=" & res)
        Try

            ' General values come only from tokens found in the template; an upper bound of 0
            ' means only the empty placeholder slot is present. Any exception while writing them
            ' is swallowed, so the rest of the file is still written.
            If Not (sActualGeneralFieldsUsed Is Nothing) Then
                If (sActualGeneralFieldsUsed.GetUpperBound(0) > 0) Then
                    ' SubFunction3 - GENERAL SECTION
                    'Write to the file based on what is in sActualGeneralFields
                    For i = 0 To sActualGeneralFieldsUsed.GetUpperBound(0)
                        If sActualGeneralFieldsUsed(i) <> String.Empty Then
                            Select Case sActualGeneralFieldsUsed(i)
                                Case clsGeneralValues.gCurrentUser
                                    sr.WriteLine("G:" & sActualGeneralFieldsUsed(i) & "=" & ACTAPPL.ActFramework.CurrentUser.DisplayName)
                                Case clsGeneralValues.gDBName
                                    sr.WriteLine("G:" & sActualGeneralFieldsUsed(i) & "=" & ACTAPPL.ActFramework.CurrentDatabase)
                                Case clsGeneralValues.gDisplayOptions
                                    Dim sTemp As String = String.Empty
                                    ' Builds a comma-joined description that stays empty when
                                    ' neither option is set.
                                    If sett.DoNotPrintEmpty = True Then
                                        sTemp = "Hide days w/o activities"
                                    End If
                                    If sett.DoNotPrintWeekEnds = True Then
                                        If sTemp = String.Empty Then
                                            sTemp = "Hide Week-Ends"
                                        Else
                                            sTemp = sTemp & ", Hide Week-Ends"
                                        End If
                                    End If
                                    sr.WriteLine("G:" & sActualGeneralFieldsUsed(i) & "=" & sTemp)
                                Case clsGeneralValues.gEndDate
                                    sr.WriteLine("G:" & sActualGeneralFieldsUsed(i) & "=" & DateToString(sett.EndDate))
                                Case clsGeneralValues.gPriorities
                                    sr.WriteLine("G:" & sActualGeneralFieldsUsed(i) & "=" & sett.PrioritiesForDisplay)
                                Case clsGeneralValues.gStartDate
                                    sr.WriteLine("G:" & sActualGeneralFieldsUsed(i) & "=" & DateToString(sett.StartDate))
                                Case clsGeneralValues.gTypes
                                    sr.WriteLine("G:" & sActualGeneralFieldsUsed(i) & "=" & sett.TypesForDisplay)
                                Case clsGeneralValues.gUsers
                                    sr.WriteLine("G:" & sActualGeneralFieldsUsed(i) & "=" & sett.UsersForDisplay)
                                Case clsGeneralValues.gSummary
                                    ' The summary counts only activities starting inside the
                                    ' range, not those carried over from before it.
                                    sr.WriteLine("G:" & sActualGeneralFieldsUsed(i) & "=" & GetSummary(aCArrayOriginals))
                            End Select

                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try


        'write also activity types list
        ' Here just add activity types for contigency at least
        Dim Types() As Act.Framework.Activities.ActivityType = ACTAPPL.ActFramework.Activities.GetActivityTypes
        ' Every activity type is listed as Id=Name, whether or not any entry uses it.
        sr.WriteLine("[ActivityTypes]")
        For i = 0 To Types.GetUpperBound(0)
            sr.WriteLine(Types(i).ActivityTypeId.ToString & "=" & Types(i).Name)
        Next


        'SubFunction 5 - Write CA values
        count = 0
        Try
            ' Entries are numbered from 0 in the order they were built, day by day. The counter
            ' advances only for entries passing the cleared filter, so section numbers stay
            ' consecutive.
            For i = 0 To aCA.GetUpperBound(0) ' aCA is a clsActivity Array
                CA = aCA(i)
                If (sett.ShowCleared = True) OrElse (CA.Activity.IsCleared = False) Then

                    count = count + 1
                    sr.WriteLine("[" & count - 1 & "]")
                    If Not (sActualContactFieldsUsed Is Nothing) Then
                        ' Here we write to the file that we create
                        If sActualContactFieldsUsed.GetUpperBound(0) > 0 AndAlso CA.Activity.ContactCount > 0 Then
                            Dim contIds(CA.Activity.ContactCount - 1) As System.Guid
                            ' Only the first contact of the activity is looked up. Contact and
                            ' company fields come from that contact alone, and an activity with no contact has none.
                            contIds(0) = CA.Activity.ActivityContacts(0).Key
                            Contact = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, contIds)
                            If Not (Contact Is Nothing) Then

                                For j = 0 To sActualContactFieldsUsed.GetUpperBound(0)
                                    If sActualContactFieldsUsed(j) <> String.Empty Then
                                        fld = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(sActualContactFieldsUsed(j))
                                        Try
                                            WriteFieldNameAndValue(Contact(0), cContactPrefix, fld, sr)
                                        Catch ex As Exception
                                        End Try
                                    End If
                                Next
                            End If
                        End If
                    End If


                    ' SubFunction6
                    'Write Company FIELD-VALUES
                    If Not (sActualCompanyFieldsUsed Is Nothing) Then
                        ' Company values come from the company linked to the activity's first
                        ' contact, fetched by that contact's CompanyID.
                        If sActualCompanyFieldsUsed.GetUpperBound(0) > 0 AndAlso CA.Activity.ContactCount > 0 Then
                            Dim contIds(CA.Activity.ContactCount - 1) As System.Guid
                            contIds(0) = CA.Activity.ActivityContacts(0).Key
                            Contact = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, contIds)
                            Company = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, New System.Guid() {Contact(0).CompanyID})
                            If Not (Company Is Nothing) Then

                                For j = 0 To sActualCompanyFieldsUsed.GetUpperBound(0)
                                    If sActualCompanyFieldsUsed(j) <> String.Empty Then
                                        fld = ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptor(sActualCompanyFieldsUsed(j))
                                        Try
                                            ' CompanyFields uses Company as a secondary name

                                            WriteFieldNameAndValue(Company(0), cCompanyPrefix, fld, sr)
                                        Catch ex As Exception
                                            ' When reading the company record fails for the field
                                            ' labelled Company, the company name held on the
                                            ' activity's first contact is written instead, under
                                            ' the same label.
                                            If fld.DisplayName = "Company" Then
                                                Try
                                                    WriteFieldNameAndValue(CA.Activity.ActivityContacts(0).CompanyName, cCompanyPrefix, fld, sr)


                                                Catch
                                                End Try

                                            End If
                                        End Try
                                    End If
                                Next

                            End If
                        End If
                    End If

                    ' SUBFUNCTION7
                    'Write ACTIVITY FIELD VALUES
                    If Not (sActualActivityFieldsUsed Is Nothing) Then
                        ' For the Activity section this list always holds at least the three
                        ' fields seeded by GetActualFields, so this block runs for every entry. A
                        ' failure on one field skips only that line.
                        If sActualActivityFieldsUsed.GetUpperBound(0) > 0 Then
                            For j = 0 To sActualActivityFieldsUsed.GetUpperBound(0)
                                If sActualActivityFieldsUsed(j) <> String.Empty Then
                                    Try
                                        Select Case sActualActivityFieldsUsed(j)
                                            Case clsActivitiesManager.aRegarding
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & CA.Activity.Regarding)
                                            Case clsActivitiesManager.aType
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & CA.Activity.TypeName)
                                            Case clsActivitiesManager.aDetails
                                                ' Details are stored as RTF; the shared RichTextBox
                                                ' converts them to plain text, and line feeds become
                                                ' ~ so the value stays on one line of the file.
                                                rtf.Rtf = CA.Activity.Details
                                                str = rtf.Text
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & str.Replace(vbLf, "~"))
                                            Case clsActivitiesManager.aDuration
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & GetDuration(CA))

                                            Case clsActivitiesManager.aStartTime
                                                ' This field is not localized. It belongs in datafile.
                                                If CA.Activity.IsTimeless Then
                                                    sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & "None")
                                                Else
                                                    ' An entry ending before the range start gets a
                                                    ' midnight time. The constant date has no time part,
                                                    ' so Short Time formats midnight.
                                                    If CA.EndDate < sett.StartDate Then
                                                        sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & Format(DateSerial(2006, 1, 1), "Short Time"))
                                                    Else
                                                        sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & Format(CA.StartDate, "Short Time"))
                                                    End If
                                                End If
                                            Case clsActivitiesManager.aEndTime
                                                If CA.Activity.IsTimeless Then
                                                    sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & "")
                                                Else
                                                    ' Timeless activities get an empty end time; others
                                                    ' get the slice's end, which is 23:59 on the first
                                                    ' day of a multi-day activity.
                                                    sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & Format(CA.EndDate, "Short Time"))
                                                End If

                                            Case clsActivitiesManager.aDate
                                                ' The date is clamped to the range start, so a slice
                                                ' from before StartDate is shown on the first day.
                                                If (CA.StartDate < sett.StartDate) Then
                                                    sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & DateToString(sett.StartDate))
                                                Else
                                                    sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & DateToString(DateValue(CA.StartDate)))
                                                End If

                                            Case clsActivitiesManager.aResources
                                                ' This will return a comma seperated string with the resources
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & actyMgr.GetList(CA.Activity.Resources))
                                            Case clsActivitiesManager.aPriority
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & CA.Activity.PriorityName)

                                            Case clsActivitiesManager.aLocation
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & CA.Activity.Location)

                                            Case clsActivitiesManager.aScheduledWith
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & actyMgr.GetActivityContacts(CA.Activity))
                                            Case clsActivitiesManager.aScheduledFor
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & CA.Activity.AccessorName)
                                            Case clsActivitiesManager.aScheduledBy
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & CA.Activity.ScheduledBy)
                                            Case clsActivitiesManager.aBannerColor
                                                ' The colour is written as decimal R,G,B components,
                                                ' for example 255,0,0.
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & CA.Activity.BannerColor.R & "," & CA.Activity.BannerColor.G & "," & CA.Activity.BannerColor.B)
                                            Case clsActivitiesManager.aIsCleared
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & CA.Activity.IsCleared.ToString)
                                            Case clsActivitiesManager.aSpannedActyStartDate
                                                ' These two dates give the whole activity's actual
                                                ' span, not this day's slice.
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & Format(CA.ActualStartDate, "Short Date"))
                                            Case clsActivitiesManager.aSpannedActyEndDate
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & Format(CA.ActualEndDate, "Short Date"))
                                            Case clsActivitiesManager.aSpannedActyDayNumber
                                                ' The day number shows the slice's position within a
                                                ' multi-day activity; see GetDayNumber.
                                                sr.WriteLine("A:" & sActualActivityFieldsUsed(j) & "=" & CStr(GetDayNumber(CA)))

                                        End Select
                                    Catch ex As Exception
                                    End Try


                                End If
                            Next
                        End If
                    End If
                End If
            Next
            ' The writer is closed in Finally even when writing an entry fails part way.
            sr.Flush()
        Catch ex As Exception
        Finally
            Try
                sr.Close()
            Catch ex As Exception
            End Try
        End Try

        ' Counts all entries built, each of which already passed the cleared filter when it was
        ' collected.
        Return aCA.GetUpperBound(0) + 1

    End Function
    ''' <summary>
    ''' Joins counts with commas. An empty or Nothing start gives just the count: starting from
    ''' Nothing, adding 2 gives "2", and then adding 0 gives "2,0".
    ''' </summary>
    Private Function AddToList(ByVal s As String, ByVal Count As Integer) As String
        If s = String.Empty Then
            s = Count.ToString
        Else
            s = s & "," & Count.ToString
        End If
        Return s
    End Function
    ''' <summary>
    ''' Writes Prefix:DisplayName=value, with the descriptor reading the value from Record. For
    ''' fields whose ACTFieldType is 5, CR-LF pairs are replaced by spaces so the value stays on one
    ''' line.
    ''' </summary>
    Private Sub WriteFieldNameAndValue(ByVal Record As Object, ByVal Prefix As String, ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal sWriter As StreamWriter)
        If Field.ACTFieldType <> 5 Then
            sWriter.WriteLine(Prefix & ":" & Field.DisplayName & "=" & Field.GetValue(Record))
        Else
            sWriter.WriteLine(Prefix & ":" & Field.DisplayName & "=" & Field.GetValue(Record).ToString.Replace(vbCrLf, " "))
        End If

    End Sub
    ''' <summary>
    ''' Overload for when only a text value is at hand, such as the company name fallback; it writes
    ''' the same line format.
    ''' </summary>
    Private Sub WriteFieldNameAndValue(ByVal str As String, ByVal Prefix As String, ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal sWriter As StreamWriter)

        sWriter.WriteLine(Prefix & ":" & Field.DisplayName & "=" & str)

    End Sub
    ''' <summary>
    ''' Finds every [[prefix:key]] token of the given section in a cell's text, uppercases it, maps
    ''' each key through the matching db.fld section with OldIniFile, and returns the distinct
    ''' results sorted. For Contact and the text "[[C:Phone]] [[C:Phone]]", the key PHONE is kept
    ''' once. Slot 0 of the result starts empty.
    ''' </summary>
    Private Function ExtractFields(ByVal sString As String, ByVal s As Section) As String()
        Dim m, j As Integer
        Dim sLimit As String
        Dim eLimit As String
        Dim tempVal As String
        Dim res(0) As String
        Dim IniFil As New OldIniFile(ThisAddon, "db.fld")
        Dim sSection As String = ""
        Dim Prefix As String = ""
        sString = sString.ToUpper
        eLimit = "]]"
        Select Case s
            Case Fenmelix.ACTCalendarToExcel.Section.Contact
                Prefix = cContactPrefix
                sSection = "Contact"
            Case Fenmelix.ACTCalendarToExcel.Section.Company
                Prefix = cCompanyPrefix
                sSection = "Company"
            Case Fenmelix.ACTCalendarToExcel.Section.Activity
                Prefix = cActivityPrefix
                sSection = "Activity"
            Case Fenmelix.ACTCalendarToExcel.Section.General
                Prefix = cGeneralPrefix
                sSection = "General"
        End Select

        sLimit = "[[" & Prefix & ":"
        Do
            ' After m is set to j, the search resumes at the closing ]] and finds the next token.
            ' A start marker without a closing ]] ends the scan.
            m = sString.IndexOf(sLimit, m)
            If m <> -1 Then
                j = sString.IndexOf(eLimit, m)
                If j <> -1 Then
                    tempVal = sString.Substring(m + sLimit.Length, j - m - sLimit.Length).ToUpper
                    tempVal = IniFil.GetKeyValue(sSection, tempVal)
                    ' BinarySearch needs a sorted array, so the array is sorted again after each
                    ' addition.
                    If Array.BinarySearch(res, tempVal) < 0 Then
                        ReDimArray(res)
                        res(res.GetUpperBound(0)) = tempVal
                        Array.Sort(res)
                    End If


                    m = j
                Else
                    m = -1
                End If
            End If

        Loop Until m = -1
        Return res
    End Function
    ''' <summary>
    ''' Writes the field map file in the data folder. [Contact] and [Company] list each field as
    ''' label=Table.Column, while [Activity] and [General] map each fixed name to itself so that
    ''' ExtractFields can look them up the same way. It then records the file path, the data folder
    ''' and the strike-through setting in the registry. If field descriptors cannot be read, an
    ''' error is shown and nothing after that point is written.
    ''' </summary>
    Public Sub ExportFields(ByVal FileName As String)

        Dim sWriter As New StreamWriter(ThisAddon.DataFolder & "\" & FileName, False, System.Text.Encoding.Default)
        Dim fld() As Act.Framework.ComponentModel.DBFieldDescriptor
        Dim sFields() As String

        Dim i As Integer
        Dim key As RegistryKey
        Try
            fld = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptors
        Catch ex As Exception
            MessageBox.Show("Unable to retrieve the Contact field descriptors!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        WriteFieldSection(sWriter, FileName, cContactSection, fld)

        ' Company

        Try
            fld = ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptors
        Catch ex As Exception
            MessageBox.Show("Unable to retrieve the Company field descriptors!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        WriteFieldSection(sWriter, FileName, cCompanySection, fld)

        'Activity
        sFields = New String() {clsActivitiesManager.aDate, clsActivitiesManager.aDetails, clsActivitiesManager.aDuration, _
                                    clsActivitiesManager.aEndTime, clsActivitiesManager.aLocation, clsActivitiesManager.aPriority, _
                                    clsActivitiesManager.aRegarding, clsActivitiesManager.aResources, clsActivitiesManager.aScheduledBy, _
                                    clsActivitiesManager.aScheduledFor, clsActivitiesManager.aScheduledWith, clsActivitiesManager.aStartTime, _
                                    clsActivitiesManager.aType, clsActivitiesManager.aSpannedActyDayNumber, clsActivitiesManager.aSpannedActyEndDate, _
                                    clsActivitiesManager.aSpannedActyStartDate}
        sWriter.WriteLine(cActivitySection)
        For i = 0 To sFields.GetUpperBound(0)
            sWriter.WriteLine(sFields(i) & "=" & sFields(i))
        Next
        'GENERAL
        sFields = New String() {clsGeneralValues.gStartDate, clsGeneralValues.gEndDate, clsGeneralValues.gCurrentUser, clsGeneralValues.gDayDate, clsGeneralValues.gDBName, _
                                clsGeneralValues.gDisplayOptions, clsGeneralValues.gPriorities, _
                                clsGeneralValues.gTypes, clsGeneralValues.gUsers, clsGeneralValues.gSummary}
        sWriter.WriteLine(cGeneralSection)
        For i = 0 To sFields.GetUpperBound(0)
            sWriter.WriteLine(sFields(i) & "=" & sFields(i))
        Next

        sWriter.Flush()
        sWriter.Close()


        key = Registry.CurrentUser.CreateSubKey(EXCEL_REGKEY)

        key.SetValue("FieldListFile", ThisAddon.DataFolder & "\db.fld")
        key.SetValue("AppPath", ThisAddon.DataFolder)
        key.SetValue("DoNotStrikeThrough", curSettings.DoNotStrikeThrough)
    End Sub
    ''' <summary>
    ''' Formats each descriptor as its ToString text followed by =Table.Column. The lines are sorted
    ''' alphabetically and written under SectionName, leaving out any line that contains
    ''' "Act.Framework".
    ''' </summary>
    Private Sub WriteFieldSection(ByVal sWriter As StreamWriter, ByVal FileName As String, ByVal SectionName As String, ByVal sFields() As Act.Framework.ComponentModel.DBFieldDescriptor)
        Dim s(sFields.GetUpperBound(0)) As String
        Dim j As Integer
        Dim fld As Act.Framework.ComponentModel.DBFieldDescriptor

        For j = 0 To sFields.GetUpperBound(0)
            fld = sFields(j)
            s(j) = fld.ToString & "=" & fld.TableName & "." & fld.ColumnName
        Next

        Array.Sort(s)
        sWriter.WriteLine(SectionName)

        For j = 0 To s.GetUpperBound(0)
            If s(j).IndexOf("Act.Framework") = -1 Then

                sWriter.WriteLine(s(j))

            End If

        Next
        sWriter.Flush()
    End Sub
    ''' <summary>
    ''' Resolves the tokens from a section's cells into a sorted, distinct list of field names that
    ''' starts with one empty slot. For the Activity section, banner colour, cleared state and type
    ''' are seeded first, so those values are written for every entry even when the template never
    ''' names them.
    ''' </summary>
    Private Function GetActualFields(ByVal sCellsWithField() As String, ByVal s As Section) As String()
        'SubFunction1
        Dim i, j As Integer
        Dim TempFields() As String
        Dim ActualFields(0) As String
        If s = Section.Activity Then
            ActualFields(0) = clsActivitiesManager.aBannerColor
            ReDim Preserve ActualFields(2)
            ActualFields(1) = clsActivitiesManager.aIsCleared
            ActualFields(2) = clsActivitiesManager.aType
        End If
        If Not (sCellsWithField Is Nothing) Then
            For i = 0 To sCellsWithField.GetUpperBound(0)
                If sCellsWithField(i) <> String.Empty Then
                    TempFields = ExtractFields(sCellsWithField(i), s)
                    If Not (TempFields Is Nothing) Then
                        For j = 0 To TempFields.GetUpperBound(0)
                            If (Not TempFields(j) Is Nothing) Then
                                If (Array.BinarySearch(ActualFields, TempFields(j)) < 0) Then
                                    ReDimArray(ActualFields)
                                    ActualFields(ActualFields.GetUpperBound(0)) = TempFields(j)
                                    Array.Sort(ActualFields)
                                End If
                            End If

                        Next

                    End If
                End If

            Next

        End If

        Return ActualFields
    End Function
    ''' <summary>
    ''' Starts a new Excel instance, opens the calendar add-in and then the template, and leaves
    ''' them in oBooks, oWorkbookAddin and oWorkbook. Editable follows OpenForEdition, so an editing
    ''' run opens the template file itself. Each failure shows a message and returns early.
    ''' </summary>
    Private Sub OpenExcel(ByVal Template As String, ByVal OpenForEdition As Boolean)
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.GetCultureInfo("en-US")

        Try
            oExcel = CreateObject("Excel.Application")
        Catch ex As Exception
            MessageBox.Show(String.Format("Unable to establish communication with Excel!{0}{1}", vbCrLf, ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' The Workbooks collection is kept in oBooks; the two workbook fields hold it only until
        ' Open replaces them.
        oBooks = oExcel.Workbooks
        oWorkbookAddin = oExcel.Workbooks
        oWorkbook = oExcel.Workbooks

        Try
            oWorkbookAddin = oBooks.Open(ThisAddon.DataFolder & "\\Addin_Excel_Calendar.xla", AddToMRU:=False)
        Catch ex As Exception
            MessageBox.Show("The Excel Template Add-In cannot be opened. Make sure it is not already open." & vbNewLine & ex.Message & vbNewLine & ThisAddon.DataFolder & "\\Addin_Excel_Calendar.xla", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        Try
            oWorkbook = oBooks.Open(Template, Editable:=OpenForEdition)
        Catch ex As Exception
            MessageBox.Show("The template " & Template & " cannot be opened.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        System.Threading.Thread.CurrentThread.CurrentCulture = OrigCulture
    End Sub
    ''' <summary>
    ''' Returns BaseName when BaseName.XLS does not exist in the document location, otherwise the
    ''' first free name from BaseName1 to BaseName30000; with Cal.XLS and Cal1.XLS present it
    ''' returns Cal2. If all of those names are taken, BaseName is returned unchanged.
    ''' </summary>
    Private Function GetNameIncremented(ByVal BaseName As String) As String
        Dim i As Integer
        ' Retrieves the document location the same way as the "General Options" section does.
        Dim sLocation As Fenmelix.ACTExpo.ApplicationSettings.Location
        Dim DocPath As String = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DOCUMENT_LOCATION, sLocation)
        Dim fi As IO.FileInfo = New IO.FileInfo(DocPath & "\" & BaseName & ".XLS")
        If fi.Exists Then
            For i = 1 To 30000
                fi = New IO.FileInfo(DocPath & "\" & BaseName & i & ".XLS")
                If Not (fi.Exists) Then Return BaseName & i
            Next
        End If
        Return BaseName
    End Function
    ''' <summary>
    ''' Counts activities by type name, with unknown names counted as custom, and uses singular
    ''' wording for counts of 0 or 1. For 2 calls, 1 meeting, no to-dos and 3 others the result is
    ''' "2 Calls, 1 Meeting, 0 To-do, 3 Custom Activities".
    ''' </summary>
    Private Function GetSummary(ByVal aList As List(Of Act.Framework.Activities.Activity)) As String
        Dim Calls As Integer
        Dim Meetings As Integer
        Dim Tasks As Integer
        Dim Others As Integer
        Dim s As String
        Dim i As Integer
        For i = 0 To aList.Count - 1
            Select Case aList(i).TypeName
                Case "Call"
                    Calls = Calls + 1
                Case "Meeting"
                    Meetings = Meetings + 1
                Case "To-do"
                    Tasks = Tasks + 1
                Case Else
                    Others = Others + 1
            End Select
        Next
        If Calls > 1 Then
            s = Calls.ToString & " Calls, "
        Else
            s = Calls.ToString & " Call, "
        End If
        If Meetings > 1 Then
            s = s & Meetings.ToString & " Meetings, "
        Else
            s = s & Meetings.ToString & " Meeting, "
        End If
        If Tasks > 1 Then
            s = s & Tasks.ToString & " To-dos, "
        Else
            s = s & Tasks.ToString & " To-do, "
        End If
        If Others > 1 Then
            s = s & Others.ToString & " Custom Activities"
        Else
            s = s & Others.ToString & " Custom Activity"
        End If

        Return s
    End Function
    ''' <summary>
    ''' Measures the slice from its own start to its own end, not the whole activity. For example,
    ''' 90 minutes gives IntHours 1 and remainMins 30, so the result is "1 hour 30 minutes".
    ''' </summary>
    Private Function GetDuration(ByVal acty As clsActivity) As String


        Dim DurationInMinutes As Long = DateDiff(DateInterval.Minute, acty.StartDate, acty.EndDate)

        Select Case DurationInMinutes
            Case Is < 60
                If DurationInMinutes = 1 Then
                    Return "1 minute"
                Else
                    Return DurationInMinutes.ToString & " minutes"
                End If
            ' A value of 1439 minutes, a full-day slice ending at 23:59, falls through to Case
            ' Else.
            Case Is < (24 * 60) - 1
                'This means mins > 59 and mins < 1439
                Dim IntHours As Integer = Int(DurationInMinutes / 60)
                Dim remainMins As Integer = DurationInMinutes - (IntHours * 60)
                If remainMins = 0 Then

                    If IntHours = 1 Then

                        Return "1 hour"
                    Else
                        '3 hrs
                        Return IntHours.ToString & " hours"
                    End If
                Else
                    If remainMins = 1 Then
                        If IntHours = 1 Then
                            Return "1 hour 1 minute"
                        Else
                            Return IntHours.ToString & " hours 1 minute"
                        End If
                    Else
                        If IntHours = 1 Then
                            Return "1 hour " & remainMins.ToString & " minutes"
                        Else
                            Return IntHours.ToString & " hours " & remainMins.ToString & " minutes"
                        End If

                    End If
                End If
            Case Else
                ' return "1 day" for full day activities.
                Return "1 day"
        End Select
    End Function
    ''' <summary>
    ''' Gives the slice's 1-based day within its activity. An activity that actually starts two days
    ''' before this slice's date yields 3, and a slice on the start day yields 1.
    ''' </summary>
    Private Function GetDayNumber(ByVal acty As clsActivity) As Integer
        Dim ActyStart As Date = DateValue(acty.StartDate)
        Dim ActualStart As Date = DateValue(acty.ActualStartDate)
        Return DateDiff(DateInterval.Day, ActualStart, ActyStart) + 1
    End Function
    ''' <summary>
    ''' Appends to the array, creating it from Nothing on the first call; each append copies the
    ''' whole array.
    ''' </summary>
    Private Sub AddSpannedActivity(ByRef spA() As clsSpannedActivity, ByVal spActy As clsSpannedActivity)

        If spA Is Nothing Then
            ReDim spA(0)
            spA(0) = spActy
        Else
            ReDim Preserve spA(spA.GetUpperBound(0) + 1)
            spA(spA.GetUpperBound(0)) = spActy
        End If

    End Sub

    ''' <summary>
    ''' Same append pattern as for spanned activities, used for the per-day entries that
    ''' WriteDataFile numbers and writes.
    ''' </summary>
    Private Sub AddclsActivity(ByRef a() As clsActivity, ByVal acty As clsActivity)
        If a Is Nothing Then
            ReDim a(0)
            a(0) = acty
        Else
            ReDim Preserve a(a.GetUpperBound(0) + 1)
            a(a.GetUpperBound(0)) = acty
        End If
    End Sub
    ''' <summary>
    ''' Gives culture-independent date text: "D:(" followed by the year, month and day joined by
    ''' commas, with no time part.
    ''' </summary>
    Private Function DateToString(ByVal d As Date) As String
        Return String.Format("D:({0},{1},{2}", DateAndTime.Year(d), DateAndTime.Month(d), DateAndTime.Day(d))
    End Function
End Module
