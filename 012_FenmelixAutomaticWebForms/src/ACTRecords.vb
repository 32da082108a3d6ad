' Imports form results fetched from a remote forms service into the CRM database as contacts,
' companies, groups, opportunities, custom sub-table rows, notes, histories and activities.
' AddRecord drives each import. It checks whether the parent result is still pending, whether
' mandatory fields are empty and whether attachments are allowed. It then looks for duplicates
' through GetAllDuplicates, which builds criteria with GetCriterias and gathers IDs through
' AddLookupGuidsToGuidList and LookupHasRecords. After that it creates or reuses a record, links
' it to its parent, copies each field through FormatValue and the phone and full-name setters,
' saves it, and adds attachments and notes. TreatDuplicateRecord shows a dialog when duplicates
' need a decision, and it can re-enter AddRecord with checking turned off. An ImportSummary passed
' by reference collects counters, skipped results and IDs across calls, and the shared
' Plugin.LastPositionUsed drives turn-based record manager rotation.
Imports System.IO
Imports System.ComponentModel
Imports Act.Framework.ComponentModel
Imports Act.Framework.Lookups
Imports Act.Shared.Collections
Imports Act.Framework.Phones
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Act.Framework.MutableEntities
Imports Act.Framework.CustomEntities
Imports Fenmelix.ACTExpo
Imports Act.Framework.Users
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities
Imports Act.Framework.Notes
Imports Act.Framework.Histories
Imports Act.Framework.Activities
Imports Act.Framework.CalendarDelegates
Imports Act.Framework.Database
Imports Act.UI

