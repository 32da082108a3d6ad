' Prepares web form data and attaches it to Act! records. FormatValue converts each submitted
' value to its target field's type and size and records a readable issue for anything it rejects
' or changes. ConvertToLocalTime shifts dates that carry a time into the local zone.
' LinkParentRecordToReplacementChild finds a form result's parent by ID and passes it, with the
' new child, to LinkParentAndChild, which links the pair according to their record types and
' returns the record to save. AddAttachments downloads each file into the temp folder, guarded by
' IsPathInsideFolder, and records it as an attachment history, while AddNote and
' AddLookupGuidsToGuidList attach notes and collect lookup IDs.
Imports System.ComponentModel
Imports System.IO
Imports System.Net.Http
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.Windows

Partial Public Class ACTRecords

#Region "Lookups"

    ''' <summary>
    ''' Appends the ID of every record matched by the lookup criteria to lst, skipping IDs already
    ''' present, so repeated calls with different criteria build one list without duplicates. The
    ''' list is changed in place and is left untouched when the lookup finds nothing.
    ''' </summary>
    Private Shared Sub AddLookupGuidsToGuidList(ByRef lst As List(Of Guid), lCriteria() As Act.Framework.Lookups.Criteria,
                                                tt As TableType)
        Dim lLookupRecords As Object = Nothing
        ' LookupHasRecords fills lLookupRecords through its ByRef argument. The result is then
        ' walked as a plain IEnumerable and each item's ID is read late-bound, so any record type
        ' that exposes ID works here.
        If LookupHasRecords(lCriteria, tt, lLookupRecords) Then
            For Each od As Object In CType(lLookupRecords, IEnumerable)
                If Not lst.Contains(od.ID) Then
                    ' A failing Add is swallowed, so one bad item does not stop the remaining IDs
                    ' from being collected.
                    Try
                        lst.Add(od.ID)
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Creates a note holding Notetext and attaches it to the given record or record list; empty
    ''' text or a null record creates nothing.
    ''' </summary>
    Friend Shared Sub AddNote(Notetext As String, ByVal record As Object)
        If Notetext <> String.Empty AndAlso record IsNot Nothing Then
            ' Create the note
            Dim NewNote = ACTAPPL.ActFramework.Notes.CreateNote()
            NewNote.NoteText = Notetext
            ' Single records are wrapped into a one-item list of their type, while lists are
            ' assigned directly. A record of any other type falls through every branch, and the
            ' note is saved with none of these lists set.
            If TypeOf record Is Act.Framework.Contacts.Contact Then
                NewNote.ContactList = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(record)
            ElseIf TypeOf record Is Act.Framework.Companies.Company Then
                NewNote.CompanyList = ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(record)
            ElseIf TypeOf record Is Act.Framework.Groups.Group Then
                NewNote.GroupList = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(record)
            ElseIf TypeOf record Is Act.Framework.Opportunities.Opportunity Then
                NewNote.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(record)
            ElseIf TypeOf record Is Act.Framework.Contacts.ContactList Then
                NewNote.ContactList = CType(record, Act.Framework.Contacts.ContactList)
            ElseIf TypeOf record Is Act.Framework.Companies.CompanyList Then
                NewNote.CompanyList = CType(record, Act.Framework.Companies.CompanyList)
            ElseIf TypeOf record Is Act.Framework.Groups.GroupList Then
                NewNote.GroupList = CType(record, Act.Framework.Groups.GroupList)
            ElseIf TypeOf record Is Act.Framework.Opportunities.OpportunityList Then
                NewNote.OpportunityList = CType(record, Act.Framework.Opportunities.OpportunityList)
            End If
            ' The note is stamped with the current Act! user before Update persists it.
            NewNote.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
            NewNote.Update()
        End If
    End Sub

#End Region

#Region "Getting and setting values in Act! records"

    ''' <summary>
    ''' Normalises a submitted value in place for the Act! field f. On return, value is in the
    ''' field's type, cut to the field's limits, set to Nothing, or left as it came in. Each
    ''' rejection or change is described in lstImportIssues when that list is given; passing Nothing
    ''' only suppresses the reporting.
    ''' </summary>
    Friend Shared Sub FormatValue(ByRef value As Object, f As Act.Framework.ComponentModel.DBFieldDescriptor,
                                  ByRef lstImportIssues As List(Of String))

        ' Read-only fields reject the value outright and it becomes Nothing. The FIRSTNAME,
        ' LASTNAME and STAGE columns are the exception: they continue to the type handling below
        ' even though their descriptor reports read-only.
        If DirectCast(f, PropertyDescriptor).IsReadOnly AndAlso
                f.ColumnName <> "FIRSTNAME" AndAlso f.ColumnName <> "LASTNAME" AndAlso f.ColumnName <> "STAGE" Then
            If lstImportIssues IsNot Nothing Then _
                 lstImportIssues.Add(String.Format("Value '{0}' entered in field '{1}' could not be imported by Automatic Web Forms: {1} is read-only.",
                                                  value, f.DisplayName))
            value = Nothing
            Exit Sub
        End If

        ' A missing value is never reported. Boolean fields get False, so the box is stored
        ' unticked, and every other type keeps Nothing.
        If value Is Nothing Then
            If f.ACTFieldType = Act.Framework.Database.FieldDataType.Boolean Then
                value = False
            End If
            Exit Sub
        End If

        Select Case f.ACTFieldType

            Case Act.Framework.Database.FieldDataType.DateTime, Act.Framework.Database.FieldDataType.DateOnly,
                     Act.Framework.Database.FieldDataType.Time, Act.Framework.Database.FieldDataType.CharacterDate
                ' An empty string is turned into Nothing, so it is skipped silently instead of
                ' being reported as an invalid date.
                Try
                    If value.ToString = "" Then value = Nothing
                Catch ex As Exception
                End Try
                ' Only values that IsDate accepts are converted. If the time-zone step fails, the
                ' parsed date is kept without correction rather than dropped.
                If IsDate(value) Then
                    value = CDate(value)
                    Try
                        value = ConvertToLocalTime(CDate(value))
                    Catch ex As Exception
                        'continue without time zone correction
                    End Try
                Else
                    ' Unparseable dates are reported, but value keeps the original text.
                    If value IsNot Nothing Then _
                        If lstImportIssues IsNot Nothing Then _
                            lstImportIssues.Add(String.Format("Value '{0}' entered in field '{1}' could not be imported by Automatic Web Forms: not a valid date.",
                                                                  value.ToString, f.DisplayName))
                End If
            Case Act.Framework.Database.FieldDataType.CharacterFixed, Act.Framework.Database.FieldDataType.CharacterVariable,
                     Act.Framework.Database.FieldDataType.Hyperlink, Act.Framework.Database.FieldDataType.Comment,
                     Act.Framework.Database.FieldDataType.Picklist, Act.Framework.Database.FieldDataType.iSHMapPlace
                ' The field's declared string size is the limit. For example, with a limit of 50,
                ' a 60-character entry is reported and passed to Truncate with 50.
                Dim l As Integer = ACTFunctions.GetStringSizeAttribute(f)
                If value.ToString.Length > l Then
                    If lstImportIssues IsNot Nothing Then _
                        lstImportIssues.Add(String.Format("Value '{0}' entered in field '{1}' was truncated during import by Automatic Web Forms.",
                                                                  value.ToString, f.DisplayName))
                    value = Fenmelix.ACTExpo.Windows.Windows.Truncate(CStr(value), l)

                End If
            Case Act.Framework.Database.FieldDataType.Notes
                ' Normalises mixed line breaks to CRLF. First every CRLF becomes LF, then every LF
                ' becomes CRLF, so "a CRLF b LF c" ends as "a CRLF b CRLF c" with no doubled CR.
                value = CStr(value).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
            Case Act.Framework.Database.FieldDataType.Currency, Act.Framework.Database.FieldDataType.Float
                If IsNumeric(value) Then
                    ' The decimal precision attribute gives the number of digits to the left and
                    ' right of the separator, and the ceiling is built from them. For example,
                    ' Left 3 and Right 2 give 999.99, so a submitted 1500 is reported and replaced
                    ' by 999.99.
                    Dim dp As Act.Framework.MutableEntities.DecimalPrecisionAttribute = ACTFunctions.GetDecimalPrecisionAttribute(f)
                    value = CDec(value)
                    ' When Left is 0, no ceiling is applied and the decimal is kept as converted.
                    If dp.Left > 0 Then
                        Dim maxvalue As Decimal = CDec(New String("9"c, dp.Left) & Fenmelix.ACTExpo.Windows.Windows.NumberDecimalSeparator & New String("9"c, dp.Right))
                        If value > maxvalue Then
                            If lstImportIssues IsNot Nothing Then _
                                lstImportIssues.Add(String.Format("Value '{0}' entered in field '{1}' could not be imported as is by Automatic web Forms: it was higher than the maximum value accepted by this field in Act! The maximum value has been imported instead.",
                                                                  value.ToString, f.DisplayName))
                            value = maxvalue

                        End If
                    End If
                Else
                    ' Non-numeric input is reported, and value is left as the original text.
                    If lstImportIssues IsNot Nothing Then _
                              lstImportIssues.Add(String.Format("Value '{0}' entered in field '{1}' could not be imported by Automatic web Forms: not numeric",
                                                                value.ToString, f.DisplayName))
                End If
            Case Act.Framework.Database.FieldDataType.Integer, Act.Framework.Database.FieldDataType.Lookup_Integer
                ' As with dates, an empty string becomes Nothing, so it is neither converted nor
                ' reported.
                Try
                    If value.ToString = "" Then value = Nothing
                Catch ex As Exception
                End Try
                If IsNumeric(value) Then
                    ' CInt rounds fractional input, so "3.7" is stored as 4.
                    value = CInt(value)
                Else
                    If value IsNot Nothing Then
                        If lstImportIssues IsNot Nothing Then _
                            lstImportIssues.Add(String.Format("Value '{0}' entered in field '{1}' could not be imported by Automatic web Forms: not numeric",
                                                                      value.ToString, f.DisplayName))
                    End If
                End If
            ' Strings are mapped explicitly. "on", the value a ticked HTML checkbox posts by
            ' default, gives True, and an empty string gives False. Anything else goes through
            ' CBool, so "true" or "1" give True and "0" gives False.
            Case Act.Framework.Database.FieldDataType.Boolean
                Try
                    If TypeOf value Is String Then
                        If value <> String.Empty Then
                            If value = "on" Then
                                value = True
                            Else
                                value = CBool(value)
                            End If
                        Else
                            value = False
                        End If
                    Else
                        value = CBool(value)
                    End If

                Catch ex As Exception
                    ' A value CBool cannot convert, such as "yes", is reported and left unchanged.
                    If lstImportIssues IsNot Nothing Then _
                        lstImportIssues.Add(String.Format("Value '{0}' entered in field '{1}' could not be imported by Automatic Web Forms.",
                                                       value.ToString, f.DisplayName))
                End Try

            ' Image and File fields pass through unchanged, like every type not listed above.
            Case Act.Framework.Database.FieldDataType.Image

            Case Act.Framework.Database.FieldDataType.File

            Case Else
                'leave as is
        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Treats value as a time in the "SA Pacific Standard Time" zone and converts it to the
    ''' machine's local zone; if that zone ID cannot be found, the value is returned unchanged.
    ''' Values whose hour and minute are both zero are treated as date-only and left as they are, so
    ''' 00:00:30 is not converted while 00:15 is.
    ''' </summary>
    Private Shared Function ConvertToLocalTime(value As Date) As Date
        Dim converted As Date = value
        Dim sapTimeZone As TimeZoneInfo = Nothing
        Try
            sapTimeZone = TimeZoneInfo.FindSystemTimeZoneById("SA Pacific Standard Time")
        Catch ex As Exception
            'Continue without time zone correction
        End Try
        'Correcting time zone discrepancy
        If sapTimeZone IsNot Nothing AndAlso (converted.TimeOfDay.Hours <> 0 OrElse converted.TimeOfDay.Minutes <> 0) Then converted = TimeZoneInfo.ConvertTime(converted, sapTimeZone, TimeZoneInfo.Local)
        Return converted
    End Function

#Region "Relations"

    ''' <summary>
    ''' In order to link parent and child, parent will be fully updated. Use this method only when you need to 
    ''' upate both child (nested creation or update) AND parent.
    ''' </summary>
    ''' <param name="ReplacementToChild">The recently updated or created record that was a child in AutomaticWebForms</param>
    ''' <param name="afr">The related FormResult</param>
    ''' <remarks></remarks>
    Friend Shared Sub LinkParentRecordToReplacementChild(ReplacementToChild As Object, afr As AutoForms.FormResult)
        ' Holds whatever LinkParentAndChild returns. It stays Nothing, and nothing is saved, when
        ' there is no relation, the parent ID is not a valid GUID, or no record of the parent type
        ' has that ID.
        Dim tempreplacementparent As Object = Nothing
        If afr IsNot Nothing AndAlso afr.RelationToParent IsNot Nothing Then
            Dim tempguidarray() As Guid = Nothing
            Try
                ' A ClientDBParentID that is not a GUID throws here and is swallowed, leaving the
                ' array Nothing so the lookup is skipped.
                tempguidarray = {New Guid(afr.RelationToParent.ClientDBParentID)}
            Catch ex As Exception
            End Try
            If tempguidarray IsNot Nothing Then
                ' ParentEntityType selects which Act! manager to query; types other than these
                ' four are ignored.
                Select Case CType(afr.RelationToParent.ParentEntityType, TableType)
                    Case TableType.Contact
                        Dim tempContactlist As Act.Framework.Contacts.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, tempguidarray)
                        If tempContactlist.Count > 0 Then tempreplacementparent = LinkParentAndChild(tempContactlist(0), ReplacementToChild)
                    Case TableType.Company
                        Dim tempCompanylist As Act.Framework.Companies.CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, tempguidarray)
                        If tempCompanylist.Count > 0 Then tempreplacementparent = LinkParentAndChild(tempCompanylist(0), ReplacementToChild)
                    Case TableType.Group
                        Dim tempGrouplist As Act.Framework.Groups.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, tempguidarray)
                        If tempGrouplist.Count > 0 Then tempreplacementparent = LinkParentAndChild(tempGrouplist(0), ReplacementToChild)
                    Case TableType.Opportunity
                        Dim tempOpplist As Act.Framework.Opportunities.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, tempguidarray)
                        If tempOpplist.Count > 0 Then tempreplacementparent = LinkParentAndChild(tempOpplist(0), ReplacementToChild)
                End Select
            End If
        End If
        ' The returned record is saved late-bound. For some type pairs LinkParentAndChild returns
        ' the child instead of the parent, so this Update then saves the child.
        If tempreplacementparent IsNot Nothing Then tempreplacementparent.Update()
    End Sub

    ''' <summary>
    ''' This only updates the parent in order to add the child to the parent. In order to add the parent to the child, 
    ''' 'SetCompanyLink' or 'SetContactLink' are available when company/contact is the parent. 
    ''' For opportunities and groups, use UpdateCompanies()/UpdateContacts() on the opportunity.
    ''' Parent is updated by the method, but Child is not!
    ''' </summary>
    ''' <param name="Parent">Parent record (ACT! record)</param>
    ''' <param name="Child">Child record (ACT! record). Child is not updated!</param>
    ''' <returns>Updated Parent record</returns>
    ''' <remarks></remarks>
    Friend Shared Function LinkParentAndChild(Parent As Object, Child As Object) As Object
        ' Nothing is returned for any parent-child type pair not handled below, which tells
        ' callers there is nothing to save.
        Dim resultParent As Object = Nothing
        Dim tempguidarray() As Guid = Nothing
        Try
            ' The parent's ID is read late-bound and parsed into a one-element array. That array
            ' is used either to fetch the parent again or to pass its ID to the Update calls on an
            ' opportunity child.
            tempguidarray = {New Guid(Parent.ID.ToString)}
        Catch ex As Exception

        End Try
        ' For a contact child, the parent's static membership is set from the contact, and the
        ' parent itself is returned for saving.
        If TypeOf Child Is Act.Framework.Contacts.Contact AndAlso TypeOf Parent Is Act.Framework.Companies.Company Then
            DirectCast(Parent, Act.Framework.Companies.Company).SetStaticContacts(
                ACTAPPL.ActFramework.Contacts.GetContactAsContactList(Child))
            resultParent = Parent
        ElseIf TypeOf Child Is Act.Framework.Contacts.Contact AndAlso TypeOf Parent Is Act.Framework.Groups.Group Then
            DirectCast(Parent, Act.Framework.Groups.Group).SetStaticContacts(
                ACTAPPL.ActFramework.Contacts.GetContactAsContactList(Child))
            resultParent = Parent
        ElseIf TypeOf Child Is Act.Framework.Contacts.Contact AndAlso TypeOf Parent Is Act.Framework.Opportunities.Opportunity Then
            DirectCast(Parent, Act.Framework.Opportunities.Opportunity).UpdateContacts(
                    New Guid() {Child.ID}, Nothing)
            resultParent = Parent
        ElseIf TypeOf Child Is Act.Framework.Companies.Company AndAlso TypeOf Parent Is Act.Framework.Contacts.Contact Then
            ' For a company child of a contact, the contact is fetched again by ID, added to the
            ' company's static contacts, linked to the company and saved here at once. The company
            ' is returned, so the caller saves it too.
            Dim lstcontacts As Act.Framework.Contacts.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, tempguidarray)
            If lstcontacts IsNot Nothing And lstcontacts.Count > 0 Then
                DirectCast(Child, Act.Framework.Companies.Company).SetStaticContacts(lstcontacts)
                resultParent = Child
                lstcontacts(0).SetCompanyLink(Child)
                lstcontacts(0).Update()
            End If
        ElseIf TypeOf Child Is Act.Framework.Companies.Company AndAlso TypeOf Parent Is Act.Framework.Opportunities.Opportunity Then
            ' For a company child of an opportunity, the company's ID is added to the
            ' opportunity's companies and the opportunity is returned. The fetched list is used
            ' only to check that the opportunity exists.
            Dim lstOpps As Act.Framework.Opportunities.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, tempguidarray)
            If lstOpps IsNot Nothing And lstOpps.Count > 0 Then
                Dim opp As Act.Framework.Opportunities.Opportunity = lstOpps(0)
                DirectCast(Parent, Act.Framework.Opportunities.Opportunity).UpdateCompanies(
                    New Guid() {Child.ID}, Nothing)
                resultParent = Parent
            End If
        ElseIf TypeOf Child Is Act.Framework.Groups.Group AndAlso TypeOf Parent Is Act.Framework.Contacts.Contact Then
            ' Group children take the parent as a static contact or opportunity member, and the
            ' group itself is returned for saving.
            Dim lstcontacts As Act.Framework.Contacts.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, tempguidarray)
            If lstcontacts IsNot Nothing And lstcontacts.Count > 0 Then
                DirectCast(Child, Act.Framework.Groups.Group).SetStaticContacts(lstcontacts)
                resultParent = Child
            End If
        ElseIf TypeOf Child Is Act.Framework.Groups.Group AndAlso TypeOf Parent Is Act.Framework.Opportunities.Opportunity Then
            Dim lstOpps As Act.Framework.Opportunities.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, tempguidarray)
            If lstOpps IsNot Nothing AndAlso lstOpps.Count > 0 Then
                DirectCast(Child, Act.Framework.Groups.Group).SetStaticOpportunities(lstOpps)
                resultParent = Child
            End If
        ElseIf TypeOf Child Is Act.Framework.Opportunities.Opportunity AndAlso TypeOf Parent Is Act.Framework.Contacts.Contact Then
            ' Opportunity children receive the parent's ID through UpdateContacts, UpdateCompanies
            ' or UpdateGroups once the parent is found to exist, and the opportunity is returned.
            Dim lstcontacts As Act.Framework.Contacts.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, tempguidarray)
            If lstcontacts.Count > 0 Then
                DirectCast(Child, Act.Framework.Opportunities.Opportunity).UpdateContacts(tempguidarray, Nothing)
                resultParent = Child
            End If
        ElseIf TypeOf Child Is Act.Framework.Opportunities.Opportunity AndAlso TypeOf Parent Is Act.Framework.Companies.Company Then
            Dim lstCompanies As Act.Framework.Companies.CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, tempguidarray)
            If lstCompanies.Count > 0 Then
                DirectCast(Child, Act.Framework.Opportunities.Opportunity).UpdateCompanies(tempguidarray, Nothing)
                resultParent = Child
            End If
        ElseIf TypeOf Child Is Act.Framework.Opportunities.Opportunity AndAlso TypeOf Parent Is Act.Framework.Groups.Group Then
            Dim lstGroups As Act.Framework.Groups.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, tempguidarray)
            If lstGroups.Count > 0 Then
                DirectCast(Child, Act.Framework.Opportunities.Opportunity).UpdateGroups(tempguidarray, Nothing)
                resultParent = Child
            End If
        End If
        Return resultParent
    End Function

