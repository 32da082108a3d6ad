Imports Act.Framework.Contacts
Imports Fenmelix.ACTExpo
Imports GemBox.Spreadsheet
Imports GemBox.Spreadsheet.ConditionalFormatting
Imports System.IO
Imports Act.Framework.ComponentModel
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports System.Net
Imports Act.Shared
Imports Db = Act.Framework.Database


Public Class ExportOperation
    ''' <summary>
    ''' Loaded by the constructor; supplies the template file, the zero-based target worksheet
    ''' index, the start row and the ordered field list that defines the exported columns.
    ''' </summary>
    Public Property TemplateSettings As ReportSettings

    ''' <summary>
    ''' Set by Save, either from the dialog or from the generated path, and used by
    ''' OpenFinalDocument; it stays Nothing until Save has chosen a path.
    ''' </summary>
    Public Property FinalDocumentPath As String

    Dim _template As String

    ''' <summary>
    ''' In-memory copy of the template; every write lands here and reaches disk only through Save.
    ''' </summary>
    Dim _excelFile As ExcelFile
    ''' <summary>
    ''' Target worksheet, assigned only when the configured index exists; otherwise it stays
    ''' Nothing, which is why the export methods test IsWorksheetIndexValid before touching it.
    ''' </summary>
    Dim _ws As ExcelWorksheet

    ''' <summary>
    ''' One RichTextBox reused for every RTF conversion: assigning Rtf parses the markup and Text
    ''' then yields the plain text.
    ''' </summary>
    Dim _rtf As RichTextBox

    ''' <summary>
    ''' Throws when the settings cannot be loaded or the template file is missing, so no instance
    ''' exists without a template. An out-of-range worksheet index does not throw here; it shows up
    ''' later as False or as an error message from the export methods.
    ''' </summary>
    Public Sub New(ByVal report As String, tt As Fenmelix.ACTExpo.ACTFunctions.TableType)
        TemplateSettings = ReportSettings.LoadSettings(report, tt)
        If TemplateSettings Is Nothing OrElse TemplateSettings.ExcelFileInfo.Exists = False Then
            Throw New Exception("Can't find the Excel file to be used as a template. Please adjust your report settings.")
        End If

        _excelFile = ExcelFile.Load(TemplateSettings.ExcelFileInfo.FullName)
        If IsWorksheetIndexValid() Then
            _ws = _excelFile.Worksheets(TemplateSettings.WorksheetIndex)
        End If

        _rtf = New RichTextBox
    End Sub

    ''' <summary>
    ''' Stretches conditional formatting so it covers all exported rows. Only rules whose range
    ''' contains the start row are changed, and GetNewApplyTo moves their bottom edge according to
    ''' lastRowIndex. A rule whose AppliesTo cannot be read or resized is skipped by the empty
    ''' Catch, and the loop goes on with the next rule.
    ''' </summary>
    Friend Sub TreatConditionalFormatting(lastRowIndex As Integer)
        Dim conditionalFormats As ConditionalFormatRuleCollection = _excelFile.Worksheets(TemplateSettings.WorksheetIndex).ConditionalFormatting
        For i As Integer = 0 To conditionalFormats.Count - 1
            Try
                Dim r As CellRange = _ws.Cells.GetSubrange(conditionalFormats(i).AppliesTo)
                ' Example: with StartRow 5, a rule over rows 5 to 5 or 4 to 6 is resized, while a
                ' rule over rows 0 to 3 is left as it is.
                If TemplateSettings.StartRow >= r.FirstRowIndex AndAlso TemplateSettings.StartRow <= r.LastRowIndex Then
                    conditionalFormats(i).AppliesTo = GetNewApplyTo(_ws, r, lastRowIndex)
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub


    ''' <summary>
    ''' Writes the field display names as a title row. Row row is first copied to row + 1, so the
    ''' titles inherit its formatting, and the fields then fill one column each, starting at col.
    ''' Because row is ByRef and ends on the new title row, the next call writes below it. Returns
    ''' False without writing when the worksheet index is out of range.
    ''' </summary>
    Public Function ExportColumnTitles(ByVal col As Integer, ByRef row As Integer) As Boolean
        If (IsWorksheetIndexValid) Then
            ' InsertCopy pushes everything from row + 1 downward, so content below the data area
            ' moves down one row with every call.
            _ws.Rows.InsertCopy(row + 1, _ws.Rows(row))
            For Each f As MultiTableField In TemplateSettings.Fields
                Dim c As ExcelCell = _ws.Cells(row + 1, col)

                c.Value = f.DisplayName

                col = col + 1
            Next

            row = row + 1

            Return True
        Else

        End If

        Return False
    End Function

    ''' <summary>
    ''' Appends one record as a new row below row, using the same insert-copy-then-fill scheme as
    ''' ExportColumnTitles, one column per configured field in order. When limitTo is given, only
    ''' fields of that table type get values and all other columns are blanked. On an invalid
    ''' worksheet index it fills errorMessage and returns False. Otherwise it advances row and
    ''' returns True.
    ''' </summary>
    Public Function ExportRow(ByVal exRow As ExportRow,
                              ByVal col As Integer,
                              ByRef row As Integer,
                              ByRef errorMessage As String,
                              Optional limitTo As ACTFunctions.TableType? = Nothing) As Boolean
        If (IsWorksheetIndexValid) Then

            _ws.Rows.InsertCopy(row + 1, _ws.Rows(row))
            For Each f As MultiTableField In TemplateSettings.Fields
                Dim c As ExcelCell = _ws.Cells(row + 1, col)


                ' Alternating fill chosen by the row's offset from StartRow. An even offset copies
                ' the fill of the start row, and an odd offset copies the fill of row + 2, the row
                ' that InsertCopy pushed just below the new one. Example: StartRow 5 and row 6
                ' give offset 1, so the new row 7 takes the fill of row 8. If row is above
                ' StartRow, the remainder is negative, neither branch runs, and the copied style
                ' stays.
                If ((row - TemplateSettings.StartRow) Mod 2 = 0) Then

                    c.Style.FillPattern = _ws.Cells(TemplateSettings.StartRow, col).Style.FillPattern

                ElseIf ((row - TemplateSettings.StartRow) Mod 2 = 1) Then

                    c.Style.FillPattern = _ws.Cells(row + 2, col).Style.FillPattern

                End If

                ' With limitTo Nothing, the null-conditional call yields Nothing and If(…, True)
                ' turns it into True, so every field is filled. With limitTo set, only fields
                ' whose TableType equals it pass.
                If (If(limitTo?.Equals(f.TableType), True)) Then
                    c.Value = GetValue(f, exRow)
                Else
                    c.Value = Nothing
                End If
                col = col + 1
            Next

            row = row + 1

            Return True
        Else
            ' WorksheetIndex is zero-based, hence the + 1 in the sheet number shown to the user.
            errorMessage =
                $"Can't proceed with export!{vbCrLf}{vbCrLf}" &
                $"The report settings state that the data should be exported to " &
                $"sheet #{TemplateSettings.WorksheetIndex + 1} but the Excel document only contains {_excelFile.Worksheets.Count}!{vbCrLf}{vbCrLf}" &
                $"Please adjust your report settings!"

            Return False
        End If
    End Function


    ''' <summary>
    ''' Keeps the rule's start cell and moves its end cell down by a row offset, then joins the two
    ''' cell names with a colon. A rule ending on StartRow moves by bottomRow − StartRow − 1, and
    ''' any other by one row less. Example: StartRow 5 and bottomRow 20 take a rule ending on row
    ''' index 5 to 5 + 14 = 19, and a rule ending on row index 6 to 6 + 13 = 19, so both end one row
    ''' above bottomRow.
    ''' </summary>
    Private Function GetNewApplyTo(ws As ExcelWorksheet, ruleRange As CellRange, bottomRow As Integer) As String
        Dim newApplyTo As String = Nothing

        Dim startCell As ExcelCell = ws.Cells(ruleRange.StartPosition)
        Dim endCell As ExcelCell = ws.Cells(ruleRange.EndPosition)

        Dim addRows As Integer
        If endCell.Row.Index = TemplateSettings.StartRow Then
            addRows = bottomRow - TemplateSettings.StartRow - 1
        Else
            addRows = bottomRow - TemplateSettings.StartRow - 2
        End If

        Dim newEndCell As ExcelCell = ws.Cells(endCell.Row.Index + addRows, endCell.Column.Index)
        newApplyTo = startCell.ToString() + ":" + newEndCell.ToString()

        Debug.Print(newApplyTo)

        Return newApplyTo
    End Function

    ''' <summary>
    ''' Bounds are inclusive on both ends. The result is True only when the cell's row and column
    ''' both fall inside the range.
    ''' </summary>
    Public Function IsCellInRange(cell As ExcelCell, range As CellRange) As Boolean
        If cell.Row.Index < range.FirstRowIndex OrElse cell.Row.Index > range.LastRowIndex Then
            Return False
        End If

        If cell.Column.Index < range.FirstColumnIndex OrElse cell.Column.Index > range.LastColumnIndex Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Picks the output path, then saves. With the prompt-for-name setting on, a save dialog opens
    ''' in the export folder, and cancelling returns False without writing anything. Otherwise the
    ''' path is built from the template name plus a timestamp. Any exception, including one from
    ''' building the path or copying the template, shows an error box and returns False.
    ''' </summary>
    Public Function Save() As Boolean
        Try
            If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.PROMPT_FOR_NAME) Then
                Dim dlg As New SaveFileDialog

                dlg.InitialDirectory = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EXPORT_FOLDER)
                dlg.Filter = $"Excel File (*.xlsx;*.xlsm)|*.xlsx;*.xlsm"
                dlg.DefaultExt = ".xlsx"
                dlg.AddExtension = True

                If dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    FinalDocumentPath = dlg.FileName
                Else
                    Return False
                End If
            Else
                'Déterminer le path du document final
                FinalDocumentPath = GetAutoGeneratedFinalDocumentPath(TemplateSettings.ExcelFileInfo)
            End If

            ' GemBox chooses the file format from the path's extension; when the user types no
            ' extension, the dialog adds .xlsx.
            _excelFile.Save(FinalDocumentPath)
        Catch ex As Exception
            MessageBox.Show($"Unable to save the Exported file.{vbCrLf}{vbCrLf}{ex.Message}",
                            Plugin.ThisAddon.Name,
                            System.Windows.Forms.MessageBoxButtons.OK,
                            System.Windows.Forms.MessageBoxIcon.Error)

            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Opens the saved file with its default application through the shell. Exceptions, including
    ''' those from a path Save never set, are ignored.
    ''' </summary>
    Public Sub OpenFinalDocument()
        Try
            System.Diagnostics.Process.Start(FinalDocumentPath)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds the path export folder + template name + timestamp + extension and copies the
    ''' template there, overwriting any file of that name. Save then overwrites this copy with the
    ''' filled workbook.
    ''' </summary>
    Private Function GetAutoGeneratedFinalDocumentPath(ByVal template As FileInfo) As String
        Dim finalDocumentPath As String = Nothing

        finalDocumentPath = Path.Combine(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EXPORT_FOLDER),
                                             GetFinalDocumentName(template))

        'On part du template
        File.Copy(template.FullName, finalDocumentPath, True)

        Return finalDocumentPath
    End Function

    ''' <summary>
    ''' Example: "Report.xlsx" becomes "Report_yyyyMMdd_HHmmss.xlsx", with the current date and time
    ''' in those fields. String.Replace removes every occurrence of the extension text in the name,
    ''' not just the last one.
    ''' </summary>
    Private Function GetFinalDocumentName(ByVal excelTemplate As System.IO.FileInfo) As String
        Dim finalDocumentName As String = Nothing

        Dim extension As String = excelTemplate.Extension
        finalDocumentName = excelTemplate.Name.Replace(extension, "")
        finalDocumentName = finalDocumentName & Format(Now(), "_yyyyMMdd_HHmmss") & extension

        Return finalDocumentName
    End Function

    ''' <summary>
    ''' Takes the record that matches the field's table type from exportRow and converts the field's
    ''' raw value. A missing record, or a type with no case, leaves Nothing, which gives an empty
    ''' cell. History and note fields go through their own mappers, keyed on display name, instead
    ''' of GetFieldValue.
    ''' </summary>
    Private Function GetValue(ByVal field As MultiTableField,
                              ByVal exportRow As ExportRow) As Object
        Dim value As Object = Nothing

        Select Case field.TableType
            Case ACTFunctions.TableType.ttContact
                If exportRow.Contact IsNot Nothing Then
                    value = GetFieldValue(field, field.FieldDescriptor.GetValue(exportRow.Contact))
                End If
            Case ACTFunctions.TableType.ttCompany
                If exportRow.Company IsNot Nothing Then
                    value = GetFieldValue(field, field.FieldDescriptor.GetValue(exportRow.Company))
                End If
            Case ACTFunctions.TableType.ttGroup
                If exportRow.Group IsNot Nothing Then
                    value = GetFieldValue(field, field.FieldDescriptor.GetValue(exportRow.Group))
                End If
            Case ACTFunctions.TableType.ttOpportunity
                If exportRow.Opportunity IsNot Nothing Then
                    value = GetFieldValue(field, field.FieldDescriptor.GetValue(exportRow.Opportunity))
                End If
            Case ACTFunctions.TableType.ttOpportunityProduct
                If exportRow.Product IsNot Nothing Then
                    value = GetFieldValue(field, field.FieldDescriptor.GetValue(exportRow.Product))
                End If
            Case ACTFunctions.TableType.ttActivity
                If exportRow.Activity IsNot Nothing Then
                    value = GetFieldValue(field, field.FieldDescriptor.getValue(exportRow.Activity))
                End If
            Case ACTFunctions.TableType.ttHistory
                If exportRow.History IsNot Nothing Then
                    value = GetHistoryFieldValue(exportRow.History, field.FieldDescriptor,
                                                  _rtf)
                End If
            Case ACTFunctions.TableType.ttNote
                If exportRow.Note IsNot Nothing Then
                    value = GetNoteFieldValue(exportRow.Note, field.FieldDescriptor,
                                              _rtf)
                End If
        End Select

        Return value
    End Function

    ''' <summary>
    ''' Maps note fields by lower-cased display name and accepts English, German and French labels.
    ''' Unknown labels return Nothing. So does any exception, for example a failed user lookup,
    ''' because the outer Catch swallows it.
    ''' </summary>
    Private Function GetNoteFieldValue(ByVal note As Act.Framework.Notes.Note,
                                       ByVal fieldDescriptor As DBFieldDescriptor,
                                       ByVal rtf As RichTextBox) As Object
        Dim value As Object = Nothing
        Try
            Select Case fieldDescriptor.DisplayName.ToLower
                Case "date", "datum"
                    ' Keeps only the date part; the time of day is exported separately through the
                    ' "time" labels.
                    value = note.DisplayDate.Date
                Case "create date", "erstellungsdatum", "date de création"
                    value = note.CreateDate
                Case "regarding", "betreff", "concernant"
                    ' Regarding text comes in three forms. RTF goes through the shared
                    ' RichTextBox, text starting with "<" is treated as HTML, and anything else is
                    ' passed through unchanged.
                    If note.NoteText.StartsWith("{\rtf") = True Then
                        Try
                            rtf.Rtf = note.NoteText
                            value = rtf.Text
                            If value = String.Empty Then
                                Try
                                    ' When the RTF parses but yields empty text, a late-bound
                                    ' PlainText call on the note is tried, and its failure is
                                    ' ignored.
                                    value = CObj(note).PlainText()
                                Catch ex As Exception
                                End Try
                            End If
                        Catch ex As Exception
                            ' If the RichTextBox rejects the RTF, the raw note text is exported
                            ' instead.
                            value = note.NoteText
                        End Try
                    ElseIf note.NoteText.StartsWith("<") = True Then
                        value = StripHtml(note.NoteText)
                    Else
                        value = note.NoteText
                    End If
                Case "time", "zeit", "heure"
                    value = Format(note.DisplayDate, "short time")
                Case "record manager", "resp. enregistrement", "datensatzverwalter"
                    value = Plugin.ACTAPPL.ActFramework.Users.GetUser(note.ManageUserID).Contact.FullName
                Case "created by", "auteur", "erstellt von"
                    value = Plugin.ACTAPPL.ActFramework.Users.GetUser(note.CreateUserID).Contact.FullName
            End Select
        Catch ex As Exception

        End Try

        Return value
    End Function


    ''' <summary>
    ''' Maps history fields by lower-cased display name in English, German and French, in the same
    ''' way as the note mapper. Any exception inside, such as a failed user lookup, leaves Nothing.
    ''' </summary>
    Private Function GetHistoryFieldValue(ByVal history As Act.Framework.Histories.History,
                                          ByVal fieldDescriptor As DBFieldDescriptor,
                                          ByVal rtf As RichTextBox) As Object
        Dim value As Object = Nothing
        Try
            Select Case fieldDescriptor.DisplayName.ToLower

                Case "date", "datum"
                    value = history.StartTime.Date
                Case "details"
                    If history.Details = String.Empty Then
                        value = Nothing
                    End If

                    ' Details are first tried as RTF. If the RichTextBox throws, the fallback
                    ' cleans the raw string by hand: it drops a leading CRLF, removes
                    ' brace-delimited segments, cuts an opening html tag and strips the remaining
                    ' tags.
                    Try
                        rtf.Rtf = history.Details
                        value = rtf.Text
                    Catch ex As Exception
                        Try
                            Dim details As String = history.Details
                            If details.StartsWith(vbCrLf) Then
                                details = details.Remove(0, 2)
                            End If
                            If details.Contains("{") Then
                                ' [^>]* is greedy, so one match runs from the first "{" to the
                                ' last "}" that can be reached without crossing ">": "a{x}b{y}c"
                                ' becomes "ac".
                                details = Regex.Replace(details, "{[^>]*}", String.Empty)
                            End If
                            If details.StartsWith("<html xmlns") Then
                                ' Discards everything up to and including the first ">", that is,
                                ' the opening html element with its attributes.
                                details = details.Substring(details.IndexOf(">") + 1)
                            End If
                            value = StripHtml(details)

                            If value.ToString.StartsWith(vbCrLf) Then
                                value = value.ToString.Remove(0, 2)
                            End If
                        Catch ex1 As Exception
                        End Try
                    End Try
                    rtf = Nothing
                Case "duration", "durée", "dauer"
                    value = history.Duration

                Case "record manager", "resp. enregistrement", "datensatzverwalter"
                    value = Plugin.ACTAPPL.ActFramework.Users.GetUser(history.ManageUserID).Contact.FullName

                Case "regarding", "betreff", "sujet"
                    value = history.Regarding
                Case "result", "ergebnis", "résultat"
                    ' The Result column shows the history type's name.
                    value = history.HistoryType.Name
                Case "time", "zeit", "heure"
                    value = Format(history.StartTime, "Short Time")
                Case "type", "typ"
                    ' Looks up the activity type through the history type's ActivityTypeID. If
                    ' that lookup throws, the history type name is used, which is the same value
                    ' Result shows.
                    Try
                        value = Plugin.ACTAPPL.ActFramework.Activities.GetActivityType(history.HistoryType.ActivityTypeID).Name
                    Catch ex As Exception
                        value = history.HistoryType.Name
                    End Try
            End Select
        Catch ex As Exception

        End Try
        Return value
    End Function


    ''' <summary>
    ''' Decodes entities, keeps only the body content when "&lt;/body&gt;" is found, removes all
    ''' tags and whitespace-only lines, then replaces the named accent entities that remain.
    ''' Example: "&lt;body&gt;&lt;p&gt;Caf&amp;amp;eacute;&lt;/p&gt;&lt;/body&gt;" decodes to
    ''' "&lt;body&gt;&lt;p&gt;Caf&amp;eacute;&lt;/p&gt;&lt;/body&gt;", and after the tags are
    ''' stripped and the accents replaced, "Café" is left.
    ''' </summary>
    Private Function StripHtml(ByVal text As String) As Object
        Dim value As String = Nothing

        Try
            value = WebUtility.HtmlDecode(text)

            ' When "<body>" is missing, IndexOf returns −1 and start becomes 5. The substring is
            ' taken only when "</body>" is found at a position after 0; otherwise the whole
            ' decoded text is kept.
            Dim start As Integer = value.IndexOf("<body>") + ("<body>").Length
            Dim [end] As Integer = value.IndexOf("</body>")
            If [end] > 0 Then
                value = value.Substring(start, [end] - start)
            End If
            value = value.Replace("v\:*", "")
            value = Regex.Replace(value, "<[^>]*>", String.Empty)
            ' In Multiline mode ^ and $ match at line boundaries, so this removes every line that
            ' holds only whitespace, together with its newline.
            value = Regex.Replace(value, "^\s*$\n", String.Empty, RegexOptions.Multiline)

            value = ReplaceAccentedCharacters(value)
        Catch ex As Exception
            StripHtml = 2
        End Try

        Return value
    End Function

    ''' <summary>
    ''' Turns named entities for grave, acute, circumflex and umlaut vowels, ñ and the non-breaking
    ''' space into characters. It runs after HtmlDecode, so it catches entities that were escaped
    ''' twice, such as "&amp;amp;eacute;".
    ''' </summary>
    Private Function ReplaceAccentedCharacters(noteText As String) As String
        Dim returnValue As String = noteText

        returnValue = returnValue.Replace("&Agrave;", "À")
        returnValue = returnValue.Replace("&agrave;", "à")
        returnValue = returnValue.Replace("&Egrave;", "È")
        returnValue = returnValue.Replace("&egrave;", "è")
        returnValue = returnValue.Replace("&Igrave;", "Ì")
        returnValue = returnValue.Replace("&igrave;", "ì")
        returnValue = returnValue.Replace("&Ograve;", "Ò")
        returnValue = returnValue.Replace("&ograve;", "ò")
        returnValue = returnValue.Replace("&Ugrave;", "Ù")
        returnValue = returnValue.Replace("&ugrave;", "ù")
        returnValue = returnValue.Replace("&Aacute;", "Á")
        returnValue = returnValue.Replace("&aacute;", "á")
        returnValue = returnValue.Replace("&Eacute;", "É")
        returnValue = returnValue.Replace("&eacute;", "é")
        returnValue = returnValue.Replace("&Iacute;", "Í")
        returnValue = returnValue.Replace("&iacute;", "í")
        returnValue = returnValue.Replace("&Oacute;", "Ó")
        returnValue = returnValue.Replace("&oacute;", "ó")
        returnValue = returnValue.Replace("&Uacute;", "Ú")
        returnValue = returnValue.Replace("&uacute;", "ú")
        returnValue = returnValue.Replace("&Acirc;", "Â")
        returnValue = returnValue.Replace("&acirc;", "â")
        returnValue = returnValue.Replace("&Ecirc;", "Ê")
        returnValue = returnValue.Replace("&ecirc;", "ê")
        returnValue = returnValue.Replace("&Icirc;", "Î")
        returnValue = returnValue.Replace("&icirc;", "î")
        returnValue = returnValue.Replace("&Ocirc;", "Ô")
        returnValue = returnValue.Replace("&ocirc;", "ô")
        returnValue = returnValue.Replace("&Ucirc;", "Û")
        returnValue = returnValue.Replace("&ucirc;", "û")
        returnValue = returnValue.Replace("&Auml;", "Ä")
        returnValue = returnValue.Replace("&auml;", "ä")
        returnValue = returnValue.Replace("&Euml;", "Ë")
        returnValue = returnValue.Replace("&euml;", "ë")
        returnValue = returnValue.Replace("&Iuml;", "Ï")
        returnValue = returnValue.Replace("&iuml;", "ï")
        returnValue = returnValue.Replace("&Ouml;", "Ö")
        returnValue = returnValue.Replace("&ouml;", "ö")
        returnValue = returnValue.Replace("&Uuml;", "Ü")
        returnValue = returnValue.Replace("&uuml;", "ü")
        returnValue = returnValue.Replace("&Ntilde;", "Ñ")
        returnValue = returnValue.Replace("&ntilde;", "ñ")
        returnValue = returnValue.Replace("&nbsp;", " ")

        Return returnValue
    End Function

    ''' <summary>
    ''' Resolves a stored field name into a MultiTableField. The framework's own descriptor lookup
    ''' is tried first, and its table type comes from the descriptor's component type. If that finds
    ''' nothing, the name's prefix selects product, activity, history or note handling, where the
    ''' text after "| " names the field. Unmatched names, and any exception, return Plugin.EmptyCol.
    ''' </summary>
    Public Shared Function GetField(ByVal fieldName As String) As MultiTableField
        Dim FMT As MultiTableField = Plugin.EmptyCol

        Try
            Dim fd As DBFieldDescriptor = Nothing
            Try
                fd = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(fieldName, True)
            Catch ex As Exception

            End Try

            If fd Is Nothing Then

                If fieldName.StartsWith("TBL_PRODUCTSERVICE.") Then
                    fd = Plugin.ACTAPPL.ActFramework.Products.OpportunityProductManager.GetCustomEntityFieldDescriptor(fieldName, True)
                    FMT = New MultiTableField(fd, ACTFunctions.TableType.ttOpportunityProduct)
                ElseIf fieldName.StartsWith("Activity |") Then
                    Try
                        'Quick fix du champ activité avec un DateTime null
                        If fieldName = "Activity | Date" OrElse fieldName = "Activity | Start Time" Then
                            fd = GetActivityFieldDescriptor("Date & Time")
                            FMT = New MultiTableField(fd, ACTFunctions.TableType.ttActivity)
                            FMT.DisplayName = fieldName
                        Else
                            ' IndexOf("|") + 2 skips the bar and the space after it: "Activity |
                            ' Regarding" gives "Regarding".
                            fd = GetActivityFieldDescriptor(fieldName.Substring(fieldName.IndexOf("|") + 2))
                            FMT = New MultiTableField(fd, ACTFunctions.TableType.ttActivity)
                        End If

                    Catch ex As Exception

                    End Try
                ElseIf fieldName.StartsWith("History |") Then
                    fd = GetHistoryFieldDescriptor(fieldName.Substring(fieldName.IndexOf("|") + 2))
                    FMT = New MultiTableField(fd, ACTFunctions.TableType.ttHistory)
                ElseIf fieldName.StartsWith("Note |") Then
                    fd = GetNoteFieldDescriptor(fieldName.Substring(fieldName.IndexOf("|") + 2))
                    FMT = New MultiTableField(fd, ACTFunctions.TableType.ttNote)
                End If
            Else
                FMT = New MultiTableField(fd, ACTFunctions.GetTableTypeFromTableFriendlyName(fd.ComponentType.Name))
            End If

        Catch ex As Exception

        End Try

        Return FMT
    End Function

    ''' <summary>
    ''' Exact, case-sensitive match on display name; returns the first match, or Nothing when no
    ''' descriptor matches.
    ''' </summary>
    Private Shared Function GetActivityFieldDescriptor(ByVal fieldName As String) As DBFieldDescriptor

        For Each fd As DBFieldDescriptor In Fenmelix.ACTExpo.ActivityFieldManager2.GetFieldDescriptors()
            If fd.DisplayName = fieldName Then
                Return fd
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first history descriptor whose display name equals any language variant of
    ''' fieldName, or Nothing when none matches.
    ''' </summary>
    Private Shared Function GetHistoryFieldDescriptor(ByVal fieldName As String) As DBFieldDescriptor
        Dim fd As DBFieldDescriptor = Nothing
        For Each desc As DBFieldDescriptor In Fenmelix.ACTExpo.HistoryFieldManager.GetFieldDescriptors()
            Dim possibleDisplays As List(Of String) = GetHistoryPossibleDisplays(fieldName)
            If possibleDisplays.Contains(desc.DisplayName) Then
                fd = desc
                Exit For
            End If
        Next
        Return fd
    End Function
    ''' <summary>
    ''' Expands a label into its English, German and French variants, so a stored "Datum" matches a
    ''' descriptor displayed as "Date" and the reverse. Matching is case-sensitive, and an unknown
    ''' label gives an empty list, so the lookup finds nothing.
    ''' </summary>
    Private Shared Function GetHistoryPossibleDisplays(ByVal fieldName As String) As List(Of String)
        Dim possibleDisplays As New List(Of String)
        Select Case fieldName
            Case "Date", "Datum"
                possibleDisplays.AddRange(New String() {"Date", "Datum"})
            Case "Time", "Zeit", "Heure"
                possibleDisplays.AddRange(New String() {"Time", "Zeit", "Heure"})
            Case "Result", "Ergebnis", "Résultat"
                possibleDisplays.AddRange(New String() {"Result", "Ergebnis", "Résultat"})
            Case "Regarding", "Betreff", "Sujet"
                possibleDisplays.AddRange(New String() {"Regarding", "Betreff", "Sujet"})
            Case "Duration", "Dauer", "Durée"
                possibleDisplays.AddRange(New String() {"Duration", "Dauer", "Durée"})
            Case "Details"
                possibleDisplays.Add("Details")
            Case "Record Manager", "Datensatzverwalter", "Resp. enregistrement"
                possibleDisplays.AddRange(New String() {"Record Manager", "Datensatzverwalter", "Resp. enregistrement"})
            Case "Type", "typ"
                possibleDisplays.AddRange(New String() {"Type", "typ"})
        End Select
        Return possibleDisplays
    End Function

    ''' <summary>
    ''' Same variant-based lookup as for history, run over the note descriptors.
    ''' </summary>
    Private Shared Function GetNoteFieldDescriptor(ByVal fieldName As String) As DBFieldDescriptor
        Dim fd As DBFieldDescriptor = Nothing
        For Each desc As DBFieldDescriptor In Fenmelix.ACTExpo.NoteFieldManager.GetFieldDescriptors()
            Dim possibleDisplays As List(Of String) = GetNotePossibleDisplays(fieldName)
            If possibleDisplays.Contains(desc.DisplayName) Then
                fd = desc
                Exit For
            End If
        Next
        Return fd
    End Function
    ''' <summary>
    ''' Note label variants; "Regarding" pairs with "Concernant" here, whereas the history list uses
    ''' "Sujet".
    ''' </summary>
    Private Shared Function GetNotePossibleDisplays(ByVal fieldName As String) As List(Of String)
        Dim possibleDisplays As New List(Of String)
        Select Case fieldName
            Case "Date", "Datum"
                possibleDisplays.AddRange(New String() {"Date", "Datum"})
            Case "Time", "Zeit", "Heure"
                possibleDisplays.AddRange(New String() {"Time", "Zeit", "Heure"})
            Case "Regarding", "Betreff", "Concernant"
                possibleDisplays.AddRange(New String() {"Regarding", "Betreff", "Concernant"})
            Case "Record Manager", "Datensatzverwalter", "Resp. enregistrement"
                possibleDisplays.AddRange(New String() {"Record Manager", "Datensatzverwalter", "Resp. enregistrement"})
            Case "Created By", "Erstellt von", "Auteur"
                possibleDisplays.AddRange(New String() {"Created By", "Erstellt von", "Auteur"})
            Case "Create Date", "Erstellungsdatum", "Date de création"
                possibleDisplays.AddRange(New String() {"Create Date", "Erstellungsdatum", "Date de création"})
        End Select
        Return possibleDisplays
    End Function

    ''' <summary>
    ''' Converts a raw value according to the descriptor's data type. Dates are cut to the day,
    ''' time-typed values depend on the display name, numeric-like types become text, percentages
    ''' and the opportunity status get special handling, and a true logical becomes "X". Any
    ''' conversion exception leaves Nothing, so the cell stays empty.
    ''' </summary>
    Private Function GetFieldValue(ByVal field As Fenmelix.ACTExpo.MultiTableField, ByVal value As Object) As Object
        Dim valueOfField As Object = Nothing

        Try
            Dim myValue As Object = field.FieldDescriptor.ACTFieldType

            If (myValue = Db.FieldDataType.Date OrElse myValue = Db.FieldDataType.DateTime) Then
                Dim dt As Date = CType(value, Date).Date
                valueOfField = DateSerial(dt.Year, dt.Month, dt.Day)
                ' Year 1, January 1 is the default Date value; it is exported as an empty string
                ' rather than as a date.
                If (dt.Year = 1 AndAlso dt.Month = 1 AndAlso dt.Day = 1) Then
                    valueOfField = ""
                End If
            ElseIf (myValue = Db.FieldDataType.Time) Then
                ' These two display names are the ones GetField gives both activity columns on the
                ' shared "Date & Time" descriptor; here they select date-only or short-time
                ' output.
                If field.DisplayName = "Activity | Date" Then
                    valueOfField = CType(value, Date).Date
                ElseIf field.DisplayName = "Activity | Start Time" Then
                    valueOfField = Format(value, "Short Time")
                ElseIf field.DisplayName = "" Then
                    valueOfField = CType(value, Date).Date
                Else
                    valueOfField = value
                End If
            ElseIf (myValue = Db.FieldDataType.Number OrElse myValue = Db.FieldDataType.Boolean OrElse myValue = Db.FieldDataType.Catalog OrElse myValue = Db.FieldDataType.Currency OrElse myValue = Db.FieldDataType.Integer OrElse myValue = Db.FieldDataType.BigInteger) Then
                If value IsNot Nothing Then
                    valueOfField = value.ToString
                End If
            ElseIf (myValue = Db.FieldDataType.String) Then
                valueOfField = value
            ElseIf (myValue = Db.FieldDataType.Image) Then
                valueOfField = value
            ElseIf (myValue = Db.FieldDataType.Percentage OrElse myValue = Db.FieldDataType.Rate) Then
                If (field.FieldDescriptor.DisplayName.ToLower() = "probability of close") Then
                    ' Divides by 100 so the value becomes a fraction: a stored 75 is written as
                    ' 0.75.
                    valueOfField = value / 100
                ElseIf (field.FieldDescriptor.DisplayName.ToLower() = "status") Then
                    valueOfField = CType(value, Act.Framework.Opportunities.OpportunityStatus).ToString
                Else
                    valueOfField = value
                End If
            ElseIf (myValue = Db.FieldDataType.Duration) Then
                valueOfField = value
            ElseIf (myValue = Db.FieldDataType.Text) Then
                valueOfField = Format(value, "Short Time")
            ElseIf (myValue = Db.FieldDataType.Logical) Then
                ' True writes "X"; False leaves Nothing, so the cell is empty.
                If (CType(value, Boolean)) Then
                    valueOfField = "X"
                End If
            End If
        Catch ex As Exception

        End Try

        Return valueOfField
    End Function

    ''' <summary>
    ''' Removes StartRow first and then lastRow. The first removal shifts every later row up by one,
    ''' so lastRow is applied to the already shifted sheet, and the caller's index has to account
    ''' for that.
    ''' </summary>
    Public Sub DeleteFirstAndLastRows(ByVal lastRow As Integer)
        If (IsWorksheetIndexValid()) Then
            _excelFile.Worksheets(TemplateSettings.WorksheetIndex).Rows.Remove(TemplateSettings.StartRow)
            _excelFile.Worksheets(TemplateSettings.WorksheetIndex).Rows.Remove(lastRow)
        End If
    End Sub

    ''' <summary>
    ''' Scans every cell of the used range and replaces "[[CreateDate]]" with the current date and
    ''' time in the default culture format. A matching cell's value becomes a string; non-text
    ''' values pass through ToString and stay unchanged when they do not match.
    ''' </summary>
    Public Sub InsertCurrentDate()
        Dim usedRange As CellRange = _excelFile.Worksheets(TemplateSettings.WorksheetIndex).GetUsedCellRange(True)
        For row As Integer = usedRange.FirstRowIndex To usedRange.LastRowIndex
            For col As Integer = usedRange.FirstColumnIndex To usedRange.LastColumnIndex
                Dim c As ExcelCell = _excelFile.Worksheets(TemplateSettings.WorksheetIndex).Cells(row, col)

                If c.Value IsNot Nothing Then
                    Try
                        If (c.Value.ToString.Contains("[[CreateDate]]")) Then
                            c.Value = c.Value.ToString().Replace("[[CreateDate]]", Now.ToString)
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Checks only the upper bound against the workbook's sheet count.
    ''' </summary>
    Private Function IsWorksheetIndexValid() As Boolean
        Return (TemplateSettings.WorksheetIndex < _excelFile.Worksheets.Count)
    End Function

    Public Sub Transpose()
        For sheetIndex As Integer = 0 To _excelFile.Worksheets.Count - 1
        Next

    End Sub

    ''' <summary>
    ''' Returns True as soon as any cell in the sheet's used range belongs to a merged range, and
    ''' False when none does.
    ''' </summary>
    Private Function canBeTransposed(ByVal index As Integer) As Boolean
        Dim usedRange As CellRange = _excelFile.Worksheets(index).GetUsedCellRange(True)
        Dim startRow As Integer
        Dim startColumn As Integer
        CellRange.PositionToRowColumn(usedRange.StartPosition, startRow, startColumn)

        For row As Integer = 0 To usedRange.Height - 1
            For column As Integer = 0 To usedRange.Width - 1
                Dim c As ExcelCell = usedRange(row, column)
                If (c.MergedRange IsNot Nothing) Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Copies the used range of the sheet at index into a new sheet named after it with "1"
    ''' appended and inserted right after it, swapping rows and columns. Merged blocks are recreated
    ''' from their top-left cell. The original sheet is then removed.
    ''' </summary>
    Public Sub TransposeSheet(ByVal index As Integer)

        Dim usedRange As CellRange = _excelFile.Worksheets(index).GetUsedCellRange(True)
        Dim startRow As Integer
        Dim startColumn As Integer
        CellRange.PositionToRowColumn(usedRange.StartPosition, startRow, startColumn)
        Dim transposedSheet As ExcelWorksheet = _excelFile.Worksheets.InsertEmpty(index + 1, _excelFile.Worksheets(index).Name & "1")

        ' The target range starts at the same top-left position as the source, so a cell at offset
        ' (0, 2) from that corner lands at offset (2, 0).
        Dim transposedRange As CellRange = transposedSheet.Cells.GetSubrangeRelative(startRow, startColumn, usedRange.Height, usedRange.Width)

        For row As Integer = 0 To usedRange.Height - 1
            For column As Integer = 0 To usedRange.Width - 1
                Dim c As ExcelCell = usedRange(row, column)
                Dim mergedRange As CellRange = c.MergedRange

                If (mergedRange Is Nothing) Then
                    Dim transposedCell As ExcelCell = transposedRange(column, row)
                    transposedCell.Value = c.Value
                    transposedCell.Style = c.Style
                ElseIf (mergedRange(0) Is c) Then
                    Dim transposedMergedRange As CellRange = transposedRange.GetSubrangeRelative(column, row, mergedRange.Height, mergedRange.Width)
                    transposedMergedRange.Merged = True
                    transposedMergedRange.Value = mergedRange.Value
                    transposedMergedRange.Style = mergedRange.Style
                End If

            Next

        Next
        ' Removing index after inserting at index + 1 leaves the transposed sheet at the original
        ' position, still named with the "1" suffix.
        _excelFile.Worksheets.Remove(index)

    End Sub

End Class
