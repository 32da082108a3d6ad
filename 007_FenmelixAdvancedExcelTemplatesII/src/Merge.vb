' Fills an Excel template with ACT! record data and saves the result as Excel or PDF, either one
' file per record or one workbook with a sheet set per record. GenerateDocument drives the work:
' for each record, LoadSourceRecordData fills dictionaryPlaceholdersData,
' GetNewNameBasedOnNamingConvention builds a unique target path, and MergeData replaces every
' [[...]] placeholder in a working copy of the template and saves it. In the single-file modes,
' each further record is merged into a temporary workbook, and its sheets are copied into the
' first record's file with a numeric suffix. The result is then either opened or attached to the
' records. Once the autonumber placeholder has been used, the number advances after each merge.
' The PDF path passes the workbook through an automated Excel instance and ends that process by
' its ID.
Imports Fenmelix.ACTExpo
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports GemBox.Spreadsheet
Imports System.Text.RegularExpressions

''' <summary>
''' Holds the merge settings and the per-record placeholder values; the constructor sets Template
''' and MergeType, and GenerateDocument reads the other public properties, so they must be set
''' before it runs.
''' </summary>
Public Class Merge

    ''' <summary>
    ''' Set by LoadSourceRecordData only when an [[V:AutoNumber]] placeholder took its value from
    ''' AutoNumber.NextNumber; IncrementAutoNumber checks it after each merge, and nothing here
    ''' clears it again.
    ''' </summary>
    Private autoNumberWasUsed As Boolean