#End Region

#Region "Attachments"

    ''' <summary>
    ''' For each attachment descriptor, downloads the file from the server, writes it into the
    ''' user's temp folder, turns it into an Act! attachment and logs a General Communication
    ''' history on Record that carries it. fileAttachments must not be Nothing, since the loop reads
    ''' it directly.
    ''' </summary>
    Friend Shared Sub AddAttachments(Record As Object, fileAttachments As List(Of AutoForms.FileAttachment))
        'Creating attachments on record
        For Each fa As AutoForms.FileAttachment In fileAttachments
            Dim download As AutoForms.DownloadFile = Nothing
            Try
                ' Download errors go to TreatConnectionIssues and leave download as Nothing, which
                ' leads to the error message below for that attachment only.
                download = ServiceClient.GetFile(fa)
            Catch ex As Exception
                TreatConnectionIssues(ex, False)
            End Try
            Dim ACTtemppath As String = Path.GetTempPath
            If download IsNot Nothing AndAlso download.Content IsNot Nothing Then
                ' GetTempPath returns a path that already ends with a separator, so the file name
                ' is appended directly.
                Dim tempFile As String = String.Format("{0}{1}", ACTtemppath, fa.FileName)
                ' The file is used only when its resolved path stays inside the temp folder and
                ' SaveDownloadedFileToComputer returns True; otherwise the attachment is skipped
                ' with no message.
                If IsPathInsideFolder(tempFile, ACTtemppath) AndAlso SaveDownloadedFileToComputer(download.Content, tempFile) Then
                    Dim b = ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.File, tempFile, fa.Description, False)
                    ' The history covers no span of time, because start and end are both set to
                    ' now, and it clears no activity.
                    Dim h = ACTAPPL.ActFramework.Histories.CreateHistory()
                    h.ActivityClearedId = Guid.Empty
                    h.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
                    h.IsPrivate = False
                    h.StartTime = Date.Now
                    h.EndTime = Date.Now
                    ' The history is linked to Record using the same type dispatch as AddNote.
                    ' When wrapping a single record throws, the list stays Nothing.
                    Dim cList As Object = Nothing
                    'Add attachment history
                    If TypeOf Record Is Act.Framework.Contacts.Contact Then
                        Try
                            cList = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(Record)
                        Catch ex As Exception
                        End Try
                        ' Only contact and company failures are logged; in every case the history
                        ' is still given the list as obtained and then saved.
                        If cList Is Nothing Then Log.Write("Unable to get current contact. CreateHistory stopped.")
                        h.ContactList = CType(cList, Act.Framework.Contacts.ContactList)
                    ElseIf TypeOf Record Is Act.Framework.Companies.Company Then
                        Try
                            cList = ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(Record)
                        Catch ex As Exception
                        End Try
                        If cList Is Nothing Then Log.Write("Unable to get current company. CreateHistory stopped.")
                        h.CompanyList = cList
                    ElseIf TypeOf Record Is Act.Framework.Groups.Group Then
                        Try
                            cList = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(Record)
                        Catch ex As Exception
                        End Try
                        h.GroupList = cList
                    ElseIf TypeOf Record Is Act.Framework.Opportunities.Opportunity Then
                        Try
                            cList = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(Record)
                        Catch ex As Exception
                        End Try
                        h.OpportunityList = cList
                    ElseIf TypeOf Record Is Act.Framework.Contacts.ContactList Then
                        h.ContactList = CType(Record, Act.Framework.Contacts.ContactList)
                    ElseIf TypeOf Record Is Act.Framework.Companies.CompanyList Then
                        h.CompanyList = CType(Record, Act.Framework.Companies.CompanyList)
                    ElseIf TypeOf Record Is Act.Framework.Groups.GroupList Then
                        h.GroupList = CType(Record, Act.Framework.Groups.GroupList)
                    ElseIf TypeOf Record Is Act.Framework.Opportunities.OpportunityList Then
                        h.OpportunityList = CType(Record, Act.Framework.Opportunities.OpportunityList)
                    End If

                    ' Regarding shows the attachment description, and Attachment ties the created
                    ' file to this history entry before Update saves it.
                    h.HistoryType = New Act.Framework.Histories.HistoryType(Act.Framework.Histories.SystemHistoryType.GeneralCommunication)
                    h.Regarding = fa.Description
                    h.Attachment = b
                    h.Update()
                End If
            Else
                ' A failed or empty download shows an error box naming the form result, and the
                ' loop then continues with the next attachment.
                MessageBox.Show("Unable to retrieve the file corresponding to Form result " & fa.FormResultID & " from the server!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True only when filePath resolves to a location strictly below folder, so a file name
    ''' whose parent-directory segments escape folder is refused.
    ''' </summary>
    Private Shared Function IsPathInsideFolder(filePath As String, folder As String) As Boolean
        Try
            Dim fullFolder As String = Path.GetFullPath(folder)
            ' The trailing separator is added so that a sibling such as C:\Temp2\x does not match
            ' a folder of C:\Temp.
            If Not fullFolder.EndsWith(Path.DirectorySeparatorChar.ToString) Then fullFolder &= Path.DirectorySeparatorChar
            Dim fullPath As String = Path.GetFullPath(filePath)
            ' Requiring a longer path rejects the folder itself, for example an empty file name
            ' that resolves to C:\Temp\. A name such as ..\x resolves to C:\x and fails the prefix
            ' test. The comparison ignores case, as Windows paths do.
            Return fullPath.Length > fullFolder.Length AndAlso fullPath.StartsWith(fullFolder, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            ' Any path that GetFullPath cannot resolve, such as one with invalid characters,
            ' counts as outside the folder.
            Return False
        End Try
    End Function

#End Region

End Class
