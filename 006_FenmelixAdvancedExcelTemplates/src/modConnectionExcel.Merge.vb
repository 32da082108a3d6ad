Imports System.IO
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Microsoft.Win32

''' <summary>
''' The rest of modConnectionExcel: what follows a template's scan (the data files of the record, or
''' of each record of the current list in turn, and Excel opened on the template with the add-in,
''' which merges them) and what Excel hands back under HKCU\...\Settings\Temp "Return":
''' "Attach^History^Regarding^File" (True or False for the first two), optionally followed by
''' "^ReturningValues", or "ReturningValues" alone when the document's values are in Return.fld.
''' A return is for the record of the last merge started (the current record if none was).
''' </summary>
Partial Module modConnectionExcel

    Private ReturnTable As TableType
    Private ReturnRecord As Object

    ''' <summary>Merges the record of the view, or with CurrentLookup each record of its list behind
    ''' a progress bar.</summary>
    Public Function threadScanTemplate_Completed(ByVal th As ThreadScanTemplate) As Boolean
        Dim table = GetMainEntityTypeFromView(ACTAPPL.CurrentView)
        If th.CurrentLookup Then
            ' The walk moves on at each return, which this thread's timer hears.
            Listen()
            Using frm As New frmProgressBar(GetCurrentRecordList(ACTAPPL), th, table)
                frm.ShowDialog()
            End Using
        Else
            TreatRecords(RecordAsList(GetCurrentRecord(ACTAPPL), table), th, table)
        End If
        Return True
    End Function

    Private Function RecordAsList(ByVal record As Object, ByVal table As TableType) As Object
        Select Case table
            Case TableType.Contact : Return ACTAPPL.ActFramework.Contacts.GetContactAsContactList(record)
            Case TableType.Company : Return ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(record)
            Case TableType.Group : Return ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(record)
            Case Else : Return ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(record)
        End Select
    End Function

    ''' <summary>
    ''' Writes the data file (a [RecordN] section per record: each [[C:Field]] and [[My:Field]] of the
    ''' template as "C:Field=value", "My:Field=value", an opportunity's product rows, and its
    ''' AutoNumber), tells the add-in what to do under the VBA settings key and opens the scanned copy
    ''' in Excel, which the add-in merges and saves in the document folder under the name of the
    ''' naming convention.
    ''' </summary>
    Public Sub TreatRecords(ByVal RecordList As Object, ByVal th As ThreadScanTemplate, ByVal Table As TableType)
        Dim settings = ThisAddon.ApplicationSettings
        Dim dataFile = Path.Combine(settings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION), DATA_TEMP_FILENAME)
        Dim myRecord = ACTAPPL.ActFramework.CurrentUser.Contact
        Dim number As String = ""
        Using w As New StreamWriter(dataFile, False)
            For i = 0 To RecordList.Count - 1
                Dim record = RecordList(i)
                w.WriteLine("[Record" & (i + 1) & "]")
                For Each name In Placeholders(th.sCellsWithRecordField, "[[C:")
                    w.WriteLine("C:" & name & "=" & FieldText(GetFieldDescriptor(ACTAPPL, Table, name), record))
                Next
                For Each name In Placeholders(th.sCellsWithMyRecordField, "[[My:")
                    w.WriteLine("My:" & name & "=" & FieldText(GetFieldDescriptor(ACTAPPL, TableType.Contact, name), myRecord))
                Next
                If TypeOf record Is Act.Framework.Opportunities.Opportunity Then WriteProductRows(w, th, record)
                number = NextAutoNumber(th)
                w.WriteLine("AutoNumber=" & number)
            Next
        End Using
        Dim first = RecordList(0)
        SetExcelSetting("EditTemplate", "False")
        SetExcelSetting("AppPath", ThisAddon.DataFolder)
        SetExcelSetting("TemplateName", th.Template)
        SetExcelSetting("DataFile", dataFile)
        SetExcelSetting("DBFile", Path.Combine(settings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION), DBFIELDS_TEMP_FILENAME))
        SetExcelSetting("DefaultDocumentLocation", settings.GetSettingFromAllLocations(AppSettings.DOCUMENT_FOLDER))
        SetExcelSetting("NameToSave", GetNewNameBasedOnNamingConvention(first, th.Template, Table, number))
        SetExcelSetting("AutoAttach", th.AttachFile.ToString())
        SetExcelSetting("AutoTransferData", th.UpdateContact.ToString())
        SetExcelSetting("AttachType", CStr(CInt(GetAttachType())))
        ReturnTable = Table
        ReturnRecord = first
        Listen()
        Dim show = Not th.CurrentLookup AndAlso CType(th.frmMain, FormMain).rbOpen.Checked
        Dim excel As New ThreadOpenExcel(th.ScannedFile, show, False, RecordList.Count)
        excel.Launch()
    End Sub

    ''' <summary>The [[P:Field.Row]] placeholders of an opportunity's template, a row per product:
    ''' "P:Field.Row1=value", "P:Field.Row2=value"...</summary>
    Private Sub WriteProductRows(ByVal w As StreamWriter, ByVal th As ThreadScanTemplate, ByVal opportunity As Act.Framework.Opportunities.Opportunity)
        Dim fields = ProductFieldsManager.AllFieldsByDisplayName(ACTAPPL)
        Dim row = 0
        For Each product In opportunity.GetProducts(Nothing)
            row += 1
            For Each name In Placeholders(th.sCellsWithProductField, "[[P:")
                Dim shown = If(name.EndsWith(".Row", StringComparison.OrdinalIgnoreCase), name.Substring(0, name.Length - 4), name)
                Dim field = fields.FirstOrDefault(Function(f) String.Equals(f.Key, shown, StringComparison.OrdinalIgnoreCase)).Value
                Dim value = If(field Is Nothing OrElse field(ACTAPPL) Is Nothing, Nothing, field(ACTAPPL).GetValue(product))
                w.WriteLine("P:" & name & row & "=" & Convert.ToString(value))
            Next
        Next
    End Sub

    ''' <summary>The autonumber of a merge: the scheme's syntax with its next number, which then moves on
    ''' keeping its width (007 gives 008), or with the number typed to use instead; none without a scheme.</summary>
    Private Function NextAutoNumber(ByVal th As ThreadScanTemplate) As String
        If th.AutoNumber Is Nothing Then Return ""
        Dim number = th.BypassNumber
        If th.UseRegularNextNumber Then
            number = th.AutoNumber.NextNumber
            Dim n As Long
            If Long.TryParse(number, n) Then th.AutoNumber.NextNumber = (n + 1).ToString(New String("0"c, number.Length))
        End If
        Return th.AutoNumber.Syntax.Replace("[#]", number)
    End Function

    ''' <summary>The field names of the placeholders of a kind ("[[C:Name]]") in the scanned cells, each once.</summary>
    Private Function Placeholders(ByVal cells As String(), ByVal prefix As String) As List(Of String)
        Dim names As New List(Of String)
        If cells Is Nothing Then Return names
        For Each cell In cells
            Dim i = cell.IndexOf(prefix)
            While i > -1
                Dim j = cell.IndexOf("]]", i)
                If j = -1 Then Exit While
                Dim name = cell.Substring(i + prefix.Length, j - i - prefix.Length)
                If Not names.Contains(name) Then names.Add(name)
                i = cell.IndexOf(prefix, j)
            End While
        Next
        Return names
    End Function

    ''' <summary>A field's value as the data file holds it: dates in the forced date format when one is
    ''' set, line breaks as "||"; empty for a field the table doesn't have.</summary>
    Private Function FieldText(ByVal field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal record As Object) As String
        If field Is Nothing OrElse record Is Nothing Then Return ""
        Dim value = field.GetValue(record)
        Dim dateFormat = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.FORCE_DATEFORMAT)
        If TypeOf value Is Date AndAlso dateFormat <> "" Then Return CDate(value).ToString(dateFormat)
        Return Convert.ToString(value).Replace(vbCrLf, "||").Replace(vbLf, "||")
    End Function

    ''' <summary>The fields the add-in offers in a template (db_ET.fld): the table's under [Fields] and the
    ''' user's own contact record's under [MyRecordFields], each "Display name=FIELD NAME".</summary>
    Friend Sub ExportFieldNames(ByVal Table As TableType)
        Dim file = Path.Combine(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION), DBFIELDS_TEMP_FILENAME)
        Dim fw = ACTAPPL.ActFramework
        Using w As New StreamWriter(file, False)
            w.WriteLine("[Fields]")
            Select Case Table
                Case TableType.Contact : WriteFields(w, fw.Contacts.GetContactFieldDescriptors())
                Case TableType.Company : WriteFields(w, fw.Companies.GetCompanyFieldDescriptors())
                Case TableType.Group : WriteFields(w, fw.Groups.GetGroupFieldDescriptors())
                Case TableType.Opportunity : WriteFields(w, fw.Opportunities.GetOpportunityFieldDescriptors())
            End Select
            w.WriteLine("[MyRecordFields]")
            WriteFields(w, fw.Contacts.GetContactFieldDescriptors())
        End Using
        SetExcelSetting("DBFile", file)
    End Sub

    Private Sub WriteFields(ByVal w As StreamWriter, ByVal fields As IEnumerable(Of Act.Framework.ComponentModel.DBFieldDescriptor))
        For Each f In fields
            w.WriteLine(f.DisplayName & "=" & f.Name)
        Next
    End Sub

    ''' <summary>A value the Excel add-in reads under HKCU\Software\VB and VBA Program Settings\Advanced Excel Templates\Settings.</summary>
    Friend Sub SetExcelSetting(ByVal name As String, ByVal value As String)
        Using key = Registry.CurrentUser.CreateSubKey(VBA_REGSETTINGS_PATH)
            key.SetValue(name, If(value, ""))
        End Using
    End Sub

    ''' <summary>Does what a return from Excel asks for the record of the last merge: a history, the
    ''' document attached (to the history on the History tab, else on its own after the history), the
    ''' values of Return.fld written into the record.</summary>
    Private Sub TreatIt(ByVal info As String)
        Log.Write("Connection detected: " & info)
        If ReturnRecord Is Nothing Then
            ReturnTable = GetMainEntityTypeFromView(ACTAPPL.CurrentView)
            ReturnRecord = GetCurrentRecord(ACTAPPL)
        End If
        AttachType = GetAttachType()
        bToHistoryTab = AttachType = Attach.HistoryTabFileAttachment OrElse AttachType = Attach.HistoryTabShortcutAttachment
        Dim parts = info.Split("^"c)
        If parts.Length >= 4 Then
            If parts(1) = "True" Then
                If parts(0) <> "True" Then
                    CreateHistoryWithoutAttachment(ReturnTable, ReturnRecord, parts(2))
                ElseIf bToHistoryTab Then
                    CreateHistoryWithAttachment(ReturnTable, ReturnRecord, parts(2), parts(3))
                Else
                    CreateHistoryWithoutAttachment(ReturnTable, ReturnRecord, parts(2))
                    CreateAttach(ReturnTable, ReturnRecord, parts(3))
                End If
            ElseIf parts(0) = "True" Then
                CreateAttach(ReturnTable, ReturnRecord, parts(3))
            End If
        End If
        If parts.Last() = "ReturningValues" Then UpdateACT(ReturnTable, ReturnRecord)
    End Sub

End Module