''' <summary>
''' Holds only shared members and declares no fields. State that must survive between calls lives in
''' the ImportSummary the caller passes in and in members of Plugin, such as LastPositionUsed and
''' IfNoDuplicateFoundDoNotCreateRecord.
''' </summary>
Public Class ACTRecords

    ''' <summary>
    ''' Choice returned by the duplicate dialog in TreatDuplicateRecord. NoDecision only tells the
    ''' user that the result stays unimported, and ImportAnyway starts a second import with
    ''' duplicate checking turned off. UpdatedExisting and NoImportEver add the chosen record's ID
    ''' to the summary's final lookup list.
    ''' </summary>
    Public Enum DuplicateTreatmentResult
        NoDecision = 0
        UpdatedExisting = 1
        ImportAnyway = 2
        NoImportEver = 3
    End Enum

    ''' <summary>
    ''' Returned by UpdateRecordWithValidationData, which reports Success once it has saved. A
    ''' failed save shows up as an exception rather than through this value.
    ''' </summary>
    Public Enum ValidateRecordResult
        Success = 0
        Failed = 1
    End Enum

    ''' <summary>
    ''' Outcome of AddRecord. New and Update follow a successful save, and TemporarilySkipped means
    ''' the result was queued in the summary with its duplicate candidates. CantImport covers a
    ''' pending parent result, empty mandatory fields, refused attachments, a missing custom table
    ''' and a child with no parent record. The two PermanentlySkipped values come from the
    ''' ignore-duplicates setting and from the update-only switch in Plugin.
    ''' </summary>
    Public Enum AddRecordResult
        [New] = 0
        Update = 1
        PermanentlySkippedBecauseSkipIfDuplicates = 2
        TemporarilySkipped = 3
        CantImport = 4
        PermanentlySkippedBecauseNoDuplicateFound = 5
    End Enum

    ''' <summary>
    ''' Imports a result with the duplicate lookup bypassed, so actRecord is used exactly as the
    ''' caller passes it. Nothing leads to a new record. A record passed in is written to and saved,
    ''' and it is counted as new, because only the lookup in AddRecord sets RecordUpdated.
    ''' </summary>
    Friend Shared Function AddRecordWithoutDupChecking(ByVal afr As AutoForms.FormResult, ByVal currentForm As AutoForms.AutoForm, ByRef summary As ImportSummary, ByRef childrenResultsToUpdate As List(Of AutoForms.FormResult), ByRef ACTRecord As Object, ByRef parentRecords As Object) As AddRecordResult
        ' Nothing here catches a service failure, so an exception from GetImportSettings reaches
        ' the caller before any record is touched. The settings are fetched again by form ID on
        ' each call.
        Dim ImportSettings As AutoForms.FormImportSettings = Plugin.ServiceClient.GetImportSettings(currentForm.ID)

        Return AddRecord(afr, currentForm, ImportSettings.Data, summary, ACTRecord, parentRecords, True)
    End Function

    ''' <summary>
    ''' Imports one form result and returns how it was handled, updating counters and lists in
    ''' summary as it goes. The gates run in a fixed order: pending parent result, empty mandatory
    ''' fields, attachment permission, then duplicate handling unless skipDuplicateChecking is set.
    ''' After that an entity-specific branch creates or reuses actRecord and links parents, and the
    ''' field loop copies values. Type-specific fix-ups follow, then one final save, and then
    ''' attachments and notes are added. actRecord and parentRecords are ByRef so the caller gets
    ''' back the record and parents that were used.
    ''' </summary>
    Friend Shared Function AddRecord(ByVal currentResult As AutoForms.FormResult, ByVal currentForm As AutoForms.AutoForm, ByVal importData As AutoForms.FormImportSettingsData, ByRef summary As ImportSummary, ByRef actRecord As Object, ByRef parentRecords As Object, Optional ByVal skipDuplicateChecking As Boolean = False) As AddRecordResult
        Dim f As Integer
        Dim firstname As String = Nothing
        Dim lastname As String = Nothing
        ' Receives the value of a field whose schema type is Note. It is not written as a field;
        ' after the save it becomes a separate note. If several Note fields exist, the last one
        ' overwrites the earlier ones.
        Dim noteFromOverflow As String = Nothing
        ' Set only when a field with no database descriptor has the RealName
        ' Plugin.FIRSTNAME_PREFIX. SetFullNameValue puts it in front of the first name.
        Dim fullname As String = Nothing
        ' Resolved only in the Contact branch. The full name is composed after the loop only when
        ' this descriptor was found.
        Dim fDescFullname As DBFieldDescriptor = Nothing
        Dim LstMissingFields As New List(Of String)
        ' FormatValue adds one readable message here for each value it drops, truncates or caps.
        ' After the save the messages are joined with CRLF and stored as a single note.
        Dim lstImportIssues As New List(Of String)

        'default record type whenever we have no result info
        Dim etID As TableType = CInt(currentForm.EntityTypeID)

        ' Date part of a history or activity start. It keeps DateTime's default (year 1) when no
        ' date field is sent, which the history fix-up after the loop tests for.
        Dim startdate As DateTime
        ' Holds the time of day parsed from an "H:M" field, not a length. It is added to startdate
        ' after the loop.
        Dim duration As TimeSpan
        Dim timeless As Boolean
        ' Holds the length of the history or activity, which is added to the start to give the end
        ' time. It stays zero when no Duration field is sent, so start and end then coincide.
        Dim ActivityType As TimeSpan
        ' Read only when duplicates are found. When importData is Nothing it keeps the enum's
        ' default value.
        Dim dlgtAction As DuplicateManagementAction
        ' Chooses between counting the save as an update and counting it as a new record, and so
        ' also picks the AddRecordResult returned.
        Dim RecordUpdated As Boolean

        ' Assigned only in the CustomSubTable branch, where the field loop uses it to resolve
        ' column descriptors. The duplicate lookup receives it before it is set, which only
        ' matters for custom sub-tables, and that lookup runs only for the four main entity types.
        Dim customTable As CustomTable = Nothing

        ' Everything below needs a result that carries data. Otherwise no record is touched, no
        ' counter changes and no Return statement is reached.
        If currentResult IsNot Nothing Then

            'a record should always exist!
            etID = CInt(currentResult.FieldSchema.EntityTypeID)
            ' The duplicate action comes from the per-form import settings and only matters once
            ' at least one duplicate is found.
            If importData IsNot Nothing Then
                dlgtAction = importData.DuplicateManagementAction
            End If

            If currentResult.Data IsNot Nothing Then

                ' A child result whose parent result is still marked ToBeImported on the server is
                ' deferred, since no parent record would exist yet to link it to. An empty
                ' ParentResultID marks a top-level result and skips this check.
                If currentResult.RelationToParent IsNot Nothing AndAlso currentResult.RelationToParent.ParentResultID <> String.Empty Then
                    Dim fr As FormResult = Nothing
                    Try
                        ' A service failure is handed to TreatConnectionIssues and leaves fr as
                        ' Nothing. The child then is not deferred and goes on to the later checks.
                        fr = Plugin.ServiceClient.GetFormResult(currentResult.RelationToParent.ParentResultID, Plugin.CustomerUser.APIKey)
                    Catch ex As Exception
                        Plugin.TreatConnectionIssues(ex)
                    End Try
                    If fr IsNot Nothing AndAlso fr.ToBeImported Then
                        summary.CantImportBecauseParentNotYetImportedCount += 1
                        Return AddRecordResult.CantImport
                    End If
                End If

                ' Only submitted fields that are empty and that resolve to a framework descriptor
                ' forbidding empty values are collected. Fields with no descriptor are never
                ' reported as missing.
                Dim emptyMandatoryFields As List(Of DBFieldDescriptor) = GetEmptyMandatoryFields(currentResult)
                If emptyMandatoryFields.Count > 0 Then
                    ' The summary keeps the result together with the fields that blocked it. No
                    ' record is created or changed for this result.
                    summary.ResultsTemporarilySkippedBecauseMissingMandatoryValue.Add(currentResult, emptyMandatoryFields)
                    Return AddRecordResult.CantImport
                End If

                ' Results with attachments import only on a Pro account that is not over its
                ' attachment quota. Otherwise the whole result is refused, not just its files.
                If currentResult.Attachments IsNot Nothing AndAlso currentResult.Attachments.Count > 0 Then
                    If Plugin.CustomerUserStatus.AccountType <> CustomerStatus.TypeOfPaidAccount.Pro OrElse Plugin.CustomerUserStatus.AttachmentQuotaStatus = CustomerStatus.TypeOfAttachmentStatus.OverQuota Then
                        summary.CantImportBecauseAttachmentImportNotAllowedCount += 1
                        Return AddRecordResult.CantImport
                    End If
                End If

                Dim duplicatesColumns As String
                Dim dicDupCheckPairs As Dictionary(Of Object, Object)
                Dim lstDups As List(Of Guid)

                ' skipDuplicateChecking is True only through AddRecordWithoutDupChecking.
                ' Duplicate detection covers just contacts, companies, groups and opportunities;
                ' notes, histories, activities and sub-table rows are never checked here.
                If Not skipDuplicateChecking Then
                    Select Case etID
                        Case TableType.Contact, TableType.Company, TableType.Group, TableType.Opportunity
                            ' The import settings hold a comma-separated list of field display
                            ' names, which chooses the submitted values that are compared with
                            ' existing records.
                            duplicatesColumns = GetDuplicateFieldsString(importData)
                            dicDupCheckPairs = GetDuplicateCheckingFieldsPairs(currentResult, duplicatesColumns)
                            ' Returns the distinct IDs of records matching any of the criteria
                            ' groups built from those values. An empty list means no candidate,
                            ' and the branch below then creates a record.
                            lstDups = GetAllDuplicates(currentResult, etID, duplicatesColumns, dicDupCheckPairs, customTable)
                            If lstDups.Count > 0 Then
                                Select Case dlgtAction
                                    ' The matches are loaded so the first one is handed back
                                    ' through actRecord even though nothing is written to it. The
                                    ' result is counted as permanently skipped.
                                    Case DuplicateManagementAction.AlwaysIgnore
                                        'find record
                                        Dim rec As Object = GetLookupByID(lstDups, etID)
                                        If rec IsNot Nothing And rec.count > 0 Then
                                            actrecord = rec(0)
                                        End If
                                        summary.ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount += 1
                                        Return AddRecordResult.PermanentlySkippedBecauseSkipIfDuplicates
                                    ' The prompt is not shown here. The result is queued in the
                                    ' summary with its candidate IDs and reported as temporarily
                                    ' skipped.
                                    Case DuplicateManagementAction.AlwaysPrompt
                                        summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Add(currentResult, lstDups)
                                        Return AddRecordResult.TemporarilySkipped
                                    ' Updates only when exactly one distinct record matched. For
                                    ' example, an email match and a name match that both point to
                                    ' the same contact give a count of 1, while matches on two
                                    ' different contacts give 2, and the result is then queued
                                    ' like AlwaysPrompt.
                                    Case DuplicateManagementAction.UpdateIfOneMatch
                                        If lstDups.Count = 1 Then
                                            'update record
                                            RecordUpdated = True
                                            ' RecordUpdated is set before the record is loaded. If
                                            ' the ID no longer resolves, actRecord stays Nothing,
                                            ' and the record is then created and counted as new.
                                            Select Case etID
                                                Case TableType.Contact
                                                    ' Loads the single candidate by ID. The Count = 1
                                                    ' check covers an ID that no longer resolves to a
                                                    ' record.
                                                    Dim ctcList As ContactList = ActApplication.Instance.ActFramework.Contacts.GetContactsByID(Nothing, lstDups.ToArray)
                                                    If ctcList.Count = 1 Then
                                                        actrecord = ctcList(0)
                                                    End If
                                                Case TableType.Company
                                                    Dim cpyList As CompanyList = ActApplication.Instance.ActFramework.Companies.GetCompaniesByID(Nothing, lstDups.ToArray)
                                                    If cpyList.Count = 1 Then
                                                        actrecord = cpyList(0)
                                                    End If
                                                Case TableType.Group
                                                    Dim grpList As GroupList = ActApplication.Instance.ActFramework.Groups.GetGroupsByID(Nothing, lstDups.ToArray)
                                                    If grpList.Count = 1 Then
                                                        actrecord = grpList(0)
                                                    End If
                                                Case TableType.Opportunity
                                                    Dim oppList As OpportunityList = ActApplication.Instance.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, lstDups.ToArray)
                                                    If oppList.Count = 1 Then
                                                        actrecord = oppList(0)
                                                    End If
                                            End Select
                                            If actRecord Is Nothing Then RecordUpdated = False
                                        Else
                                            '>1 record found
                                            summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Add(currentResult, lstDups)
                                            Return AddRecordResult.TemporarilySkipped
                                        End If
                                End Select
                            End If
                    End Select
                End If

                ' Used only by the main-entity branches and only for records they create. A record
                ' reused as a duplicate keeps its current manager.
                Dim rManager As User = Nothing

                Select Case etID
                    Case TableType.Contact

                        ' actRecord is already set when a single duplicate is being updated or
                        ' when the caller passed a record in. Only otherwise is a new contact
                        ' made.
                        If actRecord Is Nothing Then
                            ' This plugin-wide switch makes the import update-only: a result with
                            ' no matching record is dropped for good instead of creating one. No
                            ' summary counter is changed for it.
                            If Plugin.IfNoDuplicateFoundDoNotCreateRecord Then
                                Return AddRecordResult.PermanentlySkippedBecauseNoDuplicateFound
                            Else
                                actrecord = ActApplication.Instance.ActFramework.Contacts.CreateContact
                                ' The manager follows the import settings and the shared rotation
                                ' position. No parent record is passed, so the ParentRecord rule
                                ' yields no manager for main entities.
                                rManager = GetRecordManagerAccordingToImportSettings(currentresult, importData, Plugin.LastPositionUsed)
                                If rManager IsNot Nothing Then
                                    actrecord.SetRecordManager(rManager)
                                End If
                            End If
                        End If

                        'new: update with the FULLNAME.
                        'first timers: prefix and then name appended
                        Try
                            ' If this lookup fails, fDescFullname stays Nothing, so after the loop
                            ' no full name is composed. First and last names caught by the loop
                            ' are then not written at all, since the loop holds them back rather
                            ' than setting them.
                            fDescFullname = ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME")
                        Catch ex As Exception

                        End Try

                        'add record to parent

                        If currentResult IsNot Nothing Then
                            ' A new record is saved before linking because some link paths use its
                            ' ID. Its field values are written later and saved by the final
                            ' Update.
                            If actRecord.IsNew Then
                                actRecord.Update()
                            End If

                            'if we have a parent need to APPEND to that parent!
                            Dim com As Guid() = Nothing
                            Try
                                ' The parent ID must parse as a GUID. A missing relation, an empty
                                ' ID or a malformed one throws, com stays Nothing, and the record
                                ' is imported without a parent link.
                                com = New Guid() {New Guid(currentResult.RelationToParent.ClientDBParentID)}
                            Catch ex As Exception

                            End Try
                            If com IsNot Nothing Then
                                ' The parent's entity type decides the link. A contact under a
                                ' contact becomes a relationship, while company, group and
                                ' opportunity parents gain the contact as a member.
                                Select Case CInt(currentResult.RelationToParent.ParentEntityType)
                                    Case TableType.Contact
                                        'relationship
                                        If currentResult.RelationToParent.Relation IsNot Nothing _
                                            AndAlso (currentResult.RelationToParent.Relation.ChildParent <> String.Empty OrElse currentResult.RelationToParent.Relation.ParentChild <> String.Empty) Then
                                            ' Runs when at least one direction label is non-empty.
                                            ' ParentChild is passed as the label written to the
                                            ' association's "Relationship" field and ChildParent
                                            ' as the one written to "Relationship From".
                                            CreateRelationship(actrecord, com, currentResult.RelationToParent.Relation.ParentChild, currentResult.RelationToParent.Relation.ChildParent)
                                        End If
                                    Case TableType.Company
                                        Dim cv As CompanyList = ActApplication.Instance.ActFramework.Companies.GetCompaniesByID(Nothing, com)
                                        If cv IsNot Nothing And cv.Count > 0 Then
                                            ' Adding the contact changes the parent, not the
                                            ' contact, so LinkParentAndChild returns the parent
                                            ' and it is saved here. actRecord itself is saved
                                            ' after the field loop.
                                            Dim pr As Object = LinkParentAndChild(cv(0), actRecord)
                                            If pr IsNot Nothing Then pr.Update()
                                        End If
                                    Case TableType.Group
                                        Dim gv As GroupList = ActApplication.Instance.ActFramework.Groups.GetGroupsByID(Nothing, com)
                                        If gv IsNot Nothing And gv.Count > 0 Then
                                            Dim pr As Object = LinkParentAndChild(gv(0), actRecord)
                                            If pr IsNot Nothing Then pr.Update()
                                        End If
                                    Case TableType.Opportunity
                                        Dim ov As OpportunityList = ActApplication.Instance.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, com)
                                        If ov IsNot Nothing And ov.Count > 0 Then
                                            Dim o As Opportunity = ov(0)
                                            ' The opportunity parent gets the contact in its
                                            ' contact list and is saved at once, because it is a
                                            ' different object from actRecord.
                                            Dim pr As Object = LinkParentAndChild(ov(0), actRecord)
                                            If pr IsNot Nothing Then pr.Update()
                                        End If
                                End Select
                            End If
                        End If
                    Case TableType.Company
                        If actRecord Is Nothing Then
                            If Plugin.IfNoDuplicateFoundDoNotCreateRecord Then
                                Return AddRecordResult.PermanentlySkippedBecauseNoDuplicateFound
                            Else
                                ' Same create-or-reuse rule as for contacts, with the manager
                                ' chosen only for a newly made company.
                                actrecord = ActApplication.Instance.ActFramework.Companies.CreateCompany
                                rManager = GetRecordManagerAccordingToImportSettings(currentresult, importData, Plugin.LastPositionUsed)
                                If rManager IsNot Nothing Then
                                    actrecord.SetRecordManager(rManager)
                                End If
                            End If
                        End If

                        'add record to parent
                        If currentResult IsNot Nothing Then
                            ' The company is saved first so that a parent opportunity can
                            ' reference its ID through UpdateCompanies.
                            If actRecord.IsNew Then
                                actRecord.Update()
                            End If

                            'if we have a parent need to APPEND to that parent!
                            Dim com As Guid() = Nothing
                            Try
                                com = New Guid() {New Guid(currentResult.RelationToParent.ClientDBParentID)}
                            Catch ex As Exception

                            End Try
                            If com IsNot Nothing Then
                                Select Case CInt(currentResult.RelationToParent.ParentEntityType)
                                    Case TableType.Contact
                                        ' For a contact parent, LinkParentAndChild adds the
                                        ' contact to the new company's static contacts and returns
                                        ' the company. The return value is not needed here,
                                        ' because actRecord is the company and is saved after the
                                        ' field loop.
                                        Dim cv As ContactList = ActApplication.Instance.ActFramework.Contacts.GetContactsByID(Nothing, com)
                                        If cv IsNot Nothing And cv.Count > 0 Then
                                            LinkParentAndChild(cv(0), actRecord)
                                        End If
                                    Case TableType.Opportunity
                                        Dim ov As OpportunityList = ActApplication.Instance.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, com)
                                        If ov IsNot Nothing And ov.Count > 0 Then
                                            ' The opportunity parent gains this company in its
                                            ' company list and is saved right away, since it is a
                                            ' separate object.
                                            Dim pr As Object = LinkParentAndChild(ov(0), actRecord)
                                            If pr IsNot Nothing Then pr.Update()
                                        End If
                                End Select
                            End If
                        End If
                    Case TableType.Group
                        If actRecord Is Nothing Then
                            If Plugin.IfNoDuplicateFoundDoNotCreateRecord Then
                                Return AddRecordResult.PermanentlySkippedBecauseNoDuplicateFound
                            Else
                                ' Same create-or-reuse rule as for contacts and companies.
                                actrecord = ActApplication.Instance.ActFramework.Groups.CreateGroup
                                rManager = GetRecordManagerAccordingToImportSettings(currentresult, importData, Plugin.LastPositionUsed)
                                If rManager IsNot Nothing Then
                                    actrecord.SetRecordManager(rManager)
                                End If
                            End If
                        End If

                        'add record to parent
                        If currentResult IsNot Nothing Then
                            If actRecord.IsNew Then
                                actRecord.Update()
                            End If

                            'if we have a parent need to APPEND to that parent!
                            Dim com As Guid() = Nothing
                            Try
                                com = New Guid() {New Guid(currentResult.RelationToParent.ClientDBParentID)}
                            Catch ex As Exception

                            End Try
                            If com IsNot Nothing Then
                                Select Case CInt(currentResult.RelationToParent.ParentEntityType)
                                    Case TableType.Contact
                                        Dim cv As ContactList = ActApplication.Instance.ActFramework.Contacts.GetContactsByID(Nothing, com)
                                        If cv IsNot Nothing And cv.Count > 0 Then
                                            ' The parent contact becomes a static member of the
                                            ' group. The group is saved with its field values by
                                            ' the final Update.
                                            LinkParentAndChild(cv(0), actRecord)
                                        End If
                                    Case TableType.Opportunity
                                        Dim ov As OpportunityList = ActApplication.Instance.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, com)
                                        If ov IsNot Nothing AndAlso ov.Count > 0 Then
                                            ' The parent opportunity is set as the group's static
                                            ' opportunity. The change sits on the group and is
                                            ' saved by the final Update.
                                            LinkParentAndChild(ov(0), actRecord)
                                        End If
                                End Select
                            End If
                        End If
                    Case TableType.Opportunity
                        If actRecord Is Nothing Then
                            If Plugin.IfNoDuplicateFoundDoNotCreateRecord Then
                                Return AddRecordResult.PermanentlySkippedBecauseNoDuplicateFound
                            Else
                                ' Same create-or-reuse rule as for the other main entities.
                                actrecord = ActApplication.Instance.ActFramework.Opportunities.CreateOpportunity
                                rManager = GetRecordManagerAccordingToImportSettings(currentresult, importData, Plugin.LastPositionUsed)
                                If rManager IsNot Nothing Then
                                    actrecord.SetRecordManager(rManager)
                                End If
                            End If
                        End If

                        'add record to parent
                        If currentResult IsNot Nothing Then
                            If actRecord.IsNew Then
                                actRecord.Update()
                            End If

                            'if we have a parent need to APPEND to that parent!
                            Dim com As Guid() = Nothing
                            Try
                                com = New Guid() {New Guid(currentResult.RelationToParent.ClientDBParentID)}
                            Catch ex As Exception

                            End Try
                            If com IsNot Nothing Then
                                Select Case CInt(currentResult.RelationToParent.ParentEntityType)
                                    Case TableType.Contact
                                        ' For every parent type here, the child opportunity itself
                                        ' takes the parent's ID through UpdateContacts,
                                        ' UpdateCompanies or UpdateGroups. The link is therefore
                                        ' saved by the final Update of actRecord.
                                        Dim cv As ContactList = ActApplication.Instance.ActFramework.Contacts.GetContactsByID(Nothing, com)
                                        If cv.Count > 0 Then
                                            LinkParentAndChild(cv(0), actRecord)
                                        End If
                                    Case TableType.Company
                                        Dim gv As CompanyList = ActApplication.Instance.ActFramework.Companies.GetCompaniesByID(Nothing, com)
                                        If gv.Count > 0 Then
                                            LinkParentAndChild(gv(0), actRecord)
                                        End If
                                    Case TableType.Group
                                        Dim ov As GroupList = ActApplication.Instance.ActFramework.Groups.GetGroupsByID(Nothing, com)
                                        If ov.Count > 0 Then
                                            LinkParentAndChild(ov(0), actRecord)
                                        End If
                                End Select
                            End If
                        End If
                    Case TableType.CustomSubTable
                        ' The table name comes from the first schema field's RealName, taking the
                        ' part before the first dot. For example, RealName "T1.COLOR" gives "T1".
                        ' The RealName must contain a dot; without one, Substring receives -1 and
                        ' throws out of AddRecord.
                        If currentREsult.Data.Count > 0 Then
                            Dim fsd As FieldSchemaData = currentresult.FieldSchema.Data(0)
                            If fsd IsNot Nothing Then
                                Dim realNameTable As String = fsd.RealName.Substring(0, fsd.RealName.IndexOf("."))
                                'already tested that it is defined!
                                customTable = CustomTables.GetCustomTableByInternalName(realNameTable, ActApplication.Instance)
                                If customTable IsNot Nothing Then
                                    'get the parent first
                                    parentRecords = Data.GetACTParentRecords(currentResult, currentForm)
                                    If parentRecords Is Nothing OrElse parentRecords.Count = 0 Then
                                        If Not summary.ChildResultsWithoutParent.Contains(currentResult) Then
                                            summary.ChildResultsWithoutParent.Add(currentResult)
                                        End If
                                        Return AddRecordResult.CantImport
                                    Else
                                        ' CreateEntity gives an unsaved row. actRecord is typed
                                        ' Object, so the parent setter chosen by the form's parent
                                        ' table type is bound at run time against the list that
                                        ' parentRecords actually holds.
                                        actRecord = customTable.Manager.CreateEntity
                                        'set the parent
                                        Select Case Data.GetFormParentTableType(currentForm)
                                            Case TableType.Contact
                                                actRecord.SetContacts(parentRecords)
                                            Case TableType.Company
                                                actRecord.SetCompanies(parentRecords)
                                            Case TableType.Group
                                                actRecord.SetGroups(parentRecords)
                                            Case TableType.Opportunity
                                                actRecord.SetOpportunities(parentRecords)
                                        End Select
                                        ' Child records pass their first parent, so the
                                        ' ParentRecord rule can inherit that parent's record
                                        ' manager.
                                        Dim rm As User = GetRecordManagerAccordingToImportSettings(currentresult, importData, Plugin.LastPositionUsed, parentRecords(0))
                                        If rm IsNot Nothing Then
                                            CType(actrecord, CustomSubEntity).SetRecordManager(rm)
                                        End If
                                        ' A result that was listed as parentless on an earlier try
                                        ' is removed once its parent exists, so the list only
                                        ' holds results that are still blocked.
                                        If summary.ChildResultsWithoutParent.Contains(currentResult) Then
                                            summary.ChildResultsWithoutParent.Remove(currentResult)
                                        End If
                                    End If
                                Else
                                    ' A custom table that cannot be found counts as an error, not
                                    ' as a parentless child. Its internal name is reported among
                                    ' the summary messages.
                                    summary.Messages.Add(String.Format("Unable to find the custom table named '{0}'", realNameTable))
                                    summary.lstResultsNotImportedBecauseError.Add(currentResult)
                                    Return AddRecordResult.CantImport
                                End If
                            End If
                        End If
                    Case TableType.Note


                        ' Notes, histories and activities follow the same parent gate as sub-table
                        ' rows: no parent records means CantImport and an entry in
                        ' ChildResultsWithoutParent.
                        parentRecords = Data.GetACTParentRecords(currentResult, currentForm)
                        If parentRecords Is Nothing OrElse parentRecords.Count = 0 Then
                            If Not summary.ChildResultsWithoutParent.Contains(currentResult) Then
                                summary.ChildResultsWithoutParent.Add(currentResult)
                            End If
                            Return AddRecordResult.CantImport
                        Else
                            If summary.ChildResultsWithoutParent.Contains(currentResult) Then
                                summary.ChildResultsWithoutParent.Remove(currentResult)
                            End If
                            actRecord = ActApplication.Instance.ActFramework.Notes.CreateNote()
                            'new 2010 09 02
                            actRecord.CreateUserID = ActApplication.Instance.ActFramework.CurrentUser.ID
                            Dim rm As User = GetRecordManagerAccordingToImportSettings(currentresult, importData, Plugin.LastPositionUsed, parentRecords(0))
                            If rm IsNot Nothing Then
                                CType(actRecord, Note).ManageUserID = rm.ID
                            End If

                            ' The whole parent list is assigned, so the note links to every parent
                            ' found, not just the first one used for the manager.
                            Select Case Data.GetFormParentTableType(currentForm)
                                Case TableType.Contact
                                    actRecord.ContactList = parentRecords
                                Case TableType.Company
                                    actRecord.CompanyList = parentRecords
                                Case TableType.Group
                                    actRecord.GroupList = parentRecords
                                Case TableType.Opportunity
                                    actRecord.OpportunityList = parentRecords
                            End Select
                        End If
                    Case TableType.History
                        parentRecords = Data.GetACTParentRecords(currentResult, currentForm)
                        If parentRecords Is Nothing OrElse parentRecords.Count = 0 Then
                            If Not summary.ChildResultsWithoutParent.Contains(currentResult) Then
                                summary.ChildResultsWithoutParent.Add(currentResult)
                            End If
                            Return AddRecordResult.CantImport
                        Else
                            If summary.ChildResultsWithoutParent.Contains(currentResult) Then
                                summary.ChildResultsWithoutParent.Remove(currentResult)
                            End If
                            actRecord = ActApplication.Instance.ActFramework.Histories.CreateHistory()
                            'new 2010 09 02
                            actRecord.CreateUserID = ActApplication.Instance.ActFramework.CurrentUser.ID
                            Dim rm As User = GetRecordManagerAccordingToImportSettings(currentresult, importData, Plugin.LastPositionUsed, parentRecords(0))
                            If rm IsNot Nothing Then
                                CType(actRecord, History).ManageUserID = rm.ID
                            End If
                            ' As with notes, the full parent list is attached through the property
                            ' matching the form's parent table type.
                            Select Case Data.GetFormParentTableType(currentForm)
                                Case TableType.Contact
                                    actRecord.ContactList = parentRecords
                                Case TableType.Company
                                    actRecord.CompanyList = parentRecords
                                Case TableType.Group
                                    actRecord.GroupList = parentRecords
                                Case TableType.Opportunity
                                    actRecord.OpportunityList = parentRecords
                            End Select
                        End If
                    Case TableType.Activity
                        parentRecords = Data.GetACTParentRecords(currentResult, currentForm)
                        If parentRecords Is Nothing OrElse parentRecords.Count = 0 Then
                            If Not summary.ChildResultsWithoutParent.Contains(currentResult) Then
                                summary.ChildResultsWithoutParent.Add(currentResult)
                            End If
                            Return AddRecordResult.CantImport
                        Else
                            If summary.ChildResultsWithoutParent.Contains(currentResult) Then
                                summary.ChildResultsWithoutParent.Remove(currentResult)
                            End If
                            ' Activities carry no record manager. Instead the chosen user's
                            ' calendar delegate grantor becomes the organizer. If that lookup
                            ' throws or finds nothing, the organizer stays as the framework set
                            ' it.
                            actRecord = ActApplication.Instance.ActFramework.Activities.CreateActivity()
                            Dim rm As User = GetRecordManagerAccordingToImportSettings(currentresult, importData, Plugin.LastPositionUsed, parentRecords(0))
                            If rm IsNot Nothing Then
                                Dim cdg As CalendarDelegateGrantor = Nothing
                                Try
                                    cdg = ActApplication.Instance.ActFramework.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(rm.ID)
                                Catch ex As Exception

                                End Try
                                If cdg IsNot Nothing Then
                                    CType(actRecord, Activity).Organizer = cdg
                                End If
                            End If
                            Select Case Data.GetFormParentTableType(currentForm)
                                Case TableType.Contact
                                    ' Contact parents are added one at a time to ActivityContacts,
                                    ' while other parent types are set as whole lists.
                                    For Each ctc As Contact In parentRecords
                                        CType(actRecord, Activity).ActivityContacts.Add(ctc)
                                    Next
                                Case TableType.Company
                                    actRecord.SetCompanies(parentRecords)
                                Case TableType.Group
                                    actRecord.SetGroups(parentRecords)
                                Case TableType.Opportunity
                                    actRecord.SetOpportunities(parentRecords)
                            End Select
                        End If
                    ' Opportunity_1 creates an opportunity as a child of an existing record. The
                    ' runtime type name of the parent list picks the link method, and only the
                    ' first parent's ID is used; any other list type leaves the opportunity
                    ' unlinked.
                    Case TableType.Opportunity_1
                        Dim oppFrom As String
                        parentRecords = Data.GetACTParentRecords(currentResult, currentForm)
                        If parentRecords Is Nothing OrElse parentRecords.Count = 0 Then
                            If Not summary.ChildResultsWithoutParent.Contains(currentResult) Then
                                summary.ChildResultsWithoutParent.Add(currentResult)
                            End If
                            Return AddRecordResult.CantImport
                        Else
                            If summary.ChildResultsWithoutParent.Contains(currentResult) Then
                                summary.ChildResultsWithoutParent.Remove(currentResult)
                            End If
                            actRecord = ActApplication.Instance.ActFramework.Opportunities.CreateOpportunity
                            oppFrom = parentRecords.GetType.ToString
                            Select Case oppFrom
                                Case "Act.Framework.Contacts.ContactList"
                                    CType(actRecord, Opportunity).UpdateContacts(New Guid() {parentRecords(0).ID}, Nothing)
                                Case "Act.Framework.Companies.CompanyList"
                                    CType(actRecord, Opportunity).UpdateCompanies(New Guid() {parentRecords(0).ID}, Nothing)
                                Case "Act.Framework.Groups.GroupList"
                                    CType(actRecord, Opportunity).UpdateGroups(New Guid() {parentRecords(0).ID}, Nothing)
                            End Select
                        End If
                        ' The manager is resolved without a parent record, so the ParentRecord
                        ' rule yields nothing here, as for main entities.
                        Dim rmg As User = GetRecordManagerAccordingToImportSettings(currentresult, importData, Plugin.LastPositionUsed)
                        If rmg IsNot Nothing Then
                            actRecord.SetRecordManager(rmg)
                        End If
                End Select

                ' Data and FieldSchema.Data are read in step by index, so the two lists must line
                ' up and the schema must be at least as long as the data. Note-type fields are
                ' held back for a separate note.
                For f = 0 To currentResult.Data.Count - 1
                    Dim fData As FormResultData = currentResult.Data(f)
                    If currentResult.FieldSchema.Data(f).FieldType = TypeOfField.Note Then
                        noteFromOverflow = fData.Value
                    Else

                        ' Notes, histories and activities map known field names onto typed
                        ' properties, and names they do not know are ignored. Every other type,
                        ' including Opportunity_1, goes through framework field descriptors in
                        ' Case Else.
                        Select Case etID
                            Case TableType.Note


                                Select Case currentresult.FieldSchema.Data(f).RealName
                                    Case "NoteText"
                                        CType(actRecord, Note).NoteText = fData.Value
                                    Case "DisplayDate"  'new
                                        'If the value returned already is a Date object. New: 2012 04 13
                                        CType(actRecord, Note).DisplayDate = fData.Value
                                    ' DisplayTime has to come after DisplayDate in field order,
                                    ' because it adds hours and then minutes to the date already
                                    ' set. For example, "14:30" adds 14 hours, then 30 minutes. A
                                    ' value without a colon makes sts(1) throw out of AddRecord.
                                    Case "DisplayTime"
                                        If fData.Value <> String.Empty Then
                                            Dim sts As String() = fData.Value.ToString.Split(CChar(":"))
                                            CType(actrecord, Note).DisplayDate = DateAdd(DateInterval.Hour, CDbl(sts(0)), CType(CType(actrecord, Note).DisplayDate, Date))
                                            CType(actRecord, Note).DisplayDate = DateAdd(DateInterval.Minute, CDbl(sts(1)), CType(CType(actrecord, Note).DisplayDate, Date))
                                        End If
                                    ' A name that matches no active user falls back to the
                                    ' logged-in user, so the manager is always set when this field
                                    ' is present.
                                    Case "ManageUserName"
                                        Dim ua As User = GetActiveUserByContactFullName(ActApplication.Instance, CStr(fData.Value))
                                        If ua Is Nothing Then
                                            ua = ActApplication.Instance.ActFramework.CurrentUser
                                        End If
                                        CType(actRecord, Note).ManageUserID = ua.ID
                                End Select
                            Case TableType.History
                                Select Case currentResult.FieldSchema.Data(f).RealName
                                    Case "ManageUserName"
                                        Dim ua As User = GetActiveUserByContactFullName(ActApplication.Instance, CStr(fData.Value))
                                        If ua Is Nothing Then
                                            ua = ActApplication.Instance.ActFramework.CurrentUser
                                        End If
                                        CType(actRecord, History).ManageUserID = ua.ID
                                    Case "StartDate"    'new
                                        'If the value returned already is a Date object. New: 2012 04 13
                                        startdate = CDate(fData.Value)
                                    ' Only strings with exactly one colon are used. "14:30" gives
                                    ' 14 hours 30 minutes, which is added to the start date after
                                    ' the loop, while "14:30:00" splits into three parts and is
                                    ' ignored.
                                    Case "StartTime"
                                        If fData.Value Is Nothing Then Exit Select
                                        Dim sts As String() = CType(fData.Value, String).Split(CChar(":"))
                                        If sts.GetUpperBound(0) = 1 Then
                                            duration = New TimeSpan(0, CInt(sts(0)), CInt(sts(1)), 0)
                                        End If

                                    Case "Details"
                                        CType(actRecord, History).Details = fData.Value
                                    Case "Regarding"
                                        CType(actRecord, History).Regarding = fData.Value
                                    ' A type name that is not recognized, or a lookup that throws,
                                    ' leaves HistoryType unset. After the loop an unset type is
                                    ' replaced with the "Error" type.
                                    Case "HistoryType"
                                        'find HT for string
                                        Dim ht As HistoryType = Nothing
                                        Try
                                            ht = ActApplication.Instance.ActFramework.Histories.GetHistoryType(CStr(fData.Value))
                                        Catch ex As Exception

                                        End Try
                                        If ht IsNot Nothing Then
                                            CType(actRecord, History).HistoryType = ht
                                        End If
                                    ' Fixed labels are tried first and any other text goes to
                                    ' keyword parsing in Case Else. The two lists differ: this one
                                    ' has half-hour steps up to 4 hours 30 minutes, while
                                    ' activities have 5, 10 and 20 minutes, 8 hours and days.
                                    Case "Duration"
                                        Select Case fData.Value
                                            Case "15 minutes"
                                                ActivityType = New TimeSpan(0, 0, 15, 0)
                                            Case "30 minutes"
                                                ActivityType = New TimeSpan(0, 0, 30, 0)
                                            Case "45 minutes"
                                                ActivityType = New TimeSpan(0, 0, 45, 0)
                                            Case "1 hour"
                                                ActivityType = New TimeSpan(0, 1, 0, 0)
                                            Case "1 hour 30 minutes"
                                                ActivityType = New TimeSpan(0, 1, 30, 0)
                                            Case "2 hours"
                                                ActivityType = New TimeSpan(0, 2, 0, 0)
                                            Case "2 hours 30 minutes"
                                                ActivityType = New TimeSpan(0, 2, 30, 0)
                                            Case "3 hours"
                                                ActivityType = New TimeSpan(0, 3, 0, 0)
                                            Case "3 hours 30 minutes"
                                                ActivityType = New TimeSpan(0, 3, 30, 0)
                                            Case "4 hours"
                                                ActivityType = New TimeSpan(0, 4, 0, 0)
                                            Case "4 hours 30 minutes"
                                                ActivityType = New TimeSpan(0, 4, 30, 0)
                                            ' Plural keywords are tested before singular ones, so
                                            ' "minutes" is removed whole before "minute" could
                                            ' leave a stray "s". For example, "90 minutes" leaves
                                            ' "90" and gives 1 hour 30 minutes. Mixed text such as
                                            ' "1 hour 15 minutes" leaves "1 hour 15", fails
                                            ' IsNumeric, and the length stays unchanged.
                                            Case Else
                                                If fData.Value.ToString.ToLower().Contains("minutes") Then
                                                    Dim res = Trim(fData.Value.ToString.ToLower().Replace("minutes", ""))
                                                    If IsNumeric(res) Then
                                                        ActivityType = New TimeSpan(0, 0, CInt(res), 0)
                                                    End If
                                                ElseIf fData.Value.ToString.ToLower().Contains("minute") Then
                                                    Dim res = Trim(fData.Value.ToString.ToLower().Replace("minute", ""))
                                                    If IsNumeric(res) Then
                                                        ActivityType = New TimeSpan(0, 0, CInt(res), 0)
                                                    End If
                                                ElseIf fData.Value.ToString.ToLower().Contains("hours") Then
                                                    Dim res = Trim(fData.Value.ToString.ToLower().Replace("hours", ""))
                                                    If IsNumeric(res) Then
                                                        ActivityType = New TimeSpan(0, CInt(res), 0, 0)
                                                    End If

                                                ElseIf fData.Value.ToString.ToLower().Contains("hour") Then
                                                    Dim res = Trim(fData.Value.ToString.ToLower().Replace("hour", ""))
                                                    If IsNumeric(res) Then
                                                        ActivityType = New TimeSpan(0, CInt(res), 0, 0)
                                                    End If
                                                ElseIf fData.Value.ToString.ToLower().Contains("days") Then
                                                    Dim res = Trim(fData.Value.ToString.ToLower().Replace("days", ""))
                                                    If IsNumeric(res) Then
                                                        ActivityType = New TimeSpan(CInt(res), 0, 0, 0)
                                                    End If
                                                ElseIf fData.Value.ToString.ToLower().Contains("day") Then
                                                    Dim res = Trim(fData.Value.ToString.ToLower().Replace("day", ""))
                                                    If IsNumeric(res) Then
                                                        ActivityType = New TimeSpan(CInt(res), 0, 0, 0)
                                                    End If
                                                ElseIf IsNumeric(fData.Value) Then
                                                    ActivityType = New TimeSpan(0, 0, CInt(fData.Value), 0)
                                                End If
                                        End Select

                                End Select
                            Case TableType.Activity
                                Dim realLabel As String
                                ' Activity fields are matched by their trimmed DisplayName, while
                                ' notes and histories match on RealName, so renaming a label on
                                ' the form changes which branch it reaches.
                                realLabel = Trim(currentResult.FieldSchema.Data(f).DisplayName)
                                Select Case realLabel
                                    Case "Activity Date"    'new
                                        'If the value returned already is a Date object. New: 2012 04 13
                                        startdate = CDate(fData.Value)
                                    ' Same "H:M" rule as the history StartTime: "09:15" gives 9
                                    ' hours 15 minutes, and any other number of colons is ignored.
                                    Case "Activity Time"
                                        If fData.Value Is Nothing Then Exit Select
                                        Dim sts As String() = CType(fData.Value, String).Split(CChar(":"))
                                        If sts.GetUpperBound(0) = 1 Then
                                            duration = New TimeSpan(0, CInt(sts(0)), CInt(sts(1)), 0)
                                        End If
                                    Case "Timeless"
                                        ' CBool accepts "True", "False" and numeric text. Other
                                        ' text throws out of AddRecord.
                                        timeless = CBool(fData.Value)
                                    Case "Duration"
                                        ' Fixed labels and their bare-number forms map directly,
                                        ' for example "8 hours" to 8 hours and "30 days" to 30
                                        ' days. Anything else is parsed by keyword as for
                                        ' histories.
                                        Select Case fData.Value
                                            Case "5 minutes", "5"
                                                ActivityType = New TimeSpan(0, 0, 5, 0)
                                            Case "10 minutes", "10"
                                                ActivityType = New TimeSpan(0, 0, 10, 0)
                                            Case "15 minutes", "15"
                                                ActivityType = New TimeSpan(0, 0, 15, 0)
                                            Case "20 minutes", "20"
                                                ActivityType = New TimeSpan(0, 0, 20, 0)
                                            Case "30 minutes", "30"
                                                ActivityType = New TimeSpan(0, 0, 30, 0)
                                            Case "45 minutes", "45"
                                                ActivityType = New TimeSpan(0, 0, 45, 0)
                                            Case "1 hour"
                                                ActivityType = New TimeSpan(0, 1, 0, 0)
                                            Case "2 hours"
                                                ActivityType = New TimeSpan(0, 2, 0, 0)
                                            Case "3 hours"
                                                ActivityType = New TimeSpan(0, 3, 0, 0)
                                            Case "8 hours"
                                                ActivityType = New TimeSpan(0, 8, 0, 0)
                                            Case "1 day"
                                                ActivityType = New TimeSpan(1, 0, 0, 0)
                                            Case "5 days"
                                                ActivityType = New TimeSpan(5, 0, 0, 0)
                                            Case "30 days"
                                                ActivityType = New TimeSpan(30, 0, 0, 0)
                                            Case Else
                                                If fData.Value.ToString.ToLower().Contains("minutes") Then
                                                    Dim res = Trim(fData.Value.ToString.ToLower().Replace("minutes", ""))
                                                    If IsNumeric(res) Then
                                                        ActivityType = New TimeSpan(0, 0, CInt(res), 0)
                                                    End If
                                                ElseIf fData.Value.ToString.ToLower().Contains("minute") Then
                                                    Dim res = Trim(fData.Value.ToString.ToLower().Replace("minute", ""))
                                                    If IsNumeric(res) Then
                                                        ActivityType = New TimeSpan(0, 0, CInt(res), 0)
                                                    End If
                                                ElseIf fData.Value.ToString.ToLower().Contains("hours") Then
                                                    Dim res = Trim(fData.Value.ToString.ToLower().Replace("hours", ""))
                                                    If IsNumeric(res) Then
                                                        ActivityType = New TimeSpan(0, CInt(res), 0, 0)
                                                    End If
                                                ElseIf fData.Value.ToString.ToLower().Contains("hour") Then
                                                    Dim res = Trim(fData.Value.ToString.ToLower().Replace("hour", ""))
                                                    If IsNumeric(res) Then
                                                        ActivityType = New TimeSpan(0, CInt(res), 0, 0)
                                                    End If
                                                ElseIf fData.Value.ToString.ToLower().Contains("days") Then
                                                    Dim res = Trim(fData.Value.ToString.ToLower().Replace("days", ""))
                                                    If IsNumeric(res) Then
                                                        ActivityType = New TimeSpan(CInt(res), 0, 0, 0)
                                                    End If
                                                ElseIf fData.Value.ToString.ToLower().Contains("day") Then
                                                    Dim res = Trim(fData.Value.ToString.ToLower().Replace("day", ""))
                                                    If IsNumeric(res) Then
                                                        ActivityType = New TimeSpan(CInt(res), 0, 0, 0)
                                                    End If
                                                ElseIf IsNumeric(fData.Value) Then
                                                    ActivityType = New TimeSpan(0, 0, CInt(fData.Value), 0)
                                                End If
                                        End Select

                                    Case "Type"
                                        Dim atype As ActivityType = Nothing
                                        Try
                                            atype = Plugin.ACTAPPL.ActFramework.Activities.GetActivityType(CStr(fData.Value))
                                        Catch ex As Exception

                                        End Try

                                        ' A type name that is not recognized, or a failed lookup,
                                        ' falls back to the "Call" activity type.
                                        If atype IsNot Nothing Then
                                            CType(actRecord, Activity).Type = atype
                                        Else
                                            CType(actRecord, Activity).Type = Plugin.ACTAPPL.ActFramework.Activities.GetActivityType("Call")
                                        End If
                                    Case "Details"
                                        CType(actRecord, Activity).Details = fData.Value
                                    Case "Regarding"
                                        CType(actRecord, Activity).Regarding = fData.Value
                                    Case "Priority"
                                        Dim aprio As ActivityPriority = Nothing
                                        Try
                                            aprio = Plugin.ACTAPPL.ActFramework.Activities.GetActivityPriority(CStr(fData.Value))
                                        Catch ex As Exception

                                        End Try

                                        ' A priority that is not recognized falls back to "Low".
                                        If aprio IsNot Nothing Then
                                            CType(actRecord, Activity).Priority = aprio
                                        Else
                                            CType(actRecord, Activity).Priority = Plugin.ACTAPPL.ActFramework.Activities.GetActivityPriority("Low")
                                        End If
                                    Case "Location"
                                        CType(actRecord, Activity).Location = fData.Value
                                    Case "Lead Minutes"
                                        ' Any text other than "no alarm" turns the alarm on, but
                                        ' only the listed labels set LeadMinutes. For example, "1
                                        ' day" gives 1440 and "5 days" gives 7200 (5 × 1440),
                                        ' while "2 hours" turns the alarm on and leaves
                                        ' LeadMinutes unchanged.
                                        If fData.Value.ToString.ToLower = "no alarm" Then
                                            CType(actRecord, Activity).IsAlarmed = False
                                        Else
                                            CType(actRecord, Activity).IsAlarmed = True
                                            Select Case fData.Value
                                                Case "5 minutes", "5"
                                                    CType(actRecord, Activity).LeadMinutes = 5
                                                Case "10 minutes", "10"
                                                    CType(actRecord, Activity).LeadMinutes = 10
                                                Case "15 minutes", "15"
                                                    CType(actRecord, Activity).LeadMinutes = 15
                                                Case "30 minutes", "30"
                                                    CType(actRecord, Activity).LeadMinutes = 30
                                                Case "1 hour"
                                                    CType(actRecord, Activity).LeadMinutes = 60
                                                Case "1 day"
                                                    CType(actRecord, Activity).LeadMinutes = 1440
                                                Case "5 days"
                                                    CType(actRecord, Activity).LeadMinutes = 7200
                                                Case "30 days"
                                                    CType(actRecord, Activity).LeadMinutes = 43200
                                            End Select
                                        End If

                                    Case "Scheduled For"
                                        ' This field is applied after the record manager step, so
                                        ' it replaces the organizer chosen there. An unknown name
                                        ' falls back to the logged-in user's delegate grantor.
                                        Dim ua As User = GetActiveUserByContactFullName(ActApplication.Instance, CStr(fData.Value))
                                        If ua Is Nothing Then
                                            ua = ActApplication.Instance.ActFramework.CurrentUser
                                        End If
                                        Dim cdg As CalendarDelegateGrantor = Nothing
                                        Try
                                            cdg = ActApplication.Instance.ActFramework.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(ua.ID)
                                        Catch ex As Exception

                                        End Try
                                        If cdg IsNot Nothing Then
                                            CType(actRecord, Activity).Organizer = cdg
                                        End If

                                End Select


                            Case Else
                                Dim fdescr As DBFieldDescriptor = Nothing
                                ' Sub-table columns are resolved on the custom table, and all
                                ' other fields through the framework by RealName. A field that
                                ' cannot be resolved goes to the prefix check below instead of
                                ' failing.
                                If etId = TableType.CustomSubTable Then
                                    Try
                                        fdescr = customTable.GetFieldDescriptor(currentResult.FieldSchema.Data(f).RealName, True)
                                    Catch ex As Exception

                                    End Try
                                Else
                                    Try
                                        fdescr = ActApplication.Instance.ActFramework.GetFieldDescriptor(currentResult.FieldSchema.Data(f).RealName, True)
                                    Catch ex As Exception

                                    End Try
                                End If

                                If fdescr IsNot Nothing Then
                                    ' FormatValue may convert, truncate, cap or blank the value
                                    ' and records any issue. A Nothing value skips formatting and
                                    ' is written as it is.
                                    Dim recValue As Object = fData.Value
                                    If recValue IsNot Nothing Then
                                        FormatValue(recValue, fdescr, lstImportIssues)
                                    End If
                                    ' A failure writing one field is swallowed, so one bad value
                                    ' does not stop the rest of the record from importing.
                                    Try
                                        ' Contact first and last names are held back here and
                                        ' reach the record only as part of the full name after the
                                        ' loop.
                                        If etId = TableType.Contact AndAlso fdescr.Name = "TBL_CONTACT.FIRSTNAME" Then
                                            firstname = recValue
                                        ElseIf etId = TableType.Contact AndAlso fdescr.Name = "TBL_CONTACT.LASTNAME" Then
                                            lastname = recValue
                                        Else

                                            If fdescr.ACTFieldType = FieldDataType.Phone Then
                                                ' Phone fields go through SetPhoneFieldValue, which
                                                ' reads an optional "code~number" form. A Nothing
                                                ' value leaves the phone unchanged there.
                                                SetPhoneFieldValue(fdescr, actRecord, recValue)
                                            Else
                                                fdescr.SetValue(actRecord, recValue)
                                            End If

                                        End If
                                    Catch ex As Exception

                                    End Try
                                Else
                                    ' A field with no descriptor is kept only when it is the
                                    ' first-name prefix field. Any other unknown field is dropped
                                    ' without a note.
                                    If currentResult.FieldSchema.Data(f).RealName = Plugin.FIRSTNAME_PREFIX Then
                                        fullname = fData.Value
                                    End If
                                End If


                        End Select
                    End If
                Next

                If etId = TableType.Contact Then
                    If fDescFullname IsNot Nothing Then
                        ' This method writes contact names only through FULLNAME, built from the
                        ' prefix, first name and last name gathered in the loop.
                        SetFullNameValue(fDescFullname, actRecord, fullname, firstname, lastname)
                    End If
                ElseIf etId = TableType.Activity Then
                    ' A timeless activity gets only the flag. Otherwise the start is the date plus
                    ' the time of day, and the end adds the length. For example, date D with
                    ' "09:15" and "30 minutes" gives 09:15 to 09:45 on D.
                    If timeless Then
                        CType(actRecord, Activity).IsTimeless = True
                    Else
                        startdate = startdate.Add(duration)
                        CType(actRecord, Activity).StartTime = startdate
                        CType(actRecord, Activity).EndTime = startdate.Add(ActivityType)
                    End If
                    CType(actRecord, Activity).SetCreateUserID(ActApplication.Instance.ActFramework.CurrentUser.ID)
                ElseIf etId = TableType.History Then
                    ' Year 1 means no StartDate field was sent, so the result's creation date is
                    ' used. With no time of day, CreateDate is taken whole, including its own
                    ' time. With a time, the date part of CreateDate plus that time is used, so a
                    ' result created at 16:02 with "09:00" starts at 09:00 that day.
                    If DateAndTime.Year(startdate) = 1 Then
                        If duration.Hours = "0" AndAlso duration.Minutes = 0 Then
                            startdate = currentResult.CreateDate
                        Else
                            startdate = DateValue(CStr(currentResult.CreateDate))
                            startdate = startdate.Add(duration)
                        End If
                        CType(actRecord, History).StartTime = startdate
                    Else
                        startdate = startdate.Add(duration)
                        CType(actRecord, History).StartTime = startdate
                    End If


                    ' With no Duration field the length is zero, so the history ends when it
                    ' starts.
                    CType(actRecord, History).EndTime = startdate.Add(ActivityType)
                    ' The creator is always the logged-in user, whatever manager was chosen.
                    CType(actRecord, History).CreateUserID = ActApplication.Instance.ActFramework.CurrentUser.ID
                    'first we try! 2009 07 16
                    Try
                        ' An unset history type is replaced with the "Error" type before saving.
                        ' If that lookup throws, the type stays unset.
                        If CType(actRecord, History).HistoryType Is Nothing Then
                            CType(actRecord, History).HistoryType = ActApplication.Instance.ActFramework.Histories.GetHistoryType("Error")
                        End If
                    Catch ex As Exception

                    End Try

                End If

                Dim allImportIssues As String = Nothing

                ' All formatting issues for this result become one note body, one message per
                ' line.
                If lstImportIssues.Count > 0 Then
                    allImportIssues = Join(lstImportIssues.ToArray, vbCrLf)
                End If


                ' Everything from the save through attachment import sits inside this Try. Any
                ' exception is rethrown as a new exception whose text holds the message and, when
                ' present, the inner message on its own line; the original exception is not
                ' attached.
                Try
                    actRecord.Update()
                    ' The rotation position advances only after a successful save and only when a
                    ' turn list is configured. Skipped or failed results therefore do not use up a
                    ' user's turn.
                    If importData IsNot Nothing AndAlso importData.RecordManagerSettings IsNot Nothing AndAlso importData.RecordManagerSettings.Turns IsNot Nothing Then
                        Plugin.LastPositionUsed += 1
                    End If


                    ' Exactly one counter is incremented per saved result. Opportunity_1 records
                    ' share the custom-entity counter, and main entities fall to the
                    ' MainEntityRecordCreatedCount branch.
                    If RecordUpdated Then
                        summary.RecordUpdatedCount += 1
                        AddRecord = AddRecordResult.Update
                    Else
                        If etId = TableType.CustomSubTable Then
                            summary.CustomEntityRecordCreatedCount += 1
                            AddRecord = AddRecordResult.New
                        ElseIf etID = TableType.Note Then
                            summary.NoteRecordCreatedCount += 1
                            AddRecord = AddRecordResult.New
                        ElseIf etID = TableType.History Then
                            summary.HistoryRecordCreatedCount += 1
                            AddRecord = AddRecordResult.New
                        ElseIf etID = TableType.Activity Then
                            summary.ActivityRecordCreatedCount += 1
                            AddRecord = AddRecordResult.New
                        ElseIf etID = TableType.Opportunity_1 Then
                            summary.CustomEntityRecordCreatedCount += 1
                            AddRecord = AddRecordResult.New
                        Else
                            summary.MainEntityRecordCreatedCount += 1
                            AddRecord = AddRecordResult.New
                        End If
                    End If
                    If currentResult.Attachments IsNot Nothing AndAlso currentResult.Attachments.Count > 0 Then
                        ' TableType values from Contact through Opportunity are treated as main
                        ' entities, so their files attach to the record itself. For child records
                        ' the files go to the parent list. This range test relies on the numeric
                        ' order of the enum.
                        If etID >= TableType.Contact AndAlso etID <= TableType.Opportunity Then
                            AddAttachments(actRecord, currentResult.Attachments)
                        Else
                            AddAttachments(parentRecords, currentResult.Attachments)
                        End If

                    End If
                Catch ex As Exception
                    If ex.InnerException IsNot Nothing Then
                        Throw New Exception(String.Format("Error when saving record:{1}{0}{1}{2}", ex.Message, vbCrLf, ex.InnerException.Message))
                    Else
                        Throw New Exception(String.Format("Error when saving record:{1}{0}", ex.Message, vbCrLf))
                    End If
                End Try


                ' For child records the parents go to the final lookup. For main entities the
                ' record's own ID is added only when the caller passed parentRecords as Nothing.
                If parentRecords IsNot Nothing Then
                    Try
                        ' Keys is read at run time. A parent object without it throws here and
                        ' adds nothing.
                        summary.ActIDsForFinalLookup.AddRange(parentRecords.Keys)
                    Catch ex As Exception

                    End Try
                Else
                    summary.ActIDsForFinalLookup.Add(actRecord.ID)
                End If

                ' Both notes are created after the save because they must attach to a record that
                ' already exists. For child records they attach to every parent in the list.
                If noteFromOverflow IsNot Nothing Then
                    If etID >= TableType.Contact AndAlso etID <= TableType.Opportunity Then
                        AddNote(noteFromOverflow, actRecord)
                    Else
                        AddNote(noteFromOverflow, parentRecords)
                    End If
                End If

                If allImportIssues IsNot Nothing Then
                    If etID >= TableType.Contact AndAlso etID <= TableType.Opportunity Then
                        AddNote(allImportIssues, actRecord)
                    Else
                        AddNote(allImportIssues, parentRecords)
                    End If
                End If


            End If
        End If

    End Function

    ''' <summary>
    ''' Builds one criterion per value. Every criterion except the last gets logical operator 1, and
    ''' the last gets 0, so two values give operators 1 then 0. An empty string becomes an IsNull
    ''' test against Empty instead of an equality test, and cc must be at least as long as Values.
    ''' </summary>
    Private Shared Function GetCriterias(ByVal Values As List(Of Object), ByVal cc As List(Of CriteriaColumn)) As Criteria()
        Dim lst As New List(Of Criteria)
        For f As Integer = 0 To Values.Count - 1
            Dim Op As Integer
            If f = Values.Count - 1 Then
                Op = 0
            Else
                Op = 1
            End If
            If TypeOf Values(f) Is String Then
                If Values(f) = String.Empty Then
                    lst.Add(New Criteria(CType(Op, LogicalOperator), 0, 0, cc(f), OperatorEnum.IsNull, ValueEnum.Empty))
                Else
                    lst.Add(New Criteria(CType(Op, LogicalOperator), 0, 0, cc(f), OperatorEnum.Equals, Values(f)))
                End If
            Else
                lst.Add(New Criteria(CType(Op, LogicalOperator), 0, 0, cc(f), OperatorEnum.Equals, Values(f)))
            End If
        Next

        Return lst.ToArray
    End Function

    ''' <summary>
    ''' Runs a replace-style lookup for one of the four main types and returns True only when at
    ''' least one record matched. RecordList then holds the matches. A lookup that throws is logged
    ''' and counts as no match, and other table types return False.
    ''' </summary>
    Private Shared Function LookupHasRecords(ByVal lCriteria As Criteria(), ByVal tt As TableType, ByRef RecordList As Object) As Boolean

        Select Case tt
            Case TableType.Contact
                Dim Lcontact As ContactLookup = Nothing
                Try
                    Lcontact = Plugin.ACTAPPL.ActFramework.Lookups.LookupContactsReplace(lCriteria, True, True)
                Catch ex As Exception
                    'treat when we have security problem and lookup is impossible
                    Plugin.Log.Write(String.Format("Error while intenting to retrieve potential duplicates: {0}", ex.Message))
                End Try
                If Lcontact IsNot Nothing Then
                    ' The match list is returned even when it is empty, but callers only read it
                    ' after a True result.
                    RecordList = Lcontact.GetContacts(Nothing)
                    If RecordList.Count > 0 Then Return True
                End If
            Case TableType.Company
                Dim Lcompany As CompanyLookup = Nothing
                Try
                    Lcompany = Plugin.ACTAPPL.ActFramework.Lookups.LookupCompaniesReplace(lCriteria)
                Catch ex As Exception
                    'treat when we have security problem and lookup is impossible
                    Plugin.Log.Write(String.Format("Error while intenting to retrieve potential duplicates: {0}", ex.Message))
                End Try
                If Lcompany IsNot Nothing Then
                    RecordList = Lcompany.GetCompanies(Nothing)
                    If RecordList.Count > 0 Then Return True
                End If
            Case TableType.Group
                Dim Lgroup As GroupLookup = Nothing
                Try
                    Lgroup = Plugin.ACTAPPL.ActFramework.Lookups.LookupGroupsReplace(lCriteria)
                Catch ex As Exception
                    'treat when we have security problem and lookup is impossible
                    Plugin.Log.Write(String.Format("Error while intenting to retrieve potential duplicates: {0}", ex.Message))
                End Try
                If Lgroup IsNot Nothing Then
                    RecordList = Lgroup.GetGroups(Nothing)
                    If RecordList.Count > 0 Then Return True
                End If
            Case TableType.Opportunity
                Dim Lopportunity As OpportunityLookup = Nothing
                Try
                    Lopportunity = Plugin.ACTAPPL.ActFramework.Lookups.LookupOpportunitiesReplace(lCriteria)
                Catch ex As Exception
                    'treat when we have security problem and lookup is impossible
                    Plugin.Log.Write(String.Format("Error while intenting to retrieve potential duplicates: {0}", ex.Message))
                End Try
                If Lopportunity IsNot Nothing Then
                    RecordList = Lopportunity.GetOpportunities(Nothing)
                    If RecordList.Count > 0 Then Return True
                End If
        End Select

        Return False

    End Function

    ''' <summary>
    ''' Loads records of a main type by ID, keeping the caller's ID list. Any other table type gives
    ''' Nothing, which callers have to check for.
    ''' </summary>
    Friend Shared Function GetLookupByID(ByVal lstIDs As List(Of Guid), ByVal tt As TableType) As Object
        Select Case tt
            Case TableType.Contact
                Return Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, lstIDs.ToArray)
            Case TableType.Company
                Return Plugin.ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, lstIDs.ToArray)
            Case TableType.Group
                Return Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, lstIDs.ToArray)
            Case TableType.Opportunity
                Return Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, lstIDs.ToArray)
        End Select

        Return Nothing
    End Function

    ''' <summary>
    ''' Shows the duplicate dialog modally and acts on the user's choice. The dialog returns both
    ''' the decision and, through ReturnedRecord, the record it chose or updated. For ImportAnyway
    ''' the outcome of the nested import is not returned, so its effect shows only in the summary
    ''' counters.
    ''' </summary>
    Friend Shared Function TreatDuplicateRecord(ByVal afr As AutoForms.FormResult, ByVal Summary As ImportSummary, ByVal FoundDupList As List(Of Guid), _
                                        ByVal lstFileAttachments As List(Of AutoForms.FileAttachment), ByVal curForm As AutoForms.AutoForm, ByVal DuplicateCheckFields As String, _
                                        ByRef ChildrenResultsToUpdate As List(Of AutoForms.FormResult), ByRef ACTRecord As Object, ByRef cListParentRecords As Object, ByVal RecordNumberIdentification As String) As DuplicateTreatmentResult
        Dim DupWindowResult As DuplicateTreatmentResult = DuplicateTreatmentResult.NoDecision
        Dim TableNum As TableType = CInt(curForm.EntityTypeID)
        Dim ct As CustomTable = Nothing
        ' The custom table is found here by display name, while AddRecord finds it by the internal
        ' name taken from the field schema.
        If curForm.CustomTableInfo.CustomTableName <> String.Empty Then
            ct = CustomTables.GetCustomTableByDisplayName(curForm.CustomTableInfo.CustomTableName, Plugin.ACTAPPL)
        End If

        Dim frm As New frmDuplicateManagement(afr, FoundDupList, DuplicateCheckFields, TableNum, ct, RecordNumberIdentification)
        frm.ShowDialog()
        ' Both results are read before Dispose, because the form should not be used after it is
        ' disposed.
        DupWindowResult = frm.ReturnedResult
        ACTRecord = frm.ReturnedRecord
        frm.Dispose()

        If DupWindowResult = DuplicateTreatmentResult.NoDecision Then
            ' NoDecision leaves the result untouched and only informs the user, so the result
            ' remains marked for import on the server.
            MessageBox.Show("This form result will remain on the AutomaticWebForms server as not yet imported.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf DupWindowResult = DuplicateTreatmentResult.ImportAnyway Then
            'Main processing
            'The user will consider that we check for duplicates before asking to import it twice, so we will skip checking.
            AddRecordWithoutDupChecking(afr, curForm, Summary, ChildrenResultsToUpdate, ACTRecord, cListParentRecords)
        ElseIf DupWindowResult = DuplicateTreatmentResult.UpdatedExisting Then
            ' UpdatedExisting expects the dialog to return a record, while NoImportEver also
            ' accepts none.
            Summary.ActIDsForFinalLookup.Add(CType(ACTRecord.ID, Guid))
        ElseIf DupWindowResult = DuplicateTreatmentResult.NoImportEver Then
            If ACTRecord IsNot Nothing Then
                Summary.ActIDsForFinalLookup.Add(CType(ACTRecord.ID, Guid))
            End If
        End If

        Return DupWindowResult
    End Function

    ''' <summary>
    ''' Returns the distinct IDs of existing records matching the configured duplicate-check fields,
    ''' and an empty list when DuplicateCheckFields is Nothing. Up to three fields are supported; a
    ''' list of any other length produces no lookup. Empty values never form a criterion. A record
    ''' counts as a duplicate if it matches any one of the criteria groups built below.
    ''' </summary>
    Friend Shared Function GetAllDuplicates(ByVal afr As AutoForms.FormResult, _
                                            ByVal tt As TableType, _
                                            ByVal DuplicateCheckFields As String, _
                                            ByVal dicFieldValuePairsToImport_ForDuplicateChecking As Dictionary(Of Object, Object), _
                                            ByVal ct As CustomTable) As List(Of Guid)
        Dim DuplicateCheckColumns As String()
        Dim LCriteria As Criteria()
        Dim lstDuplicateDBField As String()
        Dim fdescr As MutableEntityFieldDescriptor()
        Dim values As Object()
        Dim LValues As List(Of Object)
        Dim LCriteriaColumns As List(Of CriteriaColumn)
        Dim lstGuidDups As New List(Of Guid)

        If DuplicateCheckFields IsNot Nothing Then
            DuplicateCheckColumns = DuplicateCheckFields.Split(CChar(","))
            ' Names are split on bare commas without trimming, so any space after a comma becomes
            ' part of the next name and must match a display name exactly.
            lstDuplicateDBField = DuplicateCheckFields.Split(CChar(","))

            fdescr = New MutableEntityFieldDescriptor(lstDuplicateDBField.GetUpperBound(0)) {}
            values = New Object(lstDuplicateDBField.GetUpperBound(0)) {}
            LValues = New List(Of Object)
            LCriteriaColumns = New List(Of CriteriaColumn)

            ' For each configured name, the first dictionary entry whose descriptor DisplayName
            ' matches supplies the descriptor and the value. A name with no match leaves Nothing
            ' at that index in both arrays.
            For y As Integer = 0 To lstDuplicateDBField.GetUpperBound(0)
                For Each kvp As KeyValuePair(Of Object, Object) In dicFieldValuePairsToImport_ForDuplicateChecking
                    If kvp.Key.DisplayName = lstDuplicateDBField(y) Then
                        fdescr(y) = kvp.Key
                        values(y) = kvp.Value
                        Exit For
                    End If
                Next
            Next

            ' Custom sub-table rows are searched with InFilterCriteria on the table's manager, one
            ' query per criteria group.
            If tt = TableType.CustomSubTable Then
                Select Case fdescr.Length
                    Case 1
                        ' cUsingValid is True when the value is empty, so the single query runs
                        ' only for a non-empty value.
                        Dim cUsingValid As Boolean = (values(0) Is Nothing OrElse ((TypeOf values(0) Is String) AndAlso CBool(values(0) = String.Empty)))

                        If Not cUsingValid Then
                            Dim filterValues(0) As Object
                            Dim LCriteriaP(0) As Act.Framework.InFilterCriteria
                            filterValues(0) = values(0)
                            LCriteriaP(0) = New Act.Framework.InFilterCriteria(fdescr(0), filterValues)
                            Dim ce1s As CustomEntityList(Of CustomSubEntity) = ct.Manager.GetCustomEntities(Nothing, LCriteriaP)
                            lstGuidDups.AddRange(ce1s.Keys)
                        End If
                    ' The first field has priority: the second is tried only when the first value
                    ' is empty or matched nothing. For example, if A matches one row, only that
                    ' row is returned; if A matches none and B matches two, those two are
                    ' returned.
                    Case 2
                        Dim ValueArray As Object() = New Object(0) {}
                        Dim ValueArray2 As Object() = New Object(0) {}
                        ValueArray(0) = values(0)
                        ValueArray2(0) = values(1)
                        Dim c1IsEmpty As Boolean = (values(0) Is Nothing OrElse ((TypeOf values(0) Is String) AndAlso CBool(values(0) = String.Empty)))
                        Dim c2IsEmpty As Boolean = (values(1) Is Nothing OrElse ((TypeOf values(1) Is String) AndAlso CBool(values(1) = String.Empty)))
                        'priority to the first column
                        If Not c1IsEmpty Then
                            Dim LCriteriaP(0) As Act.Framework.InFilterCriteria
                            LCriteriaP(0) = New Act.Framework.InFilterCriteria(fdescr(0), ValueArray)
                            Dim ce1s As CustomEntityList(Of CustomSubEntity) = ct.Manager.GetCustomEntities(Nothing, LCriteriaP)
                            If ce1s.Count > 0 Then
                                lstGuidDups.AddRange(ce1s.Keys)
                            Else 'lstGuidDups is empty
                                'if there are no matches, then we test the second column
                                If Not c2IsEmpty Then
                                    ReDim LCriteriaP(0)
                                    LCriteriaP(0) = New Act.Framework.InFilterCriteria(fdescr(1), ValueArray2)
                                    ce1s = ct.Manager.GetCustomEntities(Nothing, LCriteriaP)
                                    If ce1s.Count > 0 Then
                                        lstGuidDups.AddRange(ce1s.Keys)
                                    End If
                                End If
                            End If
                        Else
                            If Not c2IsEmpty Then
                                Dim LCriteriaP(0) As Act.Framework.InFilterCriteria
                                LCriteriaP(0) = New Act.Framework.InFilterCriteria(fdescr(1), ValueArray2)
                                Dim ce1s As CustomEntityList(Of CustomSubEntity) = ct.Manager.GetCustomEntities(Nothing, LCriteriaP)
                                If ce1s.Count > 0 Then
                                    lstGuidDups.AddRange(ce1s.Keys)
                                End If
                            End If
                        End If
                    ' The first field is searched alone, and fields two and three are searched
                    ' together only when both are non-empty. When both searches run, their IDs are
                    ' simply appended to each other.
                    Case 3
                        Dim ValueArray As Object() = New Object(0) {}
                        Dim ValueArray2 As Object() = New Object(0) {}
                        Dim ValueArray3 As Object() = New Object(0) {}
                        ValueArray(0) = values(0)
                        ValueArray2(0) = values(1)
                        ValueArray3(0) = values(2)
                        Dim EmptyValue1 As Boolean = (values(0) Is Nothing OrElse ((TypeOf values(0) Is String) AndAlso CBool(values(0) = String.Empty)))
                        Dim EmptyValue2 As Boolean = (values(1) Is Nothing OrElse ((TypeOf values(1) Is String) AndAlso CBool(values(1) = String.Empty)))
                        Dim EmptyValue3 As Boolean = (values(2) Is Nothing OrElse ((TypeOf values(2) Is String) AndAlso CBool(values(2) = String.Empty)))
                        If Not EmptyValue1 Then

                            Dim LCriteriaP(0) As Act.Framework.InFilterCriteria
                            LCriteriaP(0) = New Act.Framework.InFilterCriteria(fdescr(0), ValueArray)
                            Dim ce1s As CustomEntityList(Of CustomSubEntity) = ct.Manager.GetCustomEntities(Nothing, LCriteriaP)
                            If ce1s.Count > 0 Then
                                lstGuidDups.AddRange(ce1s.Keys)
                            End If
                            If Not EmptyValue2 AndAlso Not EmptyValue3 Then
                                ReDim LCriteriaP(1)
                                LCriteriaP(0) = New Act.Framework.InFilterCriteria(fdescr(1), ValueArray2)
                                LCriteriaP(1) = New Act.Framework.InFilterCriteria(fdescr(2), ValueArray3)
                                ce1s = ct.Manager.GetCustomEntities(Nothing, LCriteriaP)
                                If ce1s.Count > 0 Then
                                    lstGuidDups.AddRange(ce1s.Keys)
                                End If
                            End If
                        Else
                            If Not EmptyValue2 AndAlso Not EmptyValue3 Then
                                Dim LCriteriaP(1) As Act.Framework.InFilterCriteria
                                LCriteriaP(0) = New Act.Framework.InFilterCriteria(fdescr(1), ValueArray2)
                                LCriteriaP(1) = New Act.Framework.InFilterCriteria(fdescr(2), ValueArray3)
                                Dim ce1s As CustomEntityList(Of CustomSubEntity) = ct.Manager.GetCustomEntities(Nothing, LCriteriaP)
                                If ce1s.Count > 0 Then
                                    lstGuidDups.AddRange(ce1s.Keys)
                                End If
                            End If
                        End If
                End Select
            Else
                ' Main entity types turn each descriptor into a lookup criteria column. A field
                ' with no descriptor, or one the lookup cannot turn into a column, is left out
                ' instead of failing.
                Select Case fdescr.Length
                    Case 1
                        Dim fValue As CriteriaColumn = Nothing
                        Try
                            If fdescr(0) IsNot Nothing Then
                                fValue = Plugin.ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(fdescr(0))
                            End If
                        Catch ex As Exception

                        End Try
                        ' One field gives a single equality or empty-test criterion, and the
                        ' search runs only for a non-empty value.
                        If fValue IsNot Nothing Then
                            '100402 added check if value is null
                            Dim cValueIsEmpty As Boolean = (values(0) Is Nothing OrElse ((TypeOf values(0) Is String) AndAlso CBool(values(0) = String.Empty)))
                            If Not cValueIsEmpty Then
                                LValues.Add(values(0))
                                LCriteriaColumns.Add(fValue)
                                LCriteria = GetCriterias(LValues, LCriteriaColumns)
                                AddLookupGuidsToGuidList(lstGuidDups, LCriteria, tt)
                            End If
                        End If
                    ' Each of the two fields is searched on its own, and matches from either are
                    ' merged without repeats by AddLookupGuidsToGuidList. A record matching just
                    ' one of the two values still counts.
                    Case 2
                        Dim fValue As CriteriaColumn = Nothing
                        Dim fValue2 As CriteriaColumn = Nothing
                        Try
                            If fdescr(0) IsNot Nothing Then
                                fValue = Plugin.ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(fdescr(0))
                            End If
                        Catch ex As Exception

                        End Try
                        Try
                            If fdescr(1) IsNot Nothing Then
                                fValue2 = Plugin.ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(fdescr(1))
                            End If
                        Catch ex As Exception

                        End Try
                        If fValue IsNot Nothing Then
                            '100402 added check if value is null
                            Dim cValueIsEmpty As Boolean = (values(0) Is Nothing OrElse ((TypeOf values(0) Is String) AndAlso CBool(values(0) = String.Empty)))
                            If Not cValueIsEmpty Then
                                LValues.Add(values(0))
                                LCriteriaColumns.Add(fValue)
                                LCriteria = GetCriterias(LValues, LCriteriaColumns)
                                AddLookupGuidsToGuidList(lstGuidDups, LCriteria, tt)
                            End If
                        End If
                        If fValue2 IsNot Nothing Then
                            '100402 added check if value is null
                            Dim cValueIsEmpty As Boolean = (values(1) Is Nothing OrElse ((TypeOf values(1) Is String) AndAlso CBool(values(1) = String.Empty)))
                            If Not cValueIsEmpty Then
                                ' The lists still hold the first field's criterion, so they are
                                ' cleared before the second search is built.
                                LValues.Clear()
                                LCriteriaColumns.Clear()
                                LValues.Add(values(1))
                                LCriteriaColumns.Add(fValue2)
                                LCriteria = GetCriterias(LValues, LCriteriaColumns)
                                AddLookupGuidsToGuidList(lstGuidDups, LCriteria, tt)
                            End If
                        End If
                    ' The first field is searched alone. Fields two and three are then searched as
                    ' one combined set when both have columns and non-empty values, and if only
                    ' one of them has a column, that one is searched alone. When both have columns
                    ' but either value is empty, neither is searched.
                    Case 3
                        Dim fValue As CriteriaColumn = Nothing
                        Dim fValue2 As CriteriaColumn = Nothing
                        Dim fValue3 As CriteriaColumn = Nothing
                        Try
                            If fdescr(0) IsNot Nothing Then
                                fValue = Plugin.ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(fdescr(0))
                            End If
                        Catch ex As Exception

                        End Try
                        Try
                            If fdescr(1) IsNot Nothing Then
                                fValue2 = Plugin.ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(fdescr(1))
                            End If
                        Catch ex As Exception

                        End Try
                        Try
                            If fdescr(2) IsNot Nothing Then
                                fValue3 = Plugin.ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(fdescr(2))
                            End If
                        Catch ex As Exception

                        End Try
                        If fValue IsNot Nothing Then
                            '100402 added check if value is null
                            Dim cValueIsEmpty As Boolean = (values(0) Is Nothing OrElse ((TypeOf values(0) Is String) AndAlso CBool(values(0) = String.Empty)))
                            If Not cValueIsEmpty Then
                                LValues.Add(values(0))
                                LCriteriaColumns.Add(fValue)
                                LCriteria = GetCriterias(LValues, LCriteriaColumns)
                                AddLookupGuidsToGuidList(lstGuidDups, LCriteria, tt)
                            End If
                        End If
                        Dim cValue2IsEmpty As Boolean = (values(1) Is Nothing OrElse ((TypeOf values(1) Is String) AndAlso CBool(values(1) = String.Empty)))
                        Dim cValue3IsEmpty As Boolean = (values(2) Is Nothing OrElse ((TypeOf values(2) Is String) AndAlso CBool(values(2) = String.Empty)))

                        If fValue2 IsNot Nothing AndAlso fValue3 IsNot Nothing Then

                            If (Not cValue2IsEmpty AndAlso Not cValue3IsEmpty) Then
                                ' The lists are cleared so that the combined search uses only
                                ' fields two and three, through GetCriterias with operators 1 then
                                ' 0.
                                LValues.Clear()
                                LCriteriaColumns.Clear()
                                LValues.Add(values(1))
                                LCriteriaColumns.Add(fValue2)
                                LValues.Add(values(2))
                                LCriteriaColumns.Add(fValue3)
                                LCriteria = GetCriterias(LValues, LCriteriaColumns)
                                AddLookupGuidsToGuidList(lstGuidDups, LCriteria, tt)
                            End If
                        Else
                            If fValue2 IsNot Nothing Then

                                If Not cValue2IsEmpty Then
                                    LValues.Clear()
                                    LCriteriaColumns.Clear()
                                    LValues.Add(values(1))
                                    LCriteriaColumns.Add(fValue2)
                                    LCriteria = GetCriterias(LValues, LCriteriaColumns)
                                    AddLookupGuidsToGuidList(lstGuidDups, LCriteria, tt)

                                End If
                            Else
                                If fValue3 IsNot Nothing Then

                                    If Not cValue3IsEmpty Then
                                        LValues.Clear()
                                        LCriteriaColumns.Clear()
                                        LValues.Add(values(2))
                                        LCriteriaColumns.Add(fValue3)
                                        LCriteria = GetCriterias(LValues, LCriteriaColumns)
                                        AddLookupGuidsToGuidList(lstGuidDups, LCriteria, tt)
                                    End If

                                End If
                            End If
                        End If
                End Select
            End If
        End If


        Return lstGuidDups
    End Function

    ''' <summary>
    ''' Appends the IDs from one lookup, skipping IDs already in lst. A record matched by several
    ''' criteria groups is therefore counted once, which keeps the exactly-one-match rule in
    ''' AddRecord meaningful.
    ''' </summary>
    Private Shared Sub AddLookupGuidsToGuidList(ByRef lst As List(Of Guid), ByVal lCriteria As Criteria(), ByVal tt As TableType)
        Dim RecordList As Object = Nothing
        If LookupHasRecords(lCriteria, tt, RecordList) Then
            For Each Rec As Object In RecordList
                If Not lst.Contains(CType(Rec.ID, System.Guid)) Then
                    Try
                        lst.Add(CType(Rec.ID, System.Guid))
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Creates and saves a note with the logged-in user as creator, linked to a single record or to
    ''' a whole list. Empty text creates nothing. A Record of any other type still yields a saved
    ''' note, just with no link.
    ''' </summary>
    Friend Shared Sub AddNote(ByVal Notetext As String, ByVal Record As Object)
        If Notetext <> String.Empty Then
            Dim nT As Note = Plugin.ACTAPPL.ActFramework.Notes.CreateNote
            nT.NoteText = Notetext
            ' A single record is wrapped into a one-item list because the note's link properties
            ' take lists.
            If TypeOf Record Is Contact Then
                nT.ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(CType(Record, Contact))
            ElseIf TypeOf Record Is Company Then
                nT.CompanyList = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(CType(Record, Company))
            ElseIf TypeOf Record Is Group Then
                nT.GroupList = Plugin.ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(CType(Record, Group))
            ElseIf TypeOf Record Is Opportunity Then
                nT.OpportunityList = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(CType(Record, Opportunity))
            Else
                If TypeOf Record Is ContactList Then
                    nT.ContactList = CType(Record, ContactList)
                ElseIf TypeOf Record Is CompanyList Then
                    nT.CompanyList = CType(Record, CompanyList)
                ElseIf TypeOf Record Is GroupList Then
                    nT.GroupList = CType(Record, GroupList)
                ElseIf TypeOf Record Is OpportunityList Then
                    nT.OpportunityList = CType(Record, OpportunityList)
                End If
            End If

            nT.CreateUserID = Plugin.ACTAPPL.ActFramework.CurrentUser.ID
            nT.Update()
        End If
    End Sub

    ''' <summary>
    ''' Finds the phone mask for a country code and creates the country and a fallback mask when
    ''' none exists. "1C" is rewritten to "1" through the ByRef parameter and means Canada, and "1"
    ''' means United States. Any other code is turned into a country name by the phone manager.
    ''' </summary>
    Private Shared Function GetPhoneMask(ByRef countryCode As String) As Mask
        Dim Msk As Mask = Nothing
        Dim CountryName As String = Nothing

        If countryCode = "1C" Then
            countryCode = "1"
            CountryName = "Canada"
        Else
            ' The string is compared with the number 1, so VB converts it. A code that is not
            ' numeric throws here, and the handler in SetPhoneFieldValue catches it.
            If countryCode = 1 Then
                CountryName = "United States"
            Else
                CountryName = Plugin.ACTAPPL.ActFramework.PhoneManager.GetCountryFromCountryCode(CType(countryCode, Integer))
            End If
        End If


        ' The country's default mask is tried first, then the first active mask whose country name
        ' matches.
        If CountryName <> String.Empty Then
            Msk = Plugin.ACTAPPL.ActFramework.PhoneManager.GetDefaultMask(CountryName, False)
            If Msk Is Nothing Then
                Plugin.ACTAPPL.ActFramework.PhoneManager.GetDefaultMask(CountryName, False)

                For Each m As Mask In Plugin.ACTAPPL.ActFramework.PhoneManager.GetActiveMasks()
                    If m.Country IsNot Nothing AndAlso m.Country.Name = CountryName Then
                        Msk = m
                        Exit For
                    End If
                Next
            End If
        End If
        ' Only when no mask exists at all is the country added and a new mask registered. If
        ' adding the mask throws, Nothing is returned and the number is stored without a mask.
        If Msk Is Nothing Then
            If CountryName <> String.Empty Then
                Dim cRegion As Country = Plugin.ACTAPPL.ActFramework.PhoneManager.AddCountry(CountryName)
                Try
                    Msk = Plugin.ACTAPPL.ActFramework.PhoneManager.AddMask("%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%", cRegion, False)
                Catch ex As Exception

                End Try
            End If
        End If

        Return Msk
    End Function

    ''' <summary>
    ''' Converts a submitted value in place to fit the field's data type. When lstImportIssues is
    ''' not Nothing, it adds a message for each value it blanks, truncates, caps or cannot convert.
    ''' Callers that only need comparable values, such as the duplicate pairing, pass Nothing.
    ''' </summary>
    Friend Shared Sub FormatValue(ByRef value As Object, ByVal f As DBFieldDescriptor, ByRef lstImportIssues As List(Of String))
        ' Read-only fields have their value replaced by Nothing and an issue is recorded. First
        ' and last name are exempt, so their text survives to build the full name.
        If f.IsReadOnly AndAlso (f.ColumnName <> "FIRSTNAME" AndAlso f.ColumnName <> "LASTNAME") Then
            If lstImportIssues IsNot Nothing Then
                lstImportIssues.Add(String.Format("Value '{0}' entered in field '{1}' could not be imported by Automatic Web Forms: {1} is read-only.", value.ToString, f.DisplayName))
            End If
            value = Nothing
        Else
            Select Case f.ACTFieldType
                Case FieldDataType.DateTime, FieldDataType.UtcDateTime, FieldDataType.Date, FieldDataType.UtcDate
                    ' Text that parses as a date becomes a Date. Text that does not is reported
                    ' but left unchanged, so SetValue later gets the raw text, and any failure
                    ' there is swallowed by the caller.
                    If IsDate(value) Then
                        'check value 
                        value = CType(value, Date)

                    ElseIf value IsNot Nothing Then
                        If lstImportIssues IsNot Nothing Then
                            lstImportIssues.Add(String.Format("Value '{0}' entered in field '{1}' could not be imported by Automatic Web Forms: not a valid date.", value.ToString, f.DisplayName))
                        End If
                    End If
                ' Text longer than the field's size attribute is cut to that size and an issue is
                ' recorded. For example, 60 characters into a 50-character field are truncated to
                ' 50.
                Case FieldDataType.String, FieldDataType.MemoString, FieldDataType.ExtendedString, FieldDataType.Binary, FieldDataType.Picture, FieldDataType.SymbolicString
                    Dim iLeftCount As Integer = GetStringSizeAttribute(f)
                    If value.ToString.Length > iLeftCount Then
                        If lstImportIssues IsNot Nothing Then
                            lstImportIssues.Add(String.Format("Value '{0}' entered in field '{1}' was truncated during import by Automatic Web Forms.", value.ToString, f.DisplayName))
                        End If
                        value = Windows.Truncate(CType(value, String), iLeftCount)
                    End If
                Case FieldDataType.RichString
                    ' CRLF is first reduced to LF and then every LF becomes CRLF. Lone LFs and
                    ' existing CRLFs both end up as single CRLFs, with no doubled returns.
                    value = CStr(value).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
                Case FieldDataType.Float, FieldDataType.Decimal
                    ' Numeric text becomes a Decimal and is capped at the largest value the
                    ' field's precision allows. For example, Left 3 and Right 2 give 999.99 with
                    ' the current decimal separator, so 1500 is stored as 999.99 and an issue is
                    ' recorded. The cap is applied only when Left is above zero.
                    If IsNumeric(value) Then
                        Dim dp As DecimalPrecisionAttribute = GetDecimalPrecisionAttribute(f)
                        value = CDec(value)
                        If dp.Left > 0 Then
                            'test size of the value with the maximum allowable left decimal places
                            Dim curMaxDecimal As Decimal = CDec(New String("9"c, dp.Left) & Windows.NumberDecimalSeparator & New String("9"c, dp.Right))
                            If value > curMaxDecimal Then
                                If lstImportIssues IsNot Nothing Then
                                    lstImportIssues.Add(String.Format("Value '{0}' entered in field '{1}' could not be imported as is by Automatic web Forms: it was higher than the maximum value accepted by this field in Act! The maximum value has been imported instead.", value.ToString, f.DisplayName))
                                End If
                                value = curMaxDecimal
                            End If
                        End If
                    Else
                        If lstImportIssues IsNot Nothing Then
                            lstImportIssues.Add(String.Format("Value '{0}' entered in field '{1}' could not be imported by Automatic web Forms: not numeric", value.ToString, f.DisplayName))
                        End If
                    End If
                Case FieldDataType.Integer, FieldDataType.SmallInt
                    ' CInt rounds fractional text to the nearest even integer at .5 and throws on
                    ' values outside the Integer range. Non-numeric text is reported and left as
                    ' it is.
                    If IsNumeric(value) Then
                        value = CInt(value)
                    Else
                        If lstImportIssues IsNot Nothing Then
                            lstImportIssues.Add(String.Format("Value '{0}' entered in field '{1}' could not be imported by Automatic web Forms: not numeric", value.ToString, f.DisplayName))
                        End If
                    End If
                Case FieldDataType.Boolean
                    ' "on", the value HTML checkboxes send, becomes True, while an empty or
                    ' missing value becomes False. Other text goes through CBool, and text that
                    ' CBool rejects is reported and left as it is.
                    Try
                        If value Is Nothing Then
                            value = False
                        ElseIf TypeOf value Is String Then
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
                        If lstImportIssues IsNot Nothing Then
                            lstImportIssues.Add(String.Format("Value '{0}' entered in field '{1}' could not be imported by Automatic Web Forms.", value.ToString, f.DisplayName))
                        End If
                    End Try
                ' Image and BLOB values pass through unchanged.
                Case FieldDataType.Image
                Case FieldDataType.BLOB
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Links a record that stands in for a newly imported child to the parent named in the result's
    ''' relation. It then saves whatever LinkParentAndChild returns, which is the parent or the
    ''' child itself. A missing relation, an ID that will not parse or a parent that no longer
    ''' exists leaves everything unchanged.
    ''' </summary>
    Friend Shared Sub LinkParentRecordToReplacementChild(ByVal ReplacementToChild As Object, ByVal afr As AutoForms.FormResult)
        Dim ParentRecord As Object = Nothing
        If afr IsNot Nothing Then
            If afr.RelationToParent IsNot Nothing Then
                Dim com As Guid() = Nothing
                Try
                    com = New Guid() {New Guid(afr.RelationToParent.ClientDBParentID)}
                Catch ex As Exception

                End Try
                If com IsNot Nothing Then
                    Select Case CInt(afr.RelationToParent.ParentEntityType)
                        Case TableType.Contact
                            Dim cv As ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, com)
                            If cv.Count > 0 Then
                                ParentRecord = LinkParentAndChild(cv(0), ReplacementToChild)
                            End If
                        Case TableType.Company
                            Dim cv As CompanyList = Plugin.ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, com)
                            If cv.Count > 0 Then
                                ParentRecord = LinkParentAndChild(cv(0), ReplacementToChild)
                            End If
                        Case TableType.Group
                            Dim cv As GroupList = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, com)
                            If cv.Count > 0 Then
                                ParentRecord = LinkParentAndChild(cv(0), ReplacementToChild)
                            End If
                        Case TableType.Opportunity
                            Dim cv As OpportunityList = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, com)
                            If cv.Count > 0 Then
                                ParentRecord = LinkParentAndChild(cv(0), ReplacementToChild)
                            End If
                    End Select
                End If
            End If
        End If
        If ParentRecord IsNot Nothing Then
            ParentRecord.Update()
        End If
    End Sub

    ''' <summary>
    ''' Links Child to Parent in whichever direction the framework supports for that pair. It
    ''' returns the object that now holds unsaved changes (the parent or the child), and callers
    ''' save that object. It returns Nothing for pairs it does not handle, such as company with
    ''' group or contact with contact.
    ''' </summary>
    Friend Shared Function LinkParentAndChild(ByVal Parent As Object, ByVal Child As Object) As Object
        Dim ReadyToUpdateParent As Object = Nothing
        Dim CParentGUID As Guid() = Nothing
        Try
            ' The parent ID is parsed back from its string form. If that fails, CParentGUID stays
            ' Nothing and the lookups below receive Nothing.
            CParentGUID = New Guid() {New Guid(Parent.ID.ToString)}
        Catch ex As Exception

        End Try

        If TypeOf Child Is Contact Then
            If TypeOf Parent Is Company Then
                ' A contact child changes the parent's membership, so it is the parent that is
                ' returned for saving.
                CType(Parent, Company).SetStaticContacts(Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(CType(Child, contact)))
                ReadyToUpdateParent = Parent
            ElseIf TypeOf Parent Is Group Then
                CType(Parent, Group).SetStaticContacts(Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(CType(Child, contact)))
                ReadyToUpdateParent = Parent
            ElseIf TypeOf Parent Is Opportunity Then
                CType(Parent, Opportunity).UpdateContacts(New Guid() {CType(Child, Contact).ID}, Nothing)
                ReadyToUpdateParent = Parent
            End If
        ElseIf TypeOf Child Is Company Then
            If TypeOf Parent Is Contact Then
                ' The contact parent is reloaded by ID as a list, because SetStaticContacts on the
                ' child takes a ContactList.
                Dim cTCList As ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, CParentGUID)
                If cTCList IsNot Nothing And cTCList.Count > 0 Then
                    CType(Child, Company).SetStaticContacts(cTCList)
                    ReadyToUpdateParent = Child
                End If
            ElseIf TypeOf Parent Is Group Then
                'nothing
            ElseIf TypeOf Parent Is Opportunity Then
                Dim cOppList As OpportunityList = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, CParentGUID)
                If cOppList IsNot Nothing And cOppList.Count > 0 Then
                    Dim opp As Opportunity = cOppList(0)
                    ' The change is made on the opportunity parent, which is returned, so the
                    ' company itself needs no further save for this link.
                    CType(Parent, Opportunity).UpdateCompanies(New Guid() {CType(Child, Company).ID}, Nothing)
                    ReadyToUpdateParent = Parent
                End If
            End If
        ElseIf TypeOf Child Is Group Then
            If TypeOf Parent Is Contact Then
                Dim cTCList As ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, CParentGUID)
                If cTCList IsNot Nothing And cTCList.Count > 0 Then
                    CType(Child, Group).SetStaticContacts(cTCList)
                    ReadyToUpdateParent = Child
                End If
            ElseIf TypeOf Parent Is Company Then
                'nothing
            ElseIf TypeOf Parent Is Opportunity Then
                Dim cOppList As OpportunityList = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, CParentGUID)
                If cOppList IsNot Nothing AndAlso cOppList.Count > 0 Then
                    ' The parent opportunity list is set on the child group, so the group is
                    ' returned for saving.
                    CType(Child, Group).SetStaticOpportunities(cOppList)
                    ReadyToUpdateParent = Child
                End If
            End If
        ElseIf TypeOf Child Is Opportunity Then
            If TypeOf Parent Is Contact Then
                Dim cTCList As ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, CParentGUID)
                If cTCList.Count > 0 Then
                    ' In every opportunity-child case the opportunity takes the parent ID, so the
                    ' child is returned for saving.
                    CType(Child, Opportunity).UpdateContacts(CParentGUID, Nothing)
                    ReadyToUpdateParent = Child
                End If
            ElseIf TypeOf Parent Is Company Then
                Dim cCpyList As CompanyList = Plugin.ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, CParentGUID)
                If cCpyList.Count > 0 Then
                    CType(Child, Opportunity).UpdateCompanies(CParentGUID, Nothing)
                    ReadyToUpdateParent = Child
                End If
            ElseIf TypeOf Parent Is Group Then
                Dim cGrpList As GroupList = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, CParentGUID)
                If cGrpList.Count > 0 Then
                    CType(Child, Opportunity).UpdateGroups(CParentGUID, Nothing)
                    ReadyToUpdateParent = Child
                End If
            End If
        End If
        Return ReadyToUpdateParent
    End Function

    ''' <summary>
    ''' For each attachment: download it from the service, write it into the temp folder, register
    ''' it as a framework attachment, and record it in a new AttachedFile history linked to Record
    ''' (a single record or a list). A download failure goes through TreatConnectionIssues and then
    ''' a message box. A name resolving outside the temp folder, or a failed write, skips that file
    ''' without a message.
    ''' </summary>
    Friend Shared Sub AddAttachments(ByVal Record As Object, ByVal lstFileAttachments As List(Of AutoForms.FileAttachment))
        For Each FileAttachment As AutoForms.FileAttachment In lstFileAttachments
            Dim CurrentDownLoadFile As AutoForms.DownloadFile = Nothing
            Try
                CurrentDownLoadFile = Plugin.ServiceClient.GetFile(FileAttachment)
            Catch ex As Exception
                Plugin.TreatConnectionIssues(ex)
            End Try
            Dim TempFilePath As String = Path.GetTempPath
            If CurrentDownLoadFile IsNot Nothing AndAlso CurrentDownLoadFile.Content IsNot Nothing Then

                ' The attachment's own file name is resolved inside the temp folder. A name that
                ' would land outside it gives Nothing and the file is skipped.
                Dim fn As String = GetPathInsideFolder(TempFilePath, FileAttachment.FileName)
                If fn IsNot Nothing AndAlso SaveDownloadedFileToComputer(CurrentDownLoadFile.Content, fn) Then
                    Dim A As Act.Framework.SupplementalFiles.Attachment
                    A = Plugin.ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.AttachmentFile, fn, FileAttachment.Description, False)
                    Dim History As Act.Framework.Histories.History
                    ' The history is created fresh for each file, with the logged-in user as
                    ' creator and the current time as both start and end.
                    History = Plugin.ACTAPPL.ActFramework.Histories.CreateHistory
                    History.ActivityClearedId = Guid.Empty
                    History.CreateUserID = Plugin.ACTAPPL.ActFramework.CurrentUser.ID
                    History.IsPrivate = False
                    History.StartTime = DateTime.Now
                    History.EndTime = DateTime.Now
                    Dim recToUseInFileAttach As Object = Nothing
                    ' A single record is wrapped into a one-item list. If that fails, the failure
                    ' is logged, yet the history is still assigned a Nothing list and saved.
                    If TypeOf Record Is Contact Then
                        Try
                            recToUseInFileAttach = Plugin.ACTAPPL.ActFramework.Contacts.GetContactAsContactList(CType(Record, Contact))
                        Catch ex As Exception

                        End Try
                        If recToUseInFileAttach Is Nothing Then
                            Plugin.Log.Write("Unable to get current contact. CreateHistory stopped.")
                        End If
                        History.ContactList = CType(recToUseInFileAttach, Act.Framework.Contacts.ContactList)
                    ElseIf TypeOf Record Is Company Then
                        Try
                            recToUseInFileAttach = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyAsCompanyList(CType(Record, Company))
                        Catch ex As Exception

                        End Try
                        If recToUseInFileAttach Is Nothing Then
                            Plugin.Log.Write("Unable to get current company. CreateHistory stopped.")
                        End If
                        History.CompanyList = CType(recToUseInFileAttach, Act.Framework.Companies.CompanyList)
                    ElseIf TypeOf Record Is Group Then
                        Try
                            recToUseInFileAttach = Plugin.ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(CType(Record, Group))
                        Catch ex As Exception

                        End Try
                        History.GroupList = CType(recToUseInFileAttach, Act.Framework.Groups.GroupList)
                    ElseIf TypeOf Record Is Opportunity Then
                        Try
                            recToUseInFileAttach = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(CType(Record, Opportunity))
                        Catch ex As Exception

                        End Try
                        History.OpportunityList = CType(recToUseInFileAttach, Act.Framework.Opportunities.OpportunityList)
                    Else
                        ' Lists, as passed for child records, are assigned directly, linking the
                        ' history to every parent.
                        If TypeOf Record Is ContactList Then
                            History.ContactList = CType(Record, Act.Framework.Contacts.ContactList)
                        ElseIf TypeOf Record Is CompanyList Then
                            History.CompanyList = CType(Record, CompanyList)
                        ElseIf TypeOf Record Is GroupList Then
                            History.GroupList = CType(Record, GroupList)
                        ElseIf TypeOf Record Is OpportunityList Then
                            History.OpportunityList = CType(Record, OpportunityList)
                        End If
                    End If
                    ' The history uses the system AttachedFile type, and the attachment
                    ' description becomes its regarding text.
                    History.HistoryType = New Act.Framework.Histories.HistoryType(Act.Framework.Histories.SystemHistoryType.AttachedFile)
                    History.Regarding = FileAttachment.Description
                    History.Attachment = A
                    History.Update()
                End If
            Else
                ' One message box per file that could not be retrieved. The loop then moves on to
                ' the next attachment.
                MessageBox.Show("Unable to retrieve the file corresponding to Form result " & FileAttachment.FormResultID & " from the server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the full path of fileName inside folder, or Nothing when the combined path resolves
    ''' anywhere else. For example, "report.pdf" resolves inside the folder, while "..\x.txt" or a
    ''' rooted path resolves outside and is refused. The folder path itself is refused too, because
    ''' the result must be longer than the folder path.
    ''' </summary>
    Private Shared Function GetPathInsideFolder(ByVal folder As String, ByVal fileName As String) As String
        Try
            Dim baseFull As String = Path.GetFullPath(folder)
            ' The trailing separator stops a sibling folder that shares the prefix, such as Temp2
            ' beside Temp, from passing the StartsWith test.
            If Not baseFull.EndsWith(Path.DirectorySeparatorChar.ToString) Then
                baseFull &= Path.DirectorySeparatorChar
            End If
            Dim fullName As String = Path.GetFullPath(Path.Combine(baseFull, fileName))
            ' The prefix test ignores case, as Windows paths do. Invalid path characters make
            ' GetFullPath throw, which also returns Nothing.
            If fullName.Length > baseFull.Length AndAlso fullName.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase) Then
                Return fullName
            End If
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the bytes to fileName, replacing any existing file, and returns True. On any error it
    ''' logs the message and returns False, the function's default value.
    ''' </summary>
    Friend Shared Function SaveDownloadedFileToComputer(ByVal Content As Byte(), ByVal fileName As String) As Boolean
        Dim MemStream As IO.MemoryStream
        Dim FStream As IO.FileStream = Nothing
        Try
            MemStream = New IO.MemoryStream(Content)
            FStream = New IO.FileStream(filename, IO.FileMode.Create)
            MemStream.WriteTo(FStream)
            MemStream.Close()
            FStream.Close()
            FStream = Nothing
            MemStream = Nothing
            Return True
        Catch ex As Exception
            Plugin.Log.Write(String.Format("Error while saving downloaded file: {0}", ex.Message))
        Finally
            ' Closes the file stream if an exception left it open. On success it is already
            ' Nothing, so nothing is closed twice.
            If FStream IsNot Nothing Then FStream.Close()
        End Try
    End Function

    ''' <summary>
    ''' Writes a form result's values onto an existing record, adds its notes and attachments, and
    ''' saves it. Unlike AddRecord it does no parent, mandatory-field or duplicate checks and
    ''' records no formatting issues. Each Note-type field becomes its own note straight away.
    ''' </summary>
    Friend Shared Function UpdateRecordWithValidationData(ByVal afr As AutoForms.FormResult, ByVal curForm As AutoForms.AutoForm, ByVal ImportData As AutoForms.FormImportSettingsData, ByVal ACTRecord As Object) As ValidateRecordResult
        Dim f As Integer
        Dim firstname As String = Nothing
        Dim lastname As String = Nothing
        Dim fullname As String = Nothing
        Dim iTableNum As TableType

        'a record should always exist!
        iTableNum = CInt(afr.FieldSchema.EntityTypeID)

        For f = 0 To afr.Data.Count - 1
            If afr.FieldSchema.Data(f).FieldType <> TypeOfField.Note Then
                ' First name, last name and prefix are matched by RealName and held for the full
                ' name, whatever the record's type.
                If afr.FieldSchema.Data(f).RealName = "TBL_CONTACT.FIRSTNAME" Then
                    firstname = afr.Data(f).Value
                ElseIf afr.FieldSchema.Data(f).RealName = "TBL_CONTACT.LASTNAME" Then
                    lastname = afr.Data(f).Value
                ElseIf afr.FieldSchema.Data(f).RealName = Plugin.FIRSTNAME_PREFIX Then
                    fullname = afr.Data(f).Value
                Else
                    Dim fDescr As DBFieldDescriptor = Nothing
                    Try
                        ' Only framework field descriptors are resolved here, so custom sub-table
                        ' columns are not looked up.
                        fDescr = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(afr.FieldSchema.Data(f).RealName, True)
                    Catch ex As Exception

                    End Try
                    If fDescr IsNot Nothing Then
                        Dim recValue As Object = afr.Data(f).Value
                        If recValue IsNot Nothing Then
                            FormatValue(recValue, fDescr, Nothing)
                        End If
                        If fDescr.ACTFieldType = FieldDataType.Phone Then
                            SetPhoneFieldValue(fDescr, ACTRecord, recValue)
                        Else
                            ' A failing field write is ignored per field, as in AddRecord.
                            Try
                                fDescr.SetValue(ACTRecord, recValue)
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If
            ElseIf afr.FieldSchema.Data(f).FieldType = TypeOfField.Note Then
                ' The note is created and saved before the record itself is saved. AddNote skips
                ' empty text.
                AddNote(CType(afr.Data(f).Value, String), ACTRecord)
            End If
        Next

        Dim fDescrFullName As DBFieldDescriptor = Nothing
        ' The full name is rebuilt only when a first or last name was submitted. A prefix on its
        ' own changes nothing here.
        If firstname <> String.Empty OrElse lastname <> String.Empty Then

            Try
                fDescrFullName = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor("TBL_CONTACT.FULLNAME", True)
            Catch ex As Exception

            End Try
            If fDescrFullName IsNot Nothing Then
                SetFullNameValue(fDescrFullName, ACTRecord, fullname, firstname, lastname)
            End If

        End If

        'ADD ATTACHMENT
        If afr.Attachments IsNot Nothing AndAlso afr.Attachments.Count > 0 Then
            ' Attachments are recorded as histories linked to the record before the record's own
            ' field changes are saved.
            AddAttachments(ACTRecord, afr.Attachments)
        End If

        'A found record: updates the record
        ACTRecord.Update()

        ' Success is returned only once the save has finished without an exception.
        Return ValidateRecordResult.Success

    End Function

    ''' <summary>
    ''' Writes a phone value. "code~number" is split into a country code, which chooses the mask and
    ''' is stored as the code, and the number, which is passed as both number arguments. A value
    ''' without "~" is stored as given with code 1 and no mask. For example, "1C~5550100" stores
    ''' 5550100 with code 1 and the Canada mask, because GetPhoneMask rewrites the array element to
    ''' "1" before CInt reads it.
    ''' </summary>
    Friend Shared Sub SetPhoneFieldValue(ByVal f As DBFieldDescriptor, ByVal ACTRecord As Object, ByVal Value As String)
        Dim fPhone As PhoneNumberFieldDescriptor = Plugin.ACTAPPL.ActFramework.PhoneManager.GetPhoneNumberFieldDescriptor(f.Name)
        If fPhone IsNot Nothing Then
            Try
                ' A Nothing value throws here and is caught below, so the field stays unchanged.
                ' So does a non-numeric code.
                If Value.Contains("~") Then
                    Dim sF As String() = Value.ToString.Split(CType("~", Char))
                    Dim m As Mask = GetPhoneMask(sf(0))
                    Try
                        fPhone.SetValue(ACTRecord, New PhoneNumber(sf(1), sf(1), m, CInt(sf(0))))
                    Catch ex As Exception

                    End Try
                Else
                    fPhone.SetValue(ACTRecord, New PhoneNumber(Value, Value, Nothing, 1))
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the full name from the parts that are present, truncated to the FULLNAME field size,
    ''' and writes it. The prefix is joined to the first name with a space first, so a prefix with
    ''' no first name still counts as a first name. For example, "Dr", "Ann" and "Lee" give "Dr Ann
    ''' Lee". With no prefix, first name or last name, nothing is written.
    ''' </summary>
    Private Shared Sub SetFullNameValue(ByVal fFullName As DBFieldDescriptor, ByVal ACTRecord As Object, ByVal FirstNamePrefix As String, ByVal FirstName As String, ByVal LastName As String)
        Dim iLeftCount As Integer = GetStringSizeAttribute(fFullName)
        If FirstNamePrefix <> String.Empty Then
            FirstName = String.Format("{0} {1}", FirstNamePrefix, FirstName)
        End If

        If firstname <> String.Empty Then
            If lastname <> String.Empty Then
                'maybe it would be better to use the fullname pattern, like in ACT?
                fFullName.SetValue(ACTRecord, Windows.Truncate(String.Format("{0} {1}", FirstName, LastName), iLeftCount))
            Else
                fFullName.SetValue(ACTRecord, Windows.Truncate(FirstName, iLeftCount))
            End If
        Else
            If lastname <> String.Empty Then
                fFullName.SetValue(ACTRecord, Windows.Truncate(LastName, iLeftCount))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Picks the record manager using the rule in the import settings: the logged-in user, a fixed
    ''' user ID, a user mapped from a field value, a rotating list, or the parent record's manager.
    ''' Any failure, such as a malformed ID or an unknown user, yields Nothing. Callers then leave
    ''' the manager as the framework set it.
    ''' </summary>
    Private Shared Function GetRecordManagerAccordingToImportSettings(ByVal afr As AutoForms.FormResult, ByVal ImportData As AutoForms.FormImportSettingsData, ByVal LastPositionUsed As Integer, Optional ByVal ParentRecord As Object = Nothing) As Act.Framework.Users.User
        Dim curMgrUser As Act.Framework.Users.User = Nothing

        Try
            If ImportData IsNot Nothing AndAlso ImportData.RecordManagerSettings IsNot Nothing Then
                Select Case ImportData.RecordManagerSettings.Type
                    Case AutoForms.RecordManagerEnum.CurrentUser
                        curMgrUser = Plugin.ACTAPPL.ActFramework.CurrentUser
                    Case AutoForms.RecordManagerEnum.SpecificUser
                        If ImportData.RecordManagerSettings.SpecificManagerID <> String.Empty Then
                            Try
                                curMgrUser = Plugin.ACTAPPL.ActFramework.Users.GetUser(New Guid(ImportData.RecordManagerSettings.SpecificManagerID))
                            Catch ex As Exception

                            End Try
                        End If
                    Case AutoForms.RecordManagerEnum.FieldValueBased

                        ' The reference field is found by RealName. If several schema entries
                        ' share that name, the last one wins; if none does, the value compared is
                        ' Nothing.
                        If ImportData.RecordManagerSettings.ReferenceField <> String.Empty Then
                            Dim idxFieldSchema As Integer = -1
                            For k As Integer = 0 To afr.FieldSchema.Data.Count - 1
                                Dim mfd As FieldSchemaData = afr.FieldSchema.Data(k)
                                If mfd.RealName = ImportData.RecordManagerSettings.ReferenceField Then
                                    idxFieldSchema = k
                                End If
                            Next

                            Dim strValueToComp As String = Nothing
                            If idxFieldSchema > -1 Then
                                strValueToComp = CType(afr.Data(idxFieldSchema).Value, String)
                            End If

                            Dim userID As String = Nothing
                            Dim defaultUser As String = Nothing
                            If ImportData.RecordManagerSettings.ValueUserPairs IsNot Nothing Then
                                ' Pairs are read in order. An exact match on the submitted value
                                ' wins and ends the scan, while a "[Default]" pair is remembered
                                ' and used only if no match is found. For example, with pairs
                                ' [Default]→U1 and North→U2, "North" gives U2 and "East" gives U1.
                                For Each pair As AutoForms.ParameterNameValuePair In ImportData.RecordManagerSettings.ValueUserPairs
                                    If pair.ParameterName = strValueToComp Then
                                        userID = pair.Value
                                        Exit For
                                    ElseIf pair.ParameterName = "[Default]" Then 'THIS ONE IS PARAMETRABLE.
                                        defaultUser = CStr(pair.Value)
                                    End If
                                Next
                            End If
                            If userID = String.Empty AndAlso defaultUser <> String.Empty Then
                                userID = defaultUser
                            End If
                            If userID <> String.Empty Then
                                Try
                                    curMgrUser = Plugin.ACTAPPL.ActFramework.Users.GetUser(New Guid(userID))
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    Case AutoForms.RecordManagerEnum.TurnBased
                        Dim userid As String = Nothing
                        If ImportData.RecordManagerSettings.Turns IsNot Nothing Then
                            Dim sTurns As New List(Of String)
                            ' User IDs are split on bare commas. An empty list gives no manager.
                            If ImportData.RecordManagerSettings.Turns.ConcatenatedUserIDs <> String.Empty Then
                                sTurns.AddRange(ImportData.RecordManagerSettings.Turns.ConcatenatedUserIDs.Split(CType(",", Char)))
                            End If
                            If sTurns.Count > 0 Then
                                ' LastPositionUsed indexes the comma-separated user list. With
                                ' three users, positions 0, 1 and 2 give the first, second and
                                ' third user, and any position at or past the end wraps around.
                                If LastPositionUsed < sTurns.Count Then
                                    userid = sTurns(LastPositionUsed)
                                Else
                                    ' For example, with three users, position 4 gives 4 Mod 3 = 1,
                                    ' the second user.
                                    userid = sTurns(LastPositionUsed Mod sTurns.Count)
                                End If
                            End If
                        End If
                        If userid <> String.Empty Then
                            Try
                                curMgrUser = Plugin.ACTAPPL.ActFramework.Users.GetUser(New Guid(userid))
                            Catch ex As Exception

                            End Try
                        End If
                    Case AutoForms.RecordManagerEnum.ParentRecord
                        Dim recMgrGuid As Guid
                        Try
                            ' RecordManagerID is read at run time. With no parent passed, as for
                            ' main entities, the access throws, recMgrGuid stays Guid.Empty and no
                            ' manager is chosen.
                            recMgrGuid = CType(ParentRecord.RecordManagerID, Guid)
                        Catch ex As Exception

                        End Try
                        If recMgrGuid <> Guid.Empty Then
                            Try
                                curMgrUser = Plugin.ACTAPPL.ActFramework.Users.GetUser(recMgrGuid)
                            Catch ex As Exception

                            End Try
                        End If
                End Select
            End If
        Catch ex As Exception

        End Try

        Return curMgrUser
    End Function

    ''' <summary>
    ''' Returns the descriptors of fields that were submitted as Nothing or empty text and whose
    ''' database field does not allow empty values. Data and FieldSchema.Data are read in step by
    ''' index. Fields that do not resolve to a framework descriptor are never reported.
    ''' </summary>
    Private Shared Function GetEmptyMandatoryFields(ByVal afr As AutoForms.FormResult) As List(Of DBFieldDescriptor)
        Dim lstDBFields As New List(Of DBFieldDescriptor)

        For fk As Integer = 0 To afr.Data.Count - 1
            If afr.Data(fk).Value Is Nothing OrElse afr.Data(fk).Value.ToString = String.Empty Then
                Dim fDescr As DBFieldDescriptor = Nothing
                Try
                    fDescr = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(afr.FieldSchema.Data(fk).RealName, True)
                Catch ex As Exception

                End Try
                If fDescr IsNot Nothing Then
                    If Not GetAllowEmptyAttribute(fDescr) Then
                        lstDBFields.Add(fDescr)
                    End If
                End If
            End If
        Next

        Return lstDBFields
    End Function

    ''' <summary>
    ''' Maps each submitted field named in the duplicate-check list to its formatted value, keyed by
    ''' its descriptor. Values are compared in the same form in which they will be stored. Fields
    ''' beyond the schema's length and Note-type fields are left out.
    ''' </summary>
    Private Shared Function GetDuplicateCheckingFieldsPairs(ByVal afr As AutoForms.FormResult, ByVal DuplicateCheckFields As String) As Dictionary(Of Object, Object)
        Dim dicFieldValuePairsToImport_ForDuplicateChecking As New Dictionary(Of Object, Object)

        Dim val As AutoForms.FormResultData
        For idx As Integer = 0 To afr.Data.Count - 1
            val = afr.Data(idx)
            If idx < afr.FieldSchema.Data.Count Then
                If afr.FieldSchema.Data(idx).FieldType <> TypeOfField.Note Then
                    Dim fDescr As DBFieldDescriptor = Nothing
                    Try
                        fDescr = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(afr.FieldSchema.Data(idx).RealName, True)
                    Catch ex As Exception

                    End Try
                    If fDescr IsNot Nothing Then
                        'to compare dates, format needed: dates were received in yyyy-mm-dd format
                        'but stored (as of 2006-09-01 version) in format of current application
                        'this can be redone at each lookup, but better to just keep in YYYY-MM-DD format for later comparison
                        ' this of course would only be possible because the lookup info was generated 
                        ' in the same CultInfo (english with neutral culture) as this bit of code
                        Dim recValue As Object = val.Value
                        If recValue IsNot Nothing Then
                            FormatValue(recValue, fDescr, Nothing)
                        End If

                        ' Membership is tested with String.Contains on the whole comma list, so a
                        ' display name that is part of a listed one, such as "Name" within
                        ' "Company Name", is also added. GetAllDuplicates later picks entries by
                        ' exact name, so such extras are never used.
                        If DuplicateCheckFields IsNot Nothing AndAlso DuplicateCheckFields.Contains(fDescr.DisplayName) Then
                            dicFieldValuePairsToImport_ForDuplicateChecking.Add(fDescr, recValue)
                        End If

                    End If
                End If
            End If
        Next

        Return dicFieldValuePairsToImport_ForDuplicateChecking
    End Function

    ''' <summary>
    ''' With no settings this returns an empty string, not Nothing. GetAllDuplicates then splits it
    ''' into one empty name that matches no descriptor, and the lookup finds nothing.
    ''' </summary>
    Private Shared Function GetDuplicateFieldsString(ByVal ImportData As AutoForms.FormImportSettingsData) As String
        Dim sDupChck As String = String.Empty
        If ImportData IsNot Nothing Then
            sDupChck = ImportData.DuplicateCheckFields
        End If
        Return sDupChck
    End Function

    ''' <summary>
    ''' Creates a contact-to-contact association between contact2, the imported record, and the
    ''' single contact with ID contact1Guid. "Relationship" is set from contact2To1Relation and
    ''' "Relationship From" from contact1To2Relation when they are non-empty. Nothing is created if
    ''' the association manager, exactly one target contact, or either field descriptor is missing.
    ''' </summary>
    Private Shared Sub CreateRelationship(ByVal contact2 As Contact, ByVal contact1Guid As Guid(), _
                                          ByVal contact2To1Relation As String, _
                                          ByVal contact1To2Relation As String)
        Dim am As Act.Framework.Associations.AssociationManager = Plugin.ACTAPPL.ActFramework.Associations.GetAssociationManager("Contact", "Contact")
        If am Is Nothing Then Exit Sub

        Dim contact1 As Contact = Nothing
        Dim cTCList As ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, contact1Guid)
        If cTCList IsNot Nothing AndAlso cTCList.Count = 1 Then
            contact1 = cTCList(0)
        End If
        If contact1 IsNot Nothing Then
            Dim RelationshipFieldDescriptors() As DBFieldDescriptor
            RelationshipFieldDescriptors = am.GetFieldDescriptors()
            Dim Relationship As DBFieldDescriptor = Nothing
            Dim RelationshipFrom As DBFieldDescriptor = Nothing

            For Each fd As DBFieldDescriptor In RelationshipFieldDescriptors
                ' Debug.Print is compiled only into debug builds, so this line has no effect on
                ' the relationship created.
                System.Diagnostics.Debug.Print(fd.DisplayName)
                If fd.DisplayName = "Relationship" Then
                    Relationship = fd
                    Exit For
                End If
            Next

            For Each fd As DBFieldDescriptor In RelationshipFieldDescriptors
                If fd.DisplayName = "Relationship From" Then
                    RelationshipFrom = fd
                    Exit For
                End If
            Next

            If Relationship IsNot Nothing AndAlso RelationshipFrom IsNot Nothing Then
                ' contact2 is passed first and contact1 second, and both labels refer to that
                ' order. Update saves the association together with both labels.
                Dim newA As Act.Framework.Associations.Association = am.CreateAssociation(contact2, contact1)
                If contact2To1Relation <> String.Empty Then
                    Relationship.SetValue(newA, contact2To1Relation)
                End If
                If contact1To2Relation <> String.Empty Then
                    RelationshipFrom.SetValue(newA, contact1To2Relation)
                End If
                newA.Update()
            End If

        End If
    End Sub
End Class
