' Creates one secondary Act! record of a requested table type beneath an existing parent record,
' filling it from form import data. The parent is first wrapped in a single-item list of its own
' type. Each table type then gets its own creation branch, which applies a record manager and
' links or assigns the new record to the parent. A shared tail saves the record, applies the
' import values, increments the matching counter in the import summary and turns any collected
' note lines into a note. Products are handed to AddProductToOpp and skip that tail entirely.
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Act.Framework.CustomEntities
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities
Imports Act.Framework.CalendarDelegates
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Act.Framework.Users
Imports Act.Shared.Collections
Imports Act.Framework

Partial Public Class ACTRecords

    ''' <summary>
    ''' Returns the new record, or Nothing when none is made: an empty NoteText value, a custom
    ''' table that can't be resolved, empty import data for a custom record, or a parent type that
    ''' matches no branch for an entity that needs one. The parent is read late-bound through its ID
    ''' and Created members.
    ''' </summary>
    Public Shared Function CreateSecondaryRecord(ByVal tt As TableType, ByVal importSettingsData As FormImportSettingsData, ByVal secondaryImportData As List(Of SingleRecordImportData), ByVal parentRecord As Object, ByRef summary As ImportSummary) As Object
        Dim newRecord As Object = Nothing
        Dim relIDs As Guid() = Nothing
        Try
            ' Single-element ID array used to re-fetch the parent by ID in the Contact, Company,
            ' Group and Opportunity branches. If the parent has no ID member or it isn't a Guid,
            ' the error is swallowed and relIDs stays Nothing.
            relIDs = {CType(parentRecord.ID, Guid)}
        Catch ex As Exception

        End Try

        Dim ct As CustomTable = Nothing
        Dim contactList As Object = Nothing

        ' Collects text lines from the calls it is passed to. At the end they are joined with CRLF
        ' and stored as a single note.
        Dim aNote As New List(Of String)

        ' Despite its name, contactList holds whichever single-item list matches the parent's
        ' type. For any other parent type it stays Nothing, and the later contactList(0) calls in
        ' the Custom, Note, History and Activity branches would then fail.
        Select Case ACTFunctions.GetTableFromRecord(parentRecord, ACTAPPL)
            Case TableType.CONTACT
                contactList = ACTAPPL.ActFramework.Contacts.GetContactAsContactList(CType(parentRecord, Act.Framework.Contacts.Contact))
            Case TableType.COMPANY
                contactList = ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(CType(parentRecord, Act.Framework.Companies.Company))
            Case TableType.GROUP
                contactList = ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(CType(parentRecord, Act.Framework.Groups.Group))
            Case TableType.OPPORTUNITY
                contactList = ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(CType(parentRecord, Act.Framework.Opportunities.Opportunity))
        End Select

        Select Case tt
            Case TableType.CONTACT

                ' A new contact is saved here, before it is linked to the parent. It is saved
                ' again after linking in the shared save step below.
                newRecord = ACTAPPL.ActFramework.Contacts.CreateContact()

                Dim recordManager As User = GetRecordManagerAccordingToImportSettings(secondaryImportData, importSettingsData, Nothing)
                If recordManager IsNot Nothing Then
                    newRecord.SetRecordManager(recordManager)
                End If
                newRecord.Update()

                Select Case GetTableFromRecord(parentRecord, ACTAPPL)
                    Case TableType.COMPANY
                        ' The parent is fetched again by ID as a CompanyList rather than cast, and
                        ' only the first match is linked.
                        Dim compList As CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, relIDs)

                        If (compList IsNot Nothing And compList.Count > 0) Then
                            LinkParentAndChild(compList(0), CType(newRecord, Contact))
                        End If
                    Case TableType.GROUP
                        Dim grpList As GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, relIDs)
                        If (grpList IsNot Nothing And grpList.Count > 0) Then
                            LinkParentAndChild(grpList(0), CType(newRecord, Contact))
                        End If

                    Case TableType.OPPORTUNITY
                        Dim oppList As OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, relIDs)
                        If (oppList IsNot Nothing And oppList.Count > 0) Then
                            Dim opp = oppList(0)
                            LinkParentAndChild(oppList(0), newRecord)
                        End If


                End Select


            Case TableType.COMPANY

                newRecord = ACTAPPL.ActFramework.Companies.CreateCompany
                Dim recordManager As User = GetRecordManagerAccordingToImportSettings(secondaryImportData, importSettingsData, Nothing)
                If recordManager IsNot Nothing Then
                    newRecord.SetRecordManager(recordManager)
                End If
                ' A fixed name is set before the first save.
                ' UpdateNewlyCreatedRecordWithImportValues runs afterwards in the shared step and
                ' receives the record with this name.
                CType(newRecord, Company).Name = "New Company"
                newRecord.Update()

                ' Only contact and opportunity parents are linked to a new company. With any other
                ' parent type the company is still created, saved and counted, but left unlinked.
                Select Case GetTableFromRecord(parentRecord, ACTAPPL)
                    Case TableType.CONTACT
                        Dim cntList As ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, relIDs)
                        If (cntList IsNot Nothing And cntList.Count > 0) Then
                            LinkParentAndChild(cntList(0), newRecord)
                        End If
                    Case TableType.OPPORTUNITY
                        Dim oppList As OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, relIDs)
                        If (oppList IsNot Nothing And oppList.Count > 0) Then
                            LinkParentAndChild(oppList(0), newRecord)
                        End If
                End Select


            Case TableType.GROUP

                ' A new group follows the same pattern as a company: manager, fixed name "New
                ' Group", save, then a link only for contact or opportunity parents.
                newRecord = ACTAPPL.ActFramework.Groups.CreateGroup


                Dim recordManager As User = GetRecordManagerAccordingToImportSettings(secondaryImportData, importSettingsData, Nothing)
                If recordManager IsNot Nothing Then
                    newRecord.SetRecordManager(recordManager)
                End If
                CType(newRecord, Group).Name = "New Group"
                newRecord.Update()

                ' A group parent or a company parent leaves the new group unlinked.
                Select Case GetTableFromRecord(parentRecord, ACTAPPL)
                    Case TableType.CONTACT
                        Dim cntList As ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, relIDs)
                        If (cntList IsNot Nothing And cntList.Count > 0) Then
                            LinkParentAndChild(cntList(0), newRecord)
                        End If
                    Case TableType.OPPORTUNITY
                        Dim oppList As OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, relIDs)
                        If (oppList IsNot Nothing AndAlso oppList.Count > 0) Then
                            LinkParentAndChild(oppList(0), newRecord)
                        End If
                End Select

            Case TableType.OPPORTUNITY

                newRecord = ACTAPPL.ActFramework.Opportunities.CreateOpportunity
                Dim recordManager As User = GetRecordManagerAccordingToImportSettings(secondaryImportData, importSettingsData, Nothing)
                If recordManager IsNot Nothing Then
                    newRecord.SetRecordManager(recordManager)
                End If
                newRecord.Update()

                ' These lookups test Count without a Nothing check. A lookup that returns Nothing
                ' therefore throws instead of skipping the link.
                Select Case GetTableFromRecord(parentRecord, ACTAPPL)
                    Case TableType.CONTACT
                        Dim cntList As ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, relIDs)
                        If (cntList.Count > 0) Then
                            LinkParentAndChild(cntList(0), newRecord)
                        End If
                    Case TableType.COMPANY
                        Dim compList As CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, relIDs)
                        If (compList.Count > 0) Then
                            LinkParentAndChild(compList(0), newRecord)
                        End If
                    Case TableType.GROUP
                        Dim grpList As GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, relIDs)
                        If (grpList.Count > 0) Then
                            LinkParentAndChild(grpList(0), newRecord)
                        End If
                End Select

            Case TableType.CUSTOM

                If secondaryImportData.Count > 0 Then
                    Dim firstSecondaryData As SingleRecordImportData = secondaryImportData(0)
                    If firstSecondaryData IsNot Nothing Then
                        Dim fld As FieldSchemaData = firstSecondaryData.FieldSchemaData
                        ' The custom table's internal name is the text before the first dot in the
                        ' first field's RealName. For example, "Projects.Status" gives "Projects".
                        ' A RealName without a dot makes IndexOf return -1, so Substring throws
                        ' ArgumentOutOfRangeException.
                        Dim strCustTblDispName As String = fld.RealName.Substring(0, fld.RealName.IndexOf("."))
                        ct = ACTExpo.CustomTables.GetCustomTableByInternalName(strCustTblDispName, ACTAPPL)

                        If Not ct Is Nothing Then
                            ' The entity is associated with the parent through the setter that
                            ' matches the parent's type, not through LinkParentAndChild.
                            newRecord = ct.Manager.CreateEntity()

                            Select Case GetTableFromRecord(parentRecord, ACTAPPL)
                                Case TableType.CONTACT
                                    newRecord.SetContacts(contactList)
                                Case TableType.COMPANY
                                    newRecord.SetCompanies(contactList)
                                Case TableType.GROUP
                                    newRecord.SetGroups(contactList)
                                Case TableType.OPPORTUNITY
                                    newRecord.SetOpportunities(contactList)

                            End Select

                            ' The first parent item is passed so the manager can be resolved
                            ' relative to the parent. The entity is saved here only when a manager
                            ' is applied. Otherwise its first save happens in the shared step, and
                            ' an error containing "can't insert again" is ignored there.
                            Dim recordManager As User = GetRecordManagerAccordingToImportSettings(secondaryImportData, importSettingsData, contactList(0))
                            If recordManager IsNot Nothing Then
                                CType(newRecord, CustomSubEntity).SetRecordManager(recordManager)
                                newRecord.Update()
                            End If

                        End If
                    End If
                End If

            Case TableType.NOTE
                ' Any NoteText field with an empty value cancels the note before anything is
                ' created. The method then returns Nothing, so no count is added and no collected
                ' note lines are stored.
                If secondaryImportData.Count > 0 Then
                    For Each sIData As SingleRecordImportData In secondaryImportData
                        If sIData.FieldSchemaData.RealName = "NoteText" Then
                            If sIData.FormResultData.Value = String.Empty Then
                                Return Nothing
                            End If
                        End If
                    Next
                End If

                newRecord = ACTAPPL.ActFramework.Notes.CreateNote()
                ' The creator is the current user, while the managing user comes from the import
                ' settings when they yield one. The note is not saved until the shared save step.
                newRecord.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
                Dim recordManager As User = GetRecordManagerAccordingToImportSettings(secondaryImportData, importSettingsData, contactList(0))
                If recordManager IsNot Nothing Then
                    CType(newRecord, Act.Framework.Notes.Note).ManageUserID = recordManager.ID
                End If

                ' The parent list is assigned to the list property for its type, so the note is
                ' attached to the parent instead of linked afterwards.
                Select Case GetTableFromRecord(parentRecord, ACTAPPL)
                    Case TableType.CONTACT
                        newRecord.ContactList = contactList
                    Case TableType.COMPANY
                        newRecord.CompanyList = contactList
                    Case TableType.GROUP
                        newRecord.GroupList = contactList
                    Case TableType.OPPORTUNITY
                        newRecord.OpportunityList = contactList
                End Select

            Case TableType.HISTORY


                ' A history is built like a note but has no empty-text check.
                newRecord = ACTAPPL.ActFramework.Histories.CreateHistory()
                newRecord.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
                Dim recordManager As User = GetRecordManagerAccordingToImportSettings(secondaryImportData, importSettingsData, contactList(0))
                If recordManager IsNot Nothing Then
                    CType(newRecord, Act.Framework.Histories.History).ManageUserID = recordManager.ID
                End If

                Select Case GetTableFromRecord(parentRecord, ACTAPPL)
                    Case TableType.CONTACT
                        newRecord.ContactList = contactList
                    Case TableType.COMPANY
                        newRecord.CompanyList = contactList
                    Case TableType.GROUP
                        newRecord.GroupList = contactList
                    Case TableType.OPPORTUNITY
                        newRecord.OpportunityList = contactList
                End Select

                ' Import values are applied here, before the first save. The shared step after the
                ' save calls UpdateNewlyCreatedRecordWithImportValues again with the same
                ' arguments.
                UpdateNewlyCreatedRecordWithImportValues(newRecord, aNote, _
                                                         tt, secondaryImportData, ct, parentRecord.Created, False, contactList)

            Case TableType.ACTIVITY


                newRecord = ACTAPPL.ActFramework.Activities.CreateActivity

                ' For activities, the record manager is used only to find a calendar delegate
                ' grantor. When one is found, it becomes the organizer.
                Dim recordManager As User = GetRecordManagerAccordingToImportSettings(secondaryImportData, importSettingsData, contactList(0))
                If recordManager IsNot Nothing Then
                    Dim calDeleg As CalendarDelegateGrantor = Nothing
                    Try
                        ' Lookup errors are swallowed, so a manager with no grantor leaves the
                        ' organizer at its default.
                        calDeleg = ACTAPPL.ActFramework.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(recordManager.ID)
                    Catch ex As Exception

                    End Try

                    If calDeleg IsNot Nothing Then newRecord.Organizer = calDeleg
                End If

                Select Case GetTableFromRecord(parentRecord, ACTAPPL)
                    Case TableType.CONTACT
                        ' Contact parents are added one by one to ActivityContacts. The other
                        ' parent types use the list setters.
                        For Each cnt As Contact In contactList
                            newRecord.ActivityContacts.Add(cnt)
                        Next
                    Case TableType.COMPANY
                        newRecord.SetCompanies(contactList)
                    Case TableType.GROUP
                        newRecord.SetGroups(contactList)
                    Case TableType.OPPORTUNITY
                        newRecord.SetOpportunities(contactList)
                End Select


                ' As with histories, import values are applied before the save.
                UpdateNewlyCreatedRecordWithImportValues(newRecord, aNote, _
                                                         tt, secondaryImportData, ct, parentRecord.Created, False, contactList)
            Case TableType.PRODUCT

                ' Products return at once, so the shared save, the value update, the summary count
                ' and the note steps are all skipped for them.
                Return AddProductToOpp(parentRecord, aNote, secondaryImportData)

        End Select

        ' One save covers every branch that produced a record. Contacts, companies, groups and
        ' opportunities are saved a second time here, after being linked.
        Try
            If newRecord IsNot Nothing Then newRecord.Update()
        Catch ex As Exception
            ' Errors are rethrown with the table type in the text. In the format string, {0} is
            ' the message, {1} is CRLF, {2} is the inner message and {3} is the type name. An
            ' inner exception's message is appended on its own line.
            If Not ex.InnerException Is Nothing Then
                Throw New Exception(String.Format("Error when saving basic secondary {3} record:{1}{0}{1}{2}", ex.Message, vbCrLf, _
                                                   ex.InnerException.Message, tt.ToString))
            Else
                ' An error without an inner exception whose message contains "can't insert again"
                ' is ignored, and processing continues with the unsaved-or-already-saved record.
                If Not ex.Message.Contains("can't insert again") Then
                    Throw New Exception(String.Format("Error when saving basic secondary {2} record:{1}{0}", ex.Message, vbCrLf, tt.ToString))
                End If
            End If
        End Try

        ' Every created record except ActivityTemplate instances gets the import values applied
        ' here. This includes histories and activities, which already received them before the
        ' save.
        If Not newRecord Is Nothing AndAlso Not TypeOf (newRecord) Is Act.Framework.Activities.ActivityTemplate Then
            UpdateNewlyCreatedRecordWithImportValues(newRecord, aNote, _
                                                     tt, secondaryImportData, ct, parentRecord.Created, False, contactList)
        End If


        ' Counts are added only for a non-Nothing record. Products never reach this point.
        If Not summary Is Nothing AndAlso Not newRecord Is Nothing Then
            Select Case tt
                Case TableType.CONTACT
                    summary.ContactRecordCreatedCount += 1
                Case TableType.COMPANY
                    summary.CompanyRecordCreatedCount += 1
                Case TableType.GROUP
                    summary.GroupRecordCreatedCount += 1
                Case TableType.OPPORTUNITY
                    summary.OpportunityRecordCreatedCount += 1
                Case TableType.NOTE
                    summary.NoteRecordCreatedCount += 1
                Case TableType.ACTIVITY
                    summary.ActivityRecordCreatedCount += 1
                Case TableType.HISTORY
                    summary.HistoryRecordCreatedCount += 1
                Case TableType.CUSTOM
                    summary.CustomEntityRecordCreatedCount += 1
            End Select
        End If

        ' When isMainEntity accepts the table type, the collected lines become a note on the new
        ' record. Otherwise they go on the parent list, since a note, history, activity or custom
        ' record carries no notes of its own here.
        If (aNote.Count > 0) Then
            If isMainEntity(tt) Then
                AddNote(String.Join(vbCrLf, aNote.ToArray()), newRecord)
            Else
                AddNote(String.Join(vbCrLf, aNote.ToArray()), contactList)
            End If
        End If
        Return newRecord
    End Function


End Class
