' Wraps one spreadsheet template for the add-on. The constructor either creates a blank workbook
' in the system temp folder, or copies the given file to the configured temp folder and loads that
' copy. It then reads the template settings and writes add-in settings. In merge mode it scans
' each worksheet for cells holding [[...]] text, sorts the fields found into per-table placeholder
' lists, and adds fields given by the settings' naming convention. TableType later picks the
' record table from whichever lists are non-empty.
Imports GemBox.Spreadsheet
Imports System.IO

Public Class Template
    ''' <summary>
    ''' ForMerge fills the placeholder lists, while ForEditing leaves them empty and writes
    ''' edit-mode values to the application settings instead.
    ''' </summary>
    Public Enum OpeningMode
        ForEditing
        ForMerge
    End Enum
    Public Property Filename As String
    ''' <summary>
    ''' These lists start empty and are filled only by ScanForPlaceholders, so they stay empty in
    ''' edit mode or for a blank template.
    ''' </summary>
    Public Property ContactPlaceholders As New List(Of Placeholder)
    Public Property CompanyPlaceholders As New List(Of Placeholder)
    Public Property GroupPlaceholders As New List(Of Placeholder)
    Public Property OpportunityPlaceholders As New List(Of Placeholder)
    Public Property ProductPlaceholders As New List(Of Placeholder)
    Public Property MyRecordPlaceholders As New List(Of Placeholder)
    Public Property VariablePlaceholders As New List(Of Placeholder)
    Public Property Settings As TemplateSettings
    ''' <summary>
    ''' Holds the temp copy's path and stays Nothing until TempCopy is first read.
    ''' </summary>
    Dim _TempCopy As String
    ''' <summary>
    ''' Set only when an existing file is loaded; for a blank template it stays Nothing, which makes
    ''' ScanForPlaceholders do nothing.
    ''' </summary>
    Dim excelFile As ExcelFile = Nothing
    Public Sub New(ByVal filename As String, ByVal openingMode As OpeningMode)
        Me.Filename = filename
        ' An empty name creates a blank workbook and never touches TempCopy or loads anything.
        If Me.Filename = "" Then
            Me.Filename = CreateBlankFile()
        Else
            ' Reading TempCopy here creates the copy, so both the format check and the load below
            ' work on the copy rather than the original file.
            If Not Fenmelix.ACTExpo.Excel.isExcelFileNewFormat(Me.TempCopy) Then Throw New Exception("This file needs to be updated to the new Excel format before it can be used by this add-on!")

            Try
                excelFile = ExcelFile.Load(Me.TempCopy)
            Catch ex As Exception
                Throw New Exception("Unable to open the template." + vbNewLine + "Cause: " + ex.Message)
            End Try
        End If
        ' Settings come from the original file name and must be set before ScanForPlaceholders,
        ' which reads Settings.NamingConvention.
        Settings = New TemplateSettings(New FileInfo(Me.Filename))

        ExportFieldNamesToFile()
        ' The folder and file name are joined by plain concatenation, so the stored path lies
        ' inside the temp folder only if that setting ends with a path separator.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_FIELDLISTFILE, Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION) + Plugin.DBFIELDS_TEMP_FILENAME)

        If openingMode = OpeningMode.ForMerge Then
            ScanForPlaceholders()
        ElseIf openingMode = OpeningMode.ForEditing Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_TEMPLATEFOLDER, Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER))
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_OPENMODE, "Edit")
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_TEMPLATE, Me.Filename)
            ' The attachment type enum is stored as its integer value.
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ADDIN_ATTACHTYPE, CInt(Me.Settings.AttachmentType))
        End If

    End Sub
    Public Property TempCopy As String
        Get
            ' The copy is made lazily on first read and reused afterwards.
            If Me._TempCopy Is Nothing Then Me._TempCopy = CreateTemporaryTemplateCopy(Me.Filename)
            Return Me._TempCopy
        End Get
        Set(value As String)
            Me._TempCopy = value
        End Set
    End Property
    Private Function CreateTemporaryTemplateCopy(ByVal TemplateName As String) As String
        Dim rv As String = Nothing
        ' The name is the temp folder plus a 14-digit timestamp plus the template's extension,
        ' such as ".xlsx". Because the timestamp only has one-second resolution and Copy
        ' overwrites, two copies made in the same second share one file.
        rv = String.Format("{0}{1}", System.IO.Path.Combine(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION), Format(Now, "yyyyMMddHHmmss")), Me.Extension)
        Try
            IO.File.Copy(TemplateName, rv, True)
        Catch ex As Exception
            Throw New Exception("Unable to create the temporary file: " + vbCr + rv + vbCr + "From: " + TemplateName)
        End Try
        Return rv
    End Function
    Public Function CoreName() As String
        ' Strips every occurrence of the extension from the file name; for example, "Report.xlsx"
        ' gives "Report".
        Return New FileInfo(Me.Filename).Name.Replace(New FileInfo(Me.Filename).Extension, "")
    End Function
    Public Function Extension() As String
        Return New FileInfo(Me.Filename).Extension
    End Function
    Private Sub ScanForPlaceholders()
        If excelFile IsNot Nothing Then
            For Each excelWorksheet In excelFile.Worksheets
                Dim rangeToScan As CellRange = Nothing
                For Each excelNamedRange In excelWorksheet.NamedRanges
                    ' The match ignores case, and the first named range called areatoscan limits
                    ' the scan for that worksheet.
                    If excelNamedRange.Name.ToLower = "areatoscan" Then
                        rangeToScan = excelNamedRange.Range
                        Exit For
                    End If
                Next

                ' Without that named range, the sheet's used range is scanned instead; a sheet
                ' with neither is skipped.
                If rangeToScan Is Nothing Then rangeToScan = excelWorksheet.GetUsedCellRange(True)
                If rangeToScan IsNot Nothing Then
                    Dim cellsWithPlaceholder As New List(Of String)
                    For Each excelCell As ExcelCell In rangeToScan
                        If excelCell.Value IsNot Nothing Then
                            Dim posi1 = excelCell.Value.ToString().IndexOf("[[")
                            Dim posi2 = excelCell.Value.ToString().IndexOf("]]")
                            ' A cell counts only if its first "[[" comes before its first "]]".
                            ' For example, "[[x]]" has "[[" at 0 and "]]" at 3, so it is kept.
                            If posi1 > -1 AndAlso posi2 > -1 AndAlso posi1 < posi2 Then
                                cellsWithPlaceholder.Add(excelCell.Value)
                            End If
                        End If
                    Next


                    ' Each matching cell's text goes through the extractor once per prefix.
                    ' Results are appended with no check for repeats, and they accumulate across
                    ' all worksheets.
                    For Each cell In cellsWithPlaceholder
                        Dim placeholders = ExtractSpecificFieldsFromCell(cell, "C")
                        If placeholders.Count > 0 Then Me.ContactPlaceholders.AddRange(placeholders)

                        placeholders = ExtractSpecificFieldsFromCell(cell, "Y")
                        If placeholders.Count > 0 Then Me.CompanyPlaceholders.AddRange(placeholders)

                        placeholders = ExtractSpecificFieldsFromCell(cell, "G")
                        If placeholders.Count > 0 Then Me.GroupPlaceholders.AddRange(placeholders)

                        placeholders = ExtractSpecificFieldsFromCell(cell, "My")
                        If placeholders.Count > 0 Then Me.MyRecordPlaceholders.AddRange(placeholders)

                        placeholders = ExtractSpecificFieldsFromCell(cell, "O")
                        If placeholders.Count > 0 Then Me.OpportunityPlaceholders.AddRange(placeholders)

                        placeholders = ExtractSpecificFieldsFromCell(cell, "P")
                        If placeholders.Count > 0 Then Me.ProductPlaceholders.AddRange(placeholders)

                        placeholders = ExtractSpecificFieldsFromCell(cell, "V")
                        If placeholders.Count > 0 Then Me.VariablePlaceholders.AddRange(placeholders)

                    Next
                End If

            Next

            ' On rescanne le nommage des cellules pour identifier ce qui reste
            If Me.Settings.NamingConvention <> String.Empty Then
                ' Runs once after all worksheets are scanned and adds to only the contact,
                ' company, group and opportunity lists.
                Dim placeholders = ExtractSpecificFieldsFromNamingConvention(Me.Settings.NamingConvention, "Contact")
                If placeholders.Count > 0 Then Me.ContactPlaceholders.AddRange(placeholders)

                placeholders = ExtractSpecificFieldsFromNamingConvention(Me.Settings.NamingConvention, "Company")
                If placeholders.Count > 0 Then Me.CompanyPlaceholders.AddRange(placeholders)

                placeholders = ExtractSpecificFieldsFromNamingConvention(Me.Settings.NamingConvention, "Group")
                If placeholders.Count > 0 Then Me.GroupPlaceholders.AddRange(placeholders)

                placeholders = ExtractSpecificFieldsFromNamingConvention(Me.Settings.NamingConvention, "Opportunity")
                If placeholders.Count > 0 Then Me.OpportunityPlaceholders.AddRange(placeholders)
            End If

        End If
    End Sub
    Private Function CreateBlankFile() As String
            ' If all 10000 candidate names are taken, NewFilename is Nothing and building the
            ' FileInfo throws.
            Dim NewFilename = GetNewTemplateNextAvailableName()
            Dim FI = New FileInfo(NewFilename)
            If Not FI.Exists Then
                Dim newFile = New ExcelFile
                newFile.Worksheets.Add("Sheet1")
                newFile.Save(NewFilename)
            End If

            Return NewFilename

        End Function
    Private Function GetNewTemplateNextAvailableName() As String
        Dim rv As String = Nothing
        ' Uses the system temp path, not the configured temp folder. If AETTemplate1.xlsx and
        ' AETTemplate2.xlsx exist, it returns the full path of AETTemplate3.xlsx.
        For ndx = 1 To 10000
            Dim FI = New FileInfo(System.IO.Path.Combine(System.IO.Path.GetTempPath(), $"AETTemplate{ndx}.xlsx"))
            If Not FI.Exists Then
                rv = FI.FullName
                Exit For
            End If
        Next
        Return rv
    End Function
    Public Function TableType() As ACTExpo.ACTFunctions.TableType
        ' The checks run in priority order, so a template with both contact and company
        ' placeholders gives Contact. Product, My-record and variable placeholders never affect
        ' the result.
        If Me.ContactPlaceholders.Count > 0 Then Return ACTExpo.ACTFunctions.TableType.Contact
        If Me.CompanyPlaceholders.Count > 0 Then Return ACTExpo.ACTFunctions.TableType.Company
        If Me.GroupPlaceholders.Count > 0 Then Return ACTExpo.ACTFunctions.TableType.Group
        If Me.OpportunityPlaceholders.Count > 0 Then Return ACTExpo.ACTFunctions.TableType.Opportunity
        Return ACTExpo.ACTFunctions.TableType.None
    End Function

End Class