#Region " Properties "
    ''' <summary>
    ''' Target output format; MergeData and the naming convention read it to choose the save path
    ''' and the extension.
    ''' </summary>
    Public Enum FormatOfFile
        Excel
        PDF
    End Enum

    ''' <summary>
    ''' SingleRecord and MultipleRecordsSingleFile both end in one workbook; MultipleFiles writes
    ''' and attaches one file per record.
    ''' </summary>
    Public Enum TypeOfMerge
        SingleRecord
        MultipleRecordsSingleFile
        MultipleFiles
    End Enum

    Public Property MergeType As TypeOfMerge
    Public Property Template As Template
    ''' <summary>
    ''' Untyped and used late-bound: GenerateDocument fills it from the current view and reads it
    ''' with RecordList(n) and .Count.
    ''' </summary>
    Public Property RecordList
    Public Property AutoNumber As Autonumber
    ''' <summary>
    ''' When not empty, it takes priority over AutoNumber.NextNumber as the number put into the
    ''' syntax; IncrementAutoNumber advances it in its branch for a missing AutoNumber object.
    ''' </summary>
    Public Property AutoNumberReplacementValue As String
    Public Property OpenDocument As Boolean
    ''' <summary>
    ''' Maps each Placeholder to its value for the record being merged; LoadSourceRecordData clears
    ''' and refills it before every MergeData call, and MergeData only reads it.
    ''' </summary>
    Public Property dictionaryPlaceholdersData As DictionaryPlaceholderValue
    Public Property FileFormat As FormatOfFile

    Private nextNumberToBeUsed As String

    ''' <summary>
    ''' Builds the autonumber text by putting the number in place of "[#]" in AutoNumber.Syntax,
    ''' e.g. Syntax "Q-[#]" with NextNumber "007" gives "Q-007". Returns Nothing when no AutoNumber
    ''' is set, even if AutoNumberReplacementValue has a value.
    ''' </summary>
    Public ReadOnly Property AutoNumberValue As String
        Get
            AutoNumberValue = Nothing
            If Not AutoNumber Is Nothing Then
                If AutoNumberReplacementValue <> String.Empty Then
                    AutoNumberValue = AutoNumber.Syntax.Replace("[#]", AutoNumberReplacementValue)
                Else
                    AutoNumberValue = AutoNumber.Syntax.Replace("[#]", AutoNumber.NextNumber)
                End If
            End If
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The placeholder dictionary is created here once and reused for every record of every later
    ''' merge.
    ''' </summary>
    Sub New(template As Template, mergeType As TypeOfMerge)
        Me.Template = template
        dictionaryPlaceholdersData = New DictionaryPlaceholderValue()

        Me.MergeType = mergeType
    End Sub

    ''' <summary>
    ''' Entity type of the ACT! view the merge started from; it is set at the start of
    ''' GenerateDocument, decides which Table.Field tokens of the naming convention apply, and tags
    ''' each attachment.
    ''' </summary>
    Private currentTable As ACTFunctions.TableType

    ''' <summary>
    ''' Returns False when any record's file could not be named or merged; in MultipleFiles mode a
    ''' failure does not stop the loop, so the remaining records are still processed. The value
    ''' starts True and is only ever lowered, since "X And True" leaves X unchanged.
    ''' </summary>
    Public Function GenerateDocument() As Boolean

        'The return value
        GenerateDocument = True

        ' The monitor flag is passed on only for the record that is current in the ACT! view.
        Dim useMonitor As Boolean = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.USE_MONITOR)

        currentTable = ACTFunctions.GetMainEntityTypeFromView(Plugin.ACTAPPL)
        Dim FolderName As String
        ' An autonumber with its own default location overrides the configured document folder.
        If Not AutoNumber Is Nothing AndAlso AutoNumber.DefaultDocumentLocation <> String.Empty Then
            FolderName = AutoNumber.DefaultDocumentLocation
        Else
            FolderName = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DOCUMENT_FOLDER)
        End If

        Select Case MergeType
            Case TypeOfMerge.MultipleFiles

                ' Every record of the current list view is merged, each into its own file.
                RecordList = ACTFunctions.GetCurrentRecordList(Plugin.ACTAPPL)

                For Each Record In RecordList
                    LoadSourceRecordData(Record, useMonitor AndAlso ACTFunctions.isCurrentRecord(Plugin.ACTAPPL, Record))
                    ' False lets the extension follow FileFormat, so in this mode a PDF target
                    ' ends in ".PDF" and MergeData takes its PDF branch.
                    Dim FileName As String = GetNewNameBasedOnNamingConvention(Record, currentTable, False, FolderName)
                    ' An empty name means every token and character of the convention resolved to
                    ' nothing; the record is skipped with a message, and the overall result
                    ' becomes False.
                    If FileName = String.Empty Then
                        MessageBox.Show($"The merged file name for record {ACTFunctions.GetName(Record)} would be empty, based on your naming convention. Please check your naming convention.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        GenerateDocument = False
                    Else
                        ' Only a successfully merged file is attached to its record.
                        If MergeData(FileName) Then
                            Dim returnedData As ReturnedData = New ReturnedData
                            returnedData.MainSourceRecordType = currentTable
                            returnedData.MainRecordID = Record.ID.ToString
                            returnedData.AttachmentPath = FileName
                            CreateAttach(returnedData, Template.Settings.AttachmentType, True)
                            GenerateDocument = GenerateDocument And True
                        Else
                            GenerateDocument = False
                        End If
                    End If
                Next

                ' The confirmation text depends on where the attachments went; with the
                ' confirmation setting off, an embedded sound plays instead, and a failure in any
                ' record gives one generic error message.
                If GenerateDocument Then
                    If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SHOW_ATTACH_CONFIRMATION) Then
                        Select Case Template.Settings.AttachmentType
                            Case TemplateSettings.TypeOfAttachment.DocumentAsFile
                                MessageBox.Show($"The {RecordList.count} files have been successfully attached to the Documents tabs.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Case TemplateSettings.TypeOfAttachment.DocumentsTabAsShortcut
                                MessageBox.Show($"The {RecordList.count} shortcuts have been successfully attached to the Documents tabs.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Case TemplateSettings.TypeOfAttachment.HistoryTabAsFile
                                MessageBox.Show($"The {RecordList.count} files have been successfully attached to the History tabs.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Case TemplateSettings.TypeOfAttachment.HistoryTabAsShortcut
                                MessageBox.Show($"The {RecordList.count} shortcuts have been successfully attached to the History tabs.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Select
                    Else
                        Dim reader As System.IO.Stream
                        ' The manifest resource name is the assembly's simple name (the part of
                        ' FullName before the first comma) followed by ".radar.wav".
                        reader = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(",")(0) & ".radar.wav")
                        Sounds.PlaySound(reader)
                    End If
                Else
                    MessageBox.Show("An error occurred. Not all files were created successfully.")
                End If

            ' Both modes produce one workbook: the first record fills the target file itself, and
            ' every further record adds copies of its sheets.
            Case Merge.TypeOfMerge.SingleRecord, Merge.TypeOfMerge.MultipleRecordsSingleFile
                Dim TempResult As New List(Of String)
                Dim TempRecordIndex As New List(Of Integer)
                Dim iCount As Int32
                ' Maps each sheet name of the final workbook to the ACT! record ID it was merged
                ' from; CreateSheetFileName writes it out for the opener.
                Dim dictionarySheetName_RecordID As Dictionary(Of String, String) = New Dictionary(Of String, String)
                If MergeType = TypeOfMerge.SingleRecord Then
                    RecordList = ACTFunctions.GetCurrentRecordAsRecordList(Plugin.ACTAPPL)
                    ' A Nothing list aborts the merge, and the function then returns its initial
                    ' True value.
                    If RecordList Is Nothing Then
                        MessageBox.Show("Operation aborted. Unable to get the current record!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return GenerateDocument
                    End If
                Else
                    RecordList = ACTFunctions.GetCurrentRecordList(Plugin.ACTAPPL)
                End If

                ' True forces the template's own extension, because every record is first merged
                ' as a workbook and any PDF conversion happens only after the sheets are combined.
                Dim FileName As String = GetNewNameBasedOnNamingConvention(RecordList(0), currentTable, True, FolderName)
                If FileName = String.Empty Then
                    MessageBox.Show($"The merged file name for record {ACTFunctions.GetName(RecordList(0))} would be empty, based on your naming convention. Please check your naming convention.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                Else
                    ' info is used only for its Extension, which the temporary per-record files
                    ' take over so they load as the same workbook type.
                    Dim info As New System.IO.FileInfo(FileName)

                    'Add the first record's data
                    LoadSourceRecordData(RecordList(0), useMonitor AndAlso ACTFunctions.isCurrentRecord(Plugin.ACTAPPL, RecordList(0)))
                    Dim FormatOfFileEntered As FormatOfFile = FileFormat
                    ' FileFormat is forced to Excel so every MergeData call saves a combinable
                    ' workbook; the requested format is restored on both the success and the
                    ' failure path.
                    FileFormat = FormatOfFile.Excel
                    If MergeData(FileName) Then
                        For iCount = 1 To RecordList.Count - 1
                            ' Path.GetTempFileName creates an empty .tmp file; only its name is
                            ' reused with the template extension, so that empty .tmp file is
                            ' deleted later next to the merged temporary file.
                            Dim TempConsolidateResult As String = IO.Path.GetTempFileName
                            Dim tempFileInfo As New IO.FileInfo(TempConsolidateResult)
                            ' e.g. "...\tmpA1B2.tmp" with template extension ".xlsx" becomes
                            ' "...\tmpA1B2.xlsx".
                            TempConsolidateResult = TempConsolidateResult.Replace(tempFileInfo.Extension, info.Extension)

                            LoadSourceRecordData(RecordList(iCount), useMonitor AndAlso ACTFunctions.isCurrentRecord(Plugin.ACTAPPL, RecordList(iCount)))
                            ' A record whose merge fails is left out of TempResult and
                            ' TempRecordIndex, so its sheets are never added, and the overall
                            ' result becomes False.
                            If MergeData(TempConsolidateResult) Then
                                TempResult.Add(TempConsolidateResult)
                                ' Keeps the RecordList position behind each temporary file,
                                ' because after a failed record the TempResult positions and the
                                ' record positions differ.
                                TempRecordIndex.Add(iCount)
                                GenerateDocument = GenerateDocument And True
                            Else
                                GenerateDocument = False
                            End If
                        Next
                        ' Restores the requested format before the PDF conversion below reads it.
                        FileFormat = FormatOfFileEntered
                        If RecordList.Count > 0 Then
                            Dim oExcelFile As ExcelFile = ExcelFile.Load(FileName)

                            ' The first record's sheets keep their template names.
                            For Each ExcelSheet As ExcelWorksheet In oExcelFile.Worksheets
                                'Add the first record's sheet's name and it's record ID
                                dictionarySheetName_RecordID.Add(ExcelSheet.Name, RecordList(0).ID.ToString)
                            Next

                            Dim iRecordCounter As Integer
                            For iRecordCounter = 0 To TempResult.Count - 1
                                Dim oExcelFileEntered = ExcelFile.Load(TempResult(iRecordCounter))
                                For Each ExcelSheet As ExcelWorksheet In oExcelFileEntered.Worksheets
                                    ' The suffix counts successful temporary files, not record
                                    ' positions: with three records and a template sheet "Quote",
                                    ' the second and third records add "Quote(1)" and "Quote(2)".
                                    Dim SheetName As String = $"{ExcelSheet.Name}({iRecordCounter + 1})" ' append record order to sheet name to avoid duplicate sheet names in the tabs
                                    oExcelFile.Worksheets.AddCopy(SheetName, ExcelSheet)
                                    ' TempRecordIndex gives back the record position, so the ID
                                    ' matches the right record even if an earlier record failed to
                                    ' merge.
                                    dictionarySheetName_RecordID.Add(SheetName, RecordList(TempRecordIndex(iRecordCounter)).ID.ToString)
                                Next

                                Try
                                    Dim fi As New IO.FileInfo(TempResult(iRecordCounter))
                                    fi.Delete()
                                    ' Also deletes the empty .tmp file that GetTempFileName
                                    ' created under the same base name; cleanup errors are
                                    ' ignored.
                                    IO.File.Delete(IO.Path.ChangeExtension(fi.FullName, ".tmp"))
                                Catch ex As Exception
                                    'Do nothing
                                End Try
                            Next

                            ' The combined workbook overwrites the first record's file, so
                            ' FileName now holds every record's sheets.
                            oExcelFile.Save(FileName)
                        End If


                        Dim RealFilePath As String = Nothing
                        ' With PDF requested, the combined workbook is exported as one PDF, and
                        ' the workbook file is then deleted, so only the PDF remains.
                        If FileFormat = FormatOfFile.PDF Then
                            Dim EF = ExcelFile.Load(FileName)

                            ' e.g. "C:\Docs\Quote.xlsx" with extension ".xlsx" becomes
                            ' "C:\Docs\Quote.PDF".
                            RealFilePath = FileName.Replace(Template.Extension, ".PDF")

                            ' EntireWorkbook exports every sheet, including the copies added for
                            ' later records, not just the active one.
                            Dim PDFOptions As New PdfSaveOptions With {.SelectionType = SelectionType.EntireWorkbook}
                            EF.Save(RealFilePath, PDFOptions)

                            Try
                                Dim fi As New IO.FileInfo(FileName)
                                fi.Delete()
                            Catch ex As Exception
                                'Do nothing
                            End Try
                        Else
                            RealFilePath = FileName
                        End If

                        ' The file is either opened or attached to every record; this branch never
                        ' does both.
                        If OpenDocument Then
                            If FileFormat = FormatOfFile.Excel Then

                                ' The sheet-to-record list file is built only for Excel output.
                                Dim tempListFile As String = CreateSheetFileName(dictionarySheetName_RecordID)

                                'Need the Add-on itself would run as monitor to open the file. Doing that will help us track the workbook open/close event
                                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_TEMPLATE, Template.Filename, ApplicationSettings.Location.ThisUserOnThisMachine)
                                ' These per-user settings are all written before Listen and
                                ' OpenFile are called.
                                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_OPENMODE, "Merge", ApplicationSettings.Location.ThisUserOnThisMachine)
                                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_SOURCERECORDTYPE, CStr(CInt(currentTable)), ApplicationSettings.Location.ThisUserOnThisMachine)
                                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_RETURNFILE, IO.Path.Combine(Plugin.ThisAddon.DataFolder, "Return.fld"), ApplicationSettings.Location.ThisUserOnThisMachine)

                                modConnectionExcel.Listen()
                                Plugin.OpenFile(RealFilePath, tempListFile)
                            Else
                                Plugin.OpenFile(RealFilePath)
                            End If
                        Else
                            ' Every record of the list receives the same combined file; the last
                            ' argument is True only when more than one record shares it.
                            For iCount = 0 To RecordList.count - 1
                                Dim returnedData As ReturnedData = New ReturnedData
                                returnedData.MainSourceRecordType = currentTable
                                returnedData.MainRecordID = RecordList(iCount).ID.ToString
                                returnedData.AttachmentPath = RealFilePath
                                CreateAttach(returnedData, Template.Settings.AttachmentType, RecordList.count > 1)
                            Next
                        End If

                    Else
                        FileFormat = FormatOfFileEntered
                        GenerateDocument = False
                    End If

                End If

        End Select

    End Function

    ''' <summary>
    ''' Writes an INI-style list, a "[Sheets]" header and then one "SheetName=RecordID" line per
    ''' entry, e.g. "Quote(1)=" followed by that record's ID, and returns the temporary file's path.
    ''' </summary>
    Private Function CreateSheetFileName(dictionarySheetName_RecordID As Dictionary(Of String, String)) As String

        'Create a temporary file where we will save the list of sheets that will be open in the same workbook together with their matching ID in ACT!
        Dim sFileName As String = IO.Path.GetTempFileName
        ' Opening in append mode has no effect on content, because GetTempFileName has just
        ' created the file empty.
        Dim SR As New IO.StreamWriter(sFileName, True)
        SR.AutoFlush = True
        SR.WriteLine("[Sheets]")
        For Each KeyValue As KeyValuePair(Of String, String) In dictionarySheetName_RecordID
            SR.WriteLine($"{KeyValue.Key}={KeyValue.Value}")
        Next
        SR.Close()

        CreateSheetFileName = sFileName

    End Function

    ''' <summary>
    ''' Merges dictionaryPlaceholdersData into a fresh load of Template.TempCopy and saves it to
    ''' filename, as a workbook or, in PDF mode, as a PDF; it returns False only when the final save
    ''' fails. After a successful save, the working copy is deleted, Template.TempCopy is cleared,
    ''' and IncrementAutoNumber runs; a failed save returns before these steps.
    ''' </summary>
    Private Function MergeData(filename As String) As Boolean

        MergeData = True

        Dim ef As ExcelFile = ExcelFile.Load(Template.TempCopy)

        For Each ws As ExcelWorksheet In ef.Worksheets

            Dim ECR As CellRange = Nothing

            'Determine the coverage of the document in the current sheet
            '----------------------------------------------------------
            'The UsedRange is the default value. However,
            'we will check if bookmark is defined to speed up the scanning process
            For Each nr As NamedRange In ws.NamedRanges
                ' A sheet-level range named "areatoscan", in any casing, limits the scan;
                ' otherwise GetUsedCellRange(True) is used.
                If nr.Name.ToLower = "areatoscan" Then
                    ECR = nr.Range
                    Exit For
                End If
            Next
            If ECR Is Nothing Then ECR = ws.GetUsedCellRange(True)
            '----------------------------------------------------------

            If Not ECR Is Nothing Then

                'We go for upper/left to right/bottom
                Dim i, j As Integer

                'This list will contain the list of rows that will have to be removed if it contains placeholders with Opportunity or Product record type that are empty
                Dim RowsWhereEveryCellsAreEmpty As New List(Of Integer)

                'We get in specific order, regarding the template object
                For i = ECR.FirstRowIndex To ECR.LastRowIndex
                    ' Despite its name, EmptyRow only records that row i is already in
                    ' RowsWhereEveryCellsAreEmpty, so each row is listed once however many
                    ' Opportunity or Product placeholders it holds.
                    Dim EmptyRow As Boolean = False
                    For j = ECR.FirstColumnIndex To ECR.LastColumnIndex
                        Dim Cell As ExcelCell = Nothing
                        ' Errors when reading a cell are swallowed, and that cell is simply
                        ' skipped.
                        Try
                            Cell = ws.Cells(i, j)
                        Catch ex As Exception
                            'No problem
                        End Try

                        If Not Cell Is Nothing AndAlso Not Cell.Value Is Nothing Then

                            ' Non-greedy, so "[[C:Name]] [[C:City]]" yields two matches rather
                            ' than one spanning both.
                            Dim Result As MatchCollection = Regex.Matches(Cell.Value.ToString, "\[\[(.*?)\]\]")
                            For Each Match As System.Text.RegularExpressions.Match In Result
                                ' Each match becomes a Placeholder that is looked up by value; a
                                ' placeholder with no entry is replaced by empty text.
                                Dim PH As Placeholder = New Placeholder(Match.Value)
                                If dictionaryPlaceholdersData.ContainsKey(PH) Then
                                    If TypeOf (dictionaryPlaceholdersData.Item(PH)) Is String AndAlso dictionaryPlaceholdersData.Item(PH).ToString.StartsWith("file://") Then
                                        Dim ImageFilePath As String = dictionaryPlaceholdersData.Item(PH).ToString.Replace("file://", "")
                                        Dim Row As ExcelRow = ws.Rows(i)
                                        Dim Column As ExcelColumn = ws.Columns(j)
                                        Dim Pic As ExcelPicture = ws.Pictures.Add(ImageFilePath, New AnchorCell(Column, Row, True))
                                        ' Move mode makes the picture follow its cell when rows or
                                        ' columns shift, without resizing it.
                                        Pic.Position.Mode = PositioningMode.Move
                                        UpdateCell(Cell, PH, "")
                                    Else
                                        'We got the value
                                        UpdateCell(Cell, PH, dictionaryPlaceholdersData.Item(PH))
                                    End If
                                Else
                                    'We didn't get a value
                                    UpdateCell(Cell, PH, "")
                                End If

                                ' Rows holding Opportunity or Product placeholders become
                                ' candidates for hiding when DeleteBlankLines is on; whether they
                                ' really are empty is checked only after the whole area is merged.
                                If Not EmptyRow AndAlso (PH.Type = Placeholder.TypeOfPlaceholder.Opportunity OrElse PH.Type = Placeholder.TypeOfPlaceholder.Product) Then
                                    EmptyRow = True
                                    RowsWhereEveryCellsAreEmpty.Add(i)
                                End If
                            Next


                        End If
                    Next
                Next

                'Do we need to delete empty rows? But if removing a row would not leave this area empty, then we don't remove the row
                If Template.Settings.DeleteBlankLines AndAlso RowsWhereEveryCellsAreEmpty.Count > 0 Then
                    Dim RowsReallyWhereEveryCellsAreEmpty As New List(Of Integer)

                    ' A candidate row is hidden only if every cell across the scan area's columns
                    ' ended up Nothing or an empty string, e.g. a product line whose fields all
                    ' resolved to empty.
                    For i = 0 To RowsWhereEveryCellsAreEmpty.Count - 1
                        Dim EveryCellAreEmpty As Boolean

                        For j = ECR.FirstColumnIndex To ECR.LastColumnIndex
                            Dim Cell As ExcelCell = Nothing
                            Try
                                Cell = ws.Cells(RowsWhereEveryCellsAreEmpty(i), j)
                            Catch ex As Exception
                                'No problem
                            End Try
                            If Not Cell Is Nothing AndAlso Cell.Value Is Nothing OrElse (TypeOf (Cell.Value) Is String AndAlso Cell.Value = String.Empty) Then
                                EveryCellAreEmpty = True
                            Else
                                EveryCellAreEmpty = False
                                Exit For
                            End If
                        Next
                        If EveryCellAreEmpty Then RowsReallyWhereEveryCellsAreEmpty.Add(RowsWhereEveryCellsAreEmpty(i))
                    Next

                    'Start from the end to hide the empty rows
                    For i = RowsReallyWhereEveryCellsAreEmpty.Count - 1 To 0 Step -1
                        ' Rows are hidden by setting their height to 0 rather than deleted, so row
                        ' indexes and the layout of later rows stay unchanged.
                        ws.Rows(RowsReallyWhereEveryCellsAreEmpty(i)).Height = 0
                    Next
                End If
            End If
        Next
        ' Only Excel and PDF are handled; a failed save returns False before the working copy is
        ' deleted and before the autonumber advances.
        Select Case FileFormat
            Case FormatOfFile.Excel
                Try
                    ef.Save(filename)
                Catch ex As Exception
                    MessageBox.Show($"Unable to save the file at {filename}.{vbCrLf}{vbCrLf}Cause: {ex.Message}", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try
            Case FormatOfFile.PDF
                Dim RealFilePath As String
                Dim StayHere As Boolean
                ' StayHere is True when filename does not end in uppercase ".PDF", a
                ' case-sensitive test; then the intermediate keeps filename's path and is not
                ' deleted afterwards. In GenerateDocument's PDF flow, the name ends in ".PDF", so
                ' StayHere stays False.
                If Not filename.EndsWith(".PDF") Then
                    'Nothing to do here
                    StayHere = True
                End If
                ' For "C:\Docs\Quote.PDF" and extension ".xlsx", the intermediate is
                ' "C:\Docs\Quote.xlsx", or e.g. "Quote1.xlsx" if that file already exists, so no
                ' existing workbook is overwritten.
                RealFilePath = filename.Replace(".PDF", Template.Extension)
                If Not StayHere Then RealFilePath = GetIncrementedFileNameIfNecessary(RealFilePath)
                ef.Save(RealFilePath)


                ' The IDs of Excel processes already running are recorded before automation
                ' starts, so the process created by CreateObject can be told apart and ended later
                ' without closing other Excel instances.
                Dim oldProcesses As String = GetAlreadyOpenedExcel()
                Dim excel

                excel = CreateObject("Excel.Application")

                ' The new process is looked up right after CreateObject; an empty result makes
                ' KillExcelProcess do nothing.
                Dim hnd As String = GetNewProcess(oldProcesses)


                excel.Visible = False
                excel.DisplayAlerts = False
                ' Excel opens and re-saves the intermediate workbook before GemBox loads it again
                ' for the PDF export; Visible and DisplayAlerts are off, so no window or prompt
                ' appears.
                With excel.Workbooks.Open(RealFilePath)
                    .Save()
                    .Close(True)
                End With
                excel.Quit()

                excel = Nothing


                ' Ends the automation process by ID if Quit left it running; errors are ignored.
                KillExcelProcess(hnd)

                ef = ExcelFile.Load(RealFilePath)
                Dim PDFOptions As New PdfSaveOptions With {.SelectionType = SelectionType.EntireWorkbook}
                Try
                    ' EntireWorkbook exports every sheet, not just the active one.
                    ef.Save(filename, PDFOptions)
                Catch ex As Exception
                    MessageBox.Show($"Unable to save the file at {filename}.{vbCrLf}{vbCrLf}Cause: {ex.Message}", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                ' Only a separate intermediate is deleted; when StayHere is True, that path is the
                ' output itself, now holding the PDF.
                If StayHere = False Then
                    Try
                        Dim fi1 As New IO.FileInfo(RealFilePath)
                        fi1.Delete()
                    Catch ex As Exception
                        'Do nothing
                    End Try
                End If
        End Select

        ' The template's working copy is deleted after every successful save, and a failed delete
        ' is ignored; Template.TempCopy is cleared either way.
        Dim fi As New IO.FileInfo(Template.TempCopy)
        Try
            fi.Delete()
        Catch ex As Exception
            'Do nothing
        End Try

        Template.TempCopy = Nothing

        ' Advances the number only if the flag is set; once an earlier record has set it, a record
        ' without an [[V:AutoNumber]] placeholder still advances it.
        IncrementAutoNumber()

    End Function

    ''' <summary>
    ''' Adds one to the stored number and left-pads it with zeros to keep its original width: "007"
    ''' becomes "008", "099" becomes "100", and "999" becomes "1000" with no padding needed. CDbl
    ''' throws on a non-numeric value, and nothing here catches it.
    ''' </summary>
    Private Sub IncrementAutoNumber()
        If autoNumberWasUsed Then
            If Not AutoNumber Is Nothing Then
                If AutoNumber.NextNumber <> String.Empty Then
                    ' The Double result becomes a String through the implicit conversion on
                    ' assignment.
                    Dim newNumber As String = CDbl(AutoNumber.NextNumber) + 1
                    Dim Length = AutoNumber.NextNumber.Length
                    If newNumber.Length < Length Then
                        newNumber = New String("0", Length - newNumber.Length) & newNumber
                    End If
                    AutoNumber.NextNumber = newNumber
                End If
            Else
                'Only Autonumber in ACT!
                If AutoNumberReplacementValue <> String.Empty Then
                    ' The same increment and padding, applied to AutoNumberReplacementValue when
                    ' no AutoNumber object is set.
                    Dim newNumber As String = CDbl(AutoNumberReplacementValue) + 1
                    Dim Length = AutoNumberReplacementValue.Length
                    If newNumber.Length < Length Then
                        newNumber = New String("0", Length - newNumber.Length) & newNumber
                    End If
                    AutoNumberReplacementValue = newNumber
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds dictionaryPlaceholdersData for one record. Because AddPlaceholderValue skips keys
    ''' already present, a placeholder found in several lists keeps the value from the first list,
    ''' in the order contact, company, group, opportunity, my record.
    ''' </summary>
    Private Sub LoadSourceRecordData(record As Object, useMonitor As Boolean)

        If AutoNumber IsNot Nothing Then
            nextNumberToBeUsed = AutoNumber.NextNumber
        Else
            nextNumberToBeUsed = AutoNumberReplacementValue
        End If

        dictionaryPlaceholdersData.Clear()
        For Each Placeholder As Placeholder In Template.ContactPlaceholders
            AddPlaceholderValue(Placeholder, record, useMonitor)
        Next
        For Each Placeholder As Placeholder In Template.CompanyPlaceholders
            AddPlaceholderValue(Placeholder, record, useMonitor)
        Next
        For Each Placeholder As Placeholder In Template.GroupPlaceholders
            AddPlaceholderValue(Placeholder, record, useMonitor)
        Next
        For Each Placeholder As Placeholder In Template.OpportunityPlaceholders
            AddPlaceholderValue(Placeholder, record, useMonitor)
        Next
        For Each Placeholder As Placeholder In Template.MyRecordPlaceholders
            ' My-record placeholders always read from the logged-in user's contact, not from the
            ' merged record, and never use the monitor.
            AddPlaceholderValue(Placeholder, Plugin.ACTAPPL.ActFramework.CurrentUser.Contact, False)
        Next

        For Each Placeholder As Placeholder In Template.VariablePlaceholders
            Select Case Placeholder.Syntax
                ' The autonumber is flagged for increment and written back to the record only when
                ' it comes from AutoNumber.NextNumber; a supplied replacement value is used as is.
                Case "[[V:AutoNumber]]"
                    If Not dictionaryPlaceholdersData.ContainsKey(Placeholder) Then
                        dictionaryPlaceholdersData.Add(Placeholder, AutoNumberValue)
                        If Not AutoNumber Is Nothing AndAlso AutoNumberReplacementValue = String.Empty Then
                            'We will need to increment
                            autoNumberWasUsed = True
                            'We will need to write this autonumber value to ACT! if the AutoNumberTransferField is properly defined
                            WriteAutoNumberToAct(record, AutoNumberValue)
                        End If
                    End If
                Case "[[V:Today's Date]]"
                    ' Stored as a DateTime, so UpdateCell can put a real date into a cell that
                    ' holds only this placeholder.
                    If Not dictionaryPlaceholdersData.ContainsKey(Placeholder) Then dictionaryPlaceholdersData.Add(Placeholder, DateTime.Now)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Writes the autonumber into the ACT! field named by AutoNumberTransferField. A Number field
    ''' receives CInt of the text, so a value like "Q-007" fails the conversion and the write is
    ''' silently skipped; any other field type gets the text unchanged.
    ''' </summary>
    Private Sub WriteAutoNumberToAct(record As Object, autoNumberValue As String)
        If Template.Settings.AutoNumberTransferField <> String.Empty Then
            'Try to get the field
            Dim DBFieldDescriptor As DBFieldDescriptor = Nothing
            Try
                ' An unknown field name leaves the descriptor Nothing, and nothing is written.
                DBFieldDescriptor = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(Template.Settings.AutoNumberTransferField, True)
            Catch ex As Exception
                'No problem, this means that the AutoNumberTransferField is probably invalid
            End Try
            If Not DBFieldDescriptor Is Nothing Then
                Try
                    Select Case DBFieldDescriptor.ACTFieldType
                        Case FieldDataType.Number
                            'Integer
                            DBFieldDescriptor.SetValue(record, CInt(autoNumberValue))
                        Case Else
                            'Text
                            DBFieldDescriptor.SetValue(record, autoNumberValue)
                    End Select

                    ' update is called late-bound on the Object parameter, and the loaded views
                    ' are then refreshed so they show the new value.
                    record.update
                    Plugin.ACTAPPL.RefreshLoadedViews()
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' First value wins: a placeholder already in the dictionary is not fetched again for this
    ''' record.
    ''' </summary>
    Private Sub AddPlaceholderValue(placeholder As Placeholder, record As Object, useMonitor As Boolean)
        If Not dictionaryPlaceholdersData.ContainsKey(placeholder) Then
            dictionaryPlaceholdersData.Add(placeholder, GetFormattedValue(placeholder.Field, record, useMonitor))
        End If
    End Sub

    ''' <summary>
    ''' Replaces placeholder.Syntax in the cell's text with the value; CRLF in string values becomes
    ''' LF, the line break used inside Excel cells.
    ''' </summary>
    Private Sub UpdateCell(Cell As ExcelCell, placeholder As Placeholder, valueToReplacePlaceholder As Object)
        If TypeOf (valueToReplacePlaceholder) Is String Then valueToReplacePlaceholder = valueToReplacePlaceholder.ToString.Replace(Chr(13) & Chr(10), vbLf)

        If valueToReplacePlaceholder IsNot Nothing Then
            ' When the cell holds only the placeholder and the value is not a string, the typed
            ' value itself is stored, so a date or number stays one; e.g. a cell holding only
            ' "[[V:Today's Date]]" gets a DateTime, while "Date: [[V:Today's Date]]" becomes text.
            If Cell.Value = placeholder.Syntax AndAlso valueToReplacePlaceholder.GetType.ToString <> "System.String" Then
                'This is for the case where the value of the placeholder result in a templated DocVariable to be replaced by a multi lines string or Boolean or Date or other than a string
                Cell.Value = valueToReplacePlaceholder
            Else
                Cell.Value = Cell.Value.ToString.Replace(placeholder.Syntax, valueToReplacePlaceholder)
            End If
        Else
            ' A Nothing value removes the placeholder text.
            Cell.Value = Cell.Value.ToString.Replace(placeholder.Syntax, "")
        End If
    End Sub

    ''' <summary>
    ''' Returns the field's raw value for the record, or Nothing when the field or record is missing
    ''' or reading fails; UpdateCell turns Nothing into empty text.
    ''' </summary>
    Private Function GetFormattedValue(field As DBFieldDescriptor, Record As Object, useMonitor As Boolean)
        GetFormattedValue = Nothing
        Try
            If Not field Is Nothing AndAlso Not Record Is Nothing Then
                Select Case field.ACTFieldType
                    Case FieldDataType.Image
                        Dim img As Bitmap = field.GetValue(Record)
                        Dim TempFileName As String = Fenmelix.ACTExpo.Windows.Windows.GetTempFileName(".bmp")
                        img.Save(TempFileName, Imaging.ImageFormat.Bmp)
                        GetFormattedValue = "file://" & TempFileName
                    Case Else
                        GetFormattedValue = field.GetValue(Record)
                End Select
            End If
        Catch ex As Exception
            'Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the output path from Template.Settings.NamingConvention in three passes. Bracket
    ''' tokens are replaced with field values or date and time parts, calls to functions listed in
    ''' functionsNamingConvention are evaluated, and then illegal characters are replaced and the
    ''' folder and extension added. The result gets a numeric suffix if the file already exists, or
    ''' is empty when the name resolved to nothing.
    ''' </summary>
    Private Function GetNewNameBasedOnNamingConvention(record As Object, tt As ACTFunctions.TableType, alwaysExcel As Boolean, folder As String) As String
        Dim _Name As String = Template.Settings.NamingConvention
        ' Every bracketed token is visited, e.g. "[Contact.Company]" or "[Year]", and the number
        ' of dot-separated parts decides how it is read.
        For Each m As System.Text.RegularExpressions.Match In Regex.Matches(_Name, "\[(.*?)\]")
            Dim r As String = m.Value
            Select Case r.Replace("[", "").Replace("]", "").Split(".").GetLength(0)
                ' A two-part token is a localized table name plus a field display name; it is
                ' replaced only when its table matches the view's entity type tt, and otherwise
                ' stays in the name unchanged.
                Case 2
                    Select Case r.Replace("[", "").Replace("]", "").Split(".")(0)
                        Case ACTFunctions.GetLocalizedTableName(Plugin.ACTAPPL, ACTFunctions.TableType.Company)
                            If tt = ACTFunctions.TableType.Company Then
                                Dim DBFieldDescriptor As DBFieldDescriptor = CType(FieldManager.GetFieldIDFromDisplayName(Plugin.ACTAPPL, ACTFunctions.TableType.Company, r.Replace("[", "").Replace("]", "").Split(".")(1)), DBFieldDescriptor)
                                If Not DBFieldDescriptor Is Nothing Then
                                    Dim _v As String = GetFieldValueAsString(DBFieldDescriptor, record)
                                    _Name = _Name.Replace(r, _v)
                                End If
                            End If
                        Case ACTFunctions.GetLocalizedTableName(Plugin.ACTAPPL, ACTFunctions.TableType.Contact)
                            If tt = ACTFunctions.TableType.Contact Then
                                Dim DBFieldDescriptor As DBFieldDescriptor = CType(FieldManager.GetFieldIDFromDisplayName(Plugin.ACTAPPL, ACTFunctions.TableType.Contact, r.Replace("[", "").Replace("]", "").Split(".")(1)), DBFieldDescriptor)
                                If Not DBFieldDescriptor Is Nothing Then
                                    Dim _v As String = GetFieldValueAsString(DBFieldDescriptor, record)
                                    _Name = _Name.Replace(r, _v)
                                End If
                            End If
                        Case ACTFunctions.GetLocalizedTableName(Plugin.ACTAPPL, ACTFunctions.TableType.Opportunity)
                            If tt = ACTFunctions.TableType.Opportunity Then
                                Dim DBFieldDescriptor As DBFieldDescriptor = CType(FieldManager.GetFieldIDFromDisplayName(Plugin.ACTAPPL, ACTFunctions.TableType.Opportunity, r.Replace("[", "").Replace("]", "").Split(".")(1)), DBFieldDescriptor)
                                If Not DBFieldDescriptor Is Nothing Then
                                    Dim _v As String = GetFieldValueAsString(DBFieldDescriptor, record)
                                    _Name = _Name.Replace(r, _v)
                                End If
                            End If
                        Case ACTFunctions.GetLocalizedTableName(Plugin.ACTAPPL, ACTFunctions.TableType.Group)
                            If tt = ACTFunctions.TableType.Group Then
                                Dim DBFieldDescriptor As DBFieldDescriptor = CType(FieldManager.GetFieldIDFromDisplayName(Plugin.ACTAPPL, ACTFunctions.TableType.Group, r.Replace("[", "").Replace("]", "").Split(".")(1)), DBFieldDescriptor)
                                If Not DBFieldDescriptor Is Nothing Then
                                    Dim _v As String = GetFieldValueAsString(DBFieldDescriptor, record)
                                    _Name = _Name.Replace(r, _v)
                                End If
                            End If
                    End Select
                ' Any other part count is matched case-insensitively against the keywords, and the
                ' whole bracket text is replaced, e.g. "[Day]" on the 5th becomes "05"; unknown
                ' keywords stay in the name.
                Case Else
                    Select Case r.Replace("[", "").Replace("]", "").Split(".")(0).ToLower
                        Case "templatename"
                            _Name = _Name.Replace($"[{r.Replace("[", "").Replace("]", "").Split(".")(0)}]", $"{Template.CoreName}")
                        Case "autonumber"
                            _Name = _Name.Replace($"[{r.Replace("[", "").Replace("]", "").Split(".")(0)}]", AutoNumberValue)
                        Case "time"
                            ' "Short time" follows the current culture, and its separator then
                            ' goes through RemoveCharactersIllegalForFileNaming with the rest of
                            ' the name.
                            _Name = _Name.Replace($"[{r.Replace("[", "").Replace("]", "").Split(".")(0)}]", Format(Now, "Short time"))
                        Case "day"
                            _Name = _Name.Replace($"[{r.Replace("[", "").Replace("]", "").Split(".")(0)}]", Format(DateAndTime.Day(Now), "00"))
                        Case "month"
                            _Name = _Name.Replace($"[{r.Replace("[", "").Replace("]", "").Split(".")(0)}]", Format(Month(Now), "00"))
                        Case "monthname"
                            _Name = _Name.Replace($"[{r.Replace("[", "").Replace("]", "").Split(".")(0)}]", MonthName(Month(Now), False))
                        Case "year"
                            _Name = _Name.Replace($"[{r.Replace("[", "").Replace("]", "").Split(".")(0)}]", CType(Year(Now), String))
                        Case "hour"
                            _Name = _Name.Replace($"[{r.Replace("[", "").Replace("]", "").Split(".")(0)}]", Format(Hour(Now), "00"))
                        Case "minute"
                            _Name = _Name.Replace($"[{r.Replace("[", "").Replace("]", "").Split(".")(0)}]", Format(Minute(Now), "00"))
                        Case "second"
                            _Name = _Name.Replace($"[{r.Replace("[", "").Replace("]", "").Split(".")(0)}]", Format(Second(Now), "00"))
                    End Select
            End Select
        Next

        ' GetFunctions returns start positions in ascending order. They are evaluated from last to
        ' first, so an inner call is replaced before the outer one reads its arguments: in
        ' "UCase(Left(smith;2))", Left at index 6 gives "sm", leaving "UCase(sm)", which then
        ' gives "SM".
        Dim SortedListOfFunctionsFoundInTheNamingConvention As SortedList = GetFunctions(_Name)
        Dim i As Int32
        If SortedListOfFunctionsFoundInTheNamingConvention.Count > 0 Then
            For i = SortedListOfFunctionsFoundInTheNamingConvention.Count - 1 To 0 Step -1
                Dim iStartPos As Int32 = CType(SortedListOfFunctionsFoundInTheNamingConvention.GetKey(i), Int32)
                Try
                    Dim sFunctionName As String = CType(SortedListOfFunctionsFoundInTheNamingConvention.GetByIndex(i), String)
                    ' The arguments run from after "(" to the first ")" and are split on ";", e.g.
                    ' "Mid(abcdef;2;3)" gives "abcdef", "2" and "3", and the value "bcd".
                    Dim ps As String = GetArguments(_Name, iStartPos + sFunctionName.Length)
                    Dim argum() As String = ps.Split(";"c)
                    Dim GetValueReturnValue As String = GetValue(sFunctionName, argum)
                    ' Replace swaps every identical copy of the call text, not just this one; a
                    ' call that throws stays in the name as written.
                    _Name = _Name.Replace(_Name.Substring(iStartPos, sFunctionName.Length + ps.Length + 2), GetValueReturnValue)
                Catch ex As Exception
                    'Do nothing
                End Try
            Next
        End If

        ' Illegal characters are replaced, not removed, using
        ' Template.Settings.ReplacementCharacter.
        _Name = Fenmelix.ACTExpo.Windows.Windows.RemoveCharactersIllegalForFileNaming(_Name, Template.Settings.ReplacementCharacter)

        ' An empty name gets no folder or extension, so the caller sees the empty string and
        ' reports it.
        If _Name <> String.Empty Then
            Dim StrExtension As String = Nothing
            ' alwaysExcel keeps the template extension whatever FileFormat is; the single-file
            ' modes set it because they convert to PDF only after combining sheets.
            If alwaysExcel Then
                StrExtension = Template.Extension
            Else
                Select Case FileFormat
                    Case FormatOfFile.Excel
                        StrExtension = Template.Extension
                    Case FormatOfFile.PDF
                        StrExtension = ".PDF"
                End Select
            End If
            _Name = IO.Path.Combine(folder, $"{_Name}{StrExtension}")
        End If

        _Name = GetIncrementedFileNameIfNecessary(_Name)
        Return _Name

    End Function

    ''' <summary>
    ''' Date fields give the short date and Time fields the short time in the current culture; other
    ''' types use ToString, and a Nothing value gives an empty string.
    ''' </summary>
    Private Function GetFieldValueAsString(field As DBFieldDescriptor, record As Object) As String
        Dim result As Object = field.GetValue(record)

        If Not result Is Nothing Then
            If field.ACTFieldType = FieldDataType.Date Then
                Return CDate(result).ToShortDateString
            ElseIf field.ACTFieldType = FieldDataType.Time Then
                Return CDate(result).ToShortTimeString
            Else
                Return result.ToString
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Maps start index to function name for each case-insensitive occurrence of a name followed by
    ''' "(". "LTrim(" and "RTrim(" also contain "Trim(", so a Trim hit preceded by "l" or "r" is
    ''' skipped: in "LTrim(x)", Trim is found at index 1, lPos becomes 5, and the character at index
    ''' 0 is "L".
    ''' </summary>
    Private Function GetFunctions(Syntax As String) As SortedList
        GetFunctions = New SortedList
        Dim lLoop, lPos As Int32
        For lLoop = 0 To functionsNamingConvention.Count - 1
            Dim fn As String = functionsNamingConvention(lLoop)
            lPos = 0
            Do
                lPos = LCase(Syntax).IndexOf(LCase($"{fn}("), lPos)
                If lPos <> -1 Then
                    lPos += fn.Length
                    If Syntax.Length > lPos Then
                        If Not (fn = "Trim" AndAlso lPos > 4 AndAlso "lr".Contains(LCase(Syntax.Substring(lPos - 5, 1)))) Then GetFunctions.Add(lPos - fn.Length, fn)
                    Else
                        Return Nothing
                    End If
                End If
            Loop Until lPos = -1
        Next
    End Function

    Private Function GetArguments(Syntax As String, iStartPos As Int32) As String
        ' Searches from one past the "(" at iStartPos, so "Left(abc;2)" with iStartPos 4 returns
        ' "abc;2". With no ")", it returns Nothing, the caller's Split throws, and that call stays
        ' unevaluated.
        Dim lEndPos As Integer = Syntax.IndexOf(")", iStartPos + 1)
        If lEndPos > -1 Then
            Return Syntax.Substring(iStartPos + 1, lEndPos - iStartPos - 1)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Evaluates one function on string arguments; a wrong argument count or a non-numeric count
    ''' returns an empty string, which then replaces the whole call.
    ''' </summary>
    Private Function GetValue(fn As String, arg() As String) As Object

        Select Case LCase(fn)
            Case "mid"
                If arg.GetUpperBound(0) = 2 AndAlso IsNumeric(arg(1)) AndAlso IsNumeric(arg(2)) Then
                    Return Mid(arg(0), CInt(arg(1)), CInt(arg(2)))
                Else
                    Return ""
                End If
            Case "ucase"
                If arg.GetUpperBound(0) <> 0 Then
                    Return ""
                Else
                    Return UCase(arg(0))
                End If
            Case "lcase"
                If arg.GetUpperBound(0) <> 0 Then
                    Return ""
                Else
                    Return LCase(arg(0))
                End If
            Case "trim"
                If arg.GetUpperBound(0) <> 0 Then
                    Return ""
                Else
                    Return Trim(arg(0))
                End If
            Case "ltrim"
                If arg.GetUpperBound(0) <> 0 Then
                    Return ""
                Else
                    Return LTrim(arg(0))
                End If
            Case "rtrim"
                If arg.GetUpperBound(0) <> 0 Then
                    Return ""
                Else
                    Return RTrim(arg(0))
                End If
            Case "space"
                If arg.GetUpperBound(0) = 0 AndAlso IsNumeric(arg(0)) Then
                    Return Space(CInt(arg(0)))
                Else
                    Return ""
                End If
            Case "left"
                If arg.GetUpperBound(0) = 1 AndAlso IsNumeric(arg(1)) Then
                    ' Asking for more characters than the text has returns the text unchanged,
                    ' e.g. Left(Ann;5) gives "Ann".
                    If arg(0).Length >= arg(1) Then
                        Return Left(arg(0), CInt(arg(1)))
                    Else
                        Return arg(0)
                    End If
                Else
                    Return ""
                End If
            Case "right"
                ' Right also returns empty text when the first argument is empty.
                If arg.GetUpperBound(0) = 1 AndAlso IsNumeric(arg(1)) AndAlso arg(0) <> String.Empty Then
                    If arg(0).Length >= arg(1) Then
                        Return Right(arg(0), CInt(arg(1)))
                    Else
                        Return arg(0)
                    End If
                Else
                    Return ""
                End If
            Case "initials"
                If arg.GetUpperBound(0) <> 0 Then
                    Return ""
                Else
                    Return GetInitials(arg(0))
                End If
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Removes double quotes, then takes the uppercased first letter of each space-separated word,
    ''' e.g. mary ann lee gives "MAL".
    ''' </summary>
    Private Function GetInitials(str As String) As Object
        str = str.Replace("""", "")
        ' Repeated spaces give empty words, which add nothing.
        Dim tmp() As String = Split(str, " ")
        Dim i As Int32
        Dim r As String = ""
        For i = 0 To tmp.GetUpperBound(0)
            r &= UCase(Left(tmp(i), 1))
        Next
        Return r
    End Function

    ''' <summary>
    ''' When fileName exists, tries the base name with 1, 2, 3 and so on appended, e.g.
    ''' "Quote.xlsx", then "Quote1.xlsx", then "Quote2.xlsx", and returns the first free path. After
    ''' 10000 tries it gives up and returns the original name; an empty name is returned as is.
    ''' </summary>
    Private Function GetIncrementedFileNameIfNecessary(fileName As String) As String
        Dim result As String = fileName

        If result <> String.Empty Then
            Dim fi As New System.IO.FileInfo(fileName)
            If fi.Exists Then
                Dim BasedOnFilename As String = fi.Name.Replace(fi.Extension, "")
                Dim i As Integer = 1
                Do
                    Dim NewFilename As String = $"{BasedOnFilename}{i}"
                    Dim FI2 As New IO.FileInfo(IO.Path.Combine(fi.DirectoryName, $"{NewFilename}{fi.Extension}"))
                    If Not FI2.Exists Then
                        'A match
                        result = FI2.FullName
                        Exit Do
                    End If
                    i += 1

                    If i > 10000 Then Exit Do
                Loop
            End If
        End If

        GetIncrementedFileNameIfNecessary = result
    End Function

#Region " PDF "
    ''' <summary>
    ''' Returns the IDs of running processes named "EXCEL" as "|id|" pieces joined together, e.g.
    ''' IDs 12 and 345 give "|12||345|"; the pipes let GetNewProcess search for "|12|" without
    ''' matching 123. With no Excel running, the result stays Nothing.
    ''' </summary>
    Function GetAlreadyOpenedExcel() As String
        Try
            Dim _pp() As Process
            Dim ProcessID As String = Nothing
            Dim i As Int32

            'Get an array of running processes.
            _pp = Process.GetProcesses

            For i = 0 To _pp.GetUpperBound(0)
                If Not _pp(i) Is Nothing Then
                    If _pp(i).ProcessName = "EXCEL" Then
                        ProcessID = ProcessID & "|" & _pp(i).Id.ToString & "|"
                    End If
                End If
            Next

            If ProcessID = "0" Then ProcessID = ""
            Return ProcessID
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the ID of the first EXCEL process not in oldProcessesString, or with an empty list
    ''' the first Excel found; it returns "" when none is found or enumeration fails.
    ''' </summary>
    Function GetNewProcess(oldProcessesString As String) As String
        Try
            Dim _pp() As Process
            Dim i As Int32

            'Get an array of running processes.
            _pp = Process.GetProcesses


            For i = 0 To _pp.GetUpperBound(0)
                If Not _pp(i) Is Nothing Then
                    If _pp(i).ProcessName = "EXCEL" Then
                        If oldProcessesString = String.Empty Then
                            'No need to search any further ... this is our first Excel
                            Return _pp(i).Id.ToString
                        Else
                            If oldProcessesString.IndexOf("|" & _pp(i).Id.ToString & "|") = -1 Then
                                'Not found on the list ... so that is the new process!
                                Return _pp(i).Id.ToString
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            'Just ignore
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Kills the process by ID. The string is converted to Integer implicitly, so an empty ID fails
    ''' the conversion and nothing happens.
    ''' </summary>
    Sub KillExcelProcess(ProcessID As String)
        Try
            Dim MyProcess As System.Diagnostics.Process

            MyProcess = Process.GetProcessById(ProcessID)
            If Not MyProcess Is Nothing Then
                MyProcess.Kill()
            End If
        Catch ex As Exception
            'Just ignore
        End Try
    End Sub
#End Region

End Class
