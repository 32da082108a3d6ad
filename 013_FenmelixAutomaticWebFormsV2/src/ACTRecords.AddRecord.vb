Option Strict Off

Imports Fenmelix.MisaZo
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Imports Act.Framework
Imports Act.Framework.Activities
Imports Act.Framework.CalendarDelegates
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Histories
Imports Act.Framework.CustomEntities
Imports Act.Framework.Groups
Imports Act.Framework.Notes
Imports Act.Framework.MutableEntities
Imports Act.Framework.Opportunities
Imports Act.Framework.Users
Imports Act.Shared.Collections
Imports Act.Shared

Imports System.Net.Http
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class ACTRecords
	Friend Shared Function AddRecord(currentResult As AutoForms.FormResult, currentForm As AutoForms.AutoFormV2, importSettingsData As AutoForms.FormImportSettingsData, ByRef summary As ImportSummary, ByRef primaryRecord As Object, ByRef parentRecordAsRecordList As Object, ByRef secondaryRecords As List(Of Object), Optional skipDuplicateChecking As Boolean = False, Optional ifDuplicateSelectFirst As Boolean = False) As AddRecordResult
		Dim importedRecordType As ACTFunctions.TableType = currentForm.EntityTypeID
		Dim duplicateAction As AutoForms.DuplicateManagementAction
		Dim parentResult As AutoForms.FormResult
		Dim importData As MultipleRecordImportData

		Dim isContact As Boolean
		Dim emailSourceFolder As Boolean

		Dim tmpStr As String = Nothing
		Dim subject As String = Nothing
		Dim startDateStr As String = Nothing
		Dim noteText As String = Nothing
		Dim allLoggedFields As New List(Of String)
		Dim allUpdateLogs As New List(Of String)

		Dim formCustomTableSchema As CustomTable = Nothing

		If Not currentResult Is Nothing Then
			Plugin.Log.Write(String.Format("Importing from {0}", currentForm.Name))
			' The result's own field schema overrides the form's EntityTypeID, so the form value
			' is only a starting point.
			importedRecordType = currentResult.FieldSchema.EntityTypeID
			importData = GetImportData(currentResult, currentForm, importedRecordType)
			' Without import settings, duplicateAction keeps its default enum value.
			If Not importSettingsData Is Nothing Then duplicateAction = importSettingsData.DuplicateManagementAction
			If Not importData.MainRecordImportData Is Nothing Then

				If Not currentResult.RelationToParent Is Nothing Then
					If Not currentResult.RelationToParent.ParentResultID = String.Empty Then
						'It means there is a parent, but maybe this one has not been processed yet. If it is to be processed, don't process this child record
						Try
							' If the service call fails, parentResult stays Nothing. The child is
							' then imported without deferral and without parent linking.
							parentResult =
								Plugin.ServiceClient.GetFormResult(currentResult.RelationToParent.ParentResultID,
																   Plugin.CustomerUser.APIKey)
						Catch ex As Exception
							Plugin.TreatConnectionIssues(ex, False)
						End Try

						If Not parentResult Is Nothing Then
							' The child is deferred while its parent result is still waiting for
							' import, so the parent exists in Act! before the link is made.
							If parentResult.ToBeImported Then
								'The parent will be imported, so try the child in a following turn.
								summary.CantImportBecauseParentNotYetImportedCount += 1
								Return AddRecordResult.CantImport
							End If
						End If
					End If
				End If

				'Are we going to try to import a main record (Contacts, Activities...) with attachments? 
				'	If so, is the user allowed to do that?
				If currentResult.Attachments IsNot Nothing AndAlso currentResult.Attachments.Count > 0 Then
					' Attachments need a Pro account that is not over quota. Otherwise the whole
					' result is refused, not just its attachments.
					If Plugin.CustomerUserStatus.AccountType <> CustomerStatus.TypeOfPaidAccount.Pro OrElse
					   Plugin.CustomerUserStatus.AttachmentQuotaStatus = CustomerStatus.TypeOfAttachmentStatus.OverQuota Then
						'No quota to create attachments
						summary.CantImportBecauseAttachmentImportNotAllowedCount += 1
						Return AddRecordResult.CantImport
					End If
				End If

				Dim duplicateCheckingFieldNames As String
				Dim duplicateCheckingFieldsPairs As Dictionary(Of MultiTableField, Object)
				Dim allUpdateableDuplicates As List(Of Guid)
				' Only contacts, companies, groups and opportunities are checked for duplicates.
				' The other types always create a new record.
				If skipDuplicateChecking = False Then
					'The only places where skipDuplicateChecking should be True is when the record was created in a previous turn (in the CreateRelationshipsForNewlyCreatedRecords() function)
					Select Case importedRecordType
						Case ACTFunctions.TableType.Contact,
							 ACTFunctions.TableType.Company,
							 ACTFunctions.TableType.Group,
							 ACTFunctions.TableType.Opportunity
							' formCustomTableSchema is still Nothing here. It is only set in the
							' custom table branch, which never reaches duplicate checking.
							duplicateCheckingFieldNames = GetDuplicateFieldsString(importSettingsData)
							duplicateCheckingFieldsPairs = GetDuplicateCheckingFieldsPairs(importData.MainRecordImportData, duplicateCheckingFieldNames, importedRecordType)
							allUpdateableDuplicates = GetAllDuplicates(importedRecordType, duplicateCheckingFieldNames, duplicateCheckingFieldsPairs, formCustomTableSchema)

							' With ifDuplicateSelectFirst set, the duplicate action runs even when
							' no duplicates were found.
							If allUpdateableDuplicates.Count > 0 OrElse ifDuplicateSelectFirst = True Then
								'If a record like this already exists, don't import it in this Task on ACT!
								Select Case duplicateAction
									' AlwaysIgnore imports nothing, but the first duplicate is
									' returned through primaryRecord. The result is counted as
									' permanently skipped.
									Case DuplicateManagementAction.AlwaysIgnore
										Dim dupRecords = GetLookupByID(allUpdateableDuplicates, importedRecordType)
										If dupRecords IsNot Nothing And dupRecords.count > 0 Then
											primaryRecord = dupRecords(0)
										End If
										summary.ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount += 1
										Return AddRecordResult.PermanentlySkippedBecauseSkipIfDuplicates
									Case DuplicateManagementAction.AlwaysPrompt
										'If a record like this already exists, also don't import it in this Task on ACT! 
										'But store the duplicates found (for the user to select afterwards)
										summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Add(currentResult, allUpdateableDuplicates)
										'return signal to temporarily skip this record
										Return AddRecordResult.TemporarilySkipped
									Case DuplicateManagementAction.UpdateIfOneMatch
										' This branch needs exactly one match, unless
										' ifDuplicateSelectFirst allows the first one to be taken.
										If allUpdateableDuplicates.Count = 1 OrElse ifDuplicateSelectFirst = True Then
											'only update this record if there is JUST one record that matches. Otherwise don't update anything - user shuld do that manually
											isContact = True
											Select Case importedRecordType
												Case ACTFunctions.TableType.Contact
													Dim dupContacts = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, allUpdateableDuplicates.ToArray)
													If (dupContacts.count = 1 OrElse (ifDuplicateSelectFirst = True AndAlso dupContacts.count > 0)) Then
														'We should never check here if allUpdateableDuplicates.Count > 1 but dupRecords.Count=1.
														'	this would mean that there are multiple duplicates that match, but only one has the appropriate "belongs to"
														'	This should be taken into account, and handled somehow, but should not be treated here with the rest (here there is
														'	an ALWAYS update behaviour). In this case, we should (on the ContactSelection screen) let the user select which contact to update
														primaryRecord = dupContacts(0)
													End If
												Case ACTFunctions.TableType.Company
													Dim dupCompanies = Plugin.ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, allUpdateableDuplicates.ToArray)
													If (dupCompanies.count = 1 OrElse (ifDuplicateSelectFirst = True AndAlso dupCompanies.count > 0)) Then
														primaryRecord = dupCompanies(0)
													End If
												Case ACTFunctions.TableType.Group
													Dim dupGroups = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, allUpdateableDuplicates.ToArray)
													If (dupGroups.count = 1 OrElse (ifDuplicateSelectFirst = True AndAlso dupGroups.count > 0)) Then
														primaryRecord = dupGroups(0)
													End If
												Case ACTFunctions.TableType.Opportunity
													Dim dupOpportunities = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, allUpdateableDuplicates.ToArray)
													If (dupOpportunities.count = 1 OrElse (ifDuplicateSelectFirst = True AndAlso dupOpportunities.count > 0)) Then
														primaryRecord = dupOpportunities(0)
													End If

											End Select
											If primaryRecord Is Nothing Then isContact = False

										Else
											' Several matches are handled like AlwaysPrompt: the
											' result is stored with its duplicate IDs for the user
											' to choose from.
											summary.ResultsTemporarilySkippedBecauseDuplicatesFound.Add(currentResult, allUpdateableDuplicates)
											Return AddRecordResult.TemporarilySkipped
										End If
								End Select

							End If
						Case Else
					End Select
				End If

				'If a record like this does not already exist, create it
				Select Case importedRecordType
					' A primaryRecord that was already set by the duplicate step is updated in
					' place. Only a Nothing record leads to creation.
					Case ACTFunctions.TableType.Contact
						If primaryRecord Is Nothing Then
							' With this setting the import only updates existing records. No
							' summary counter records the skip.
							If Plugin.IfNoDuplicateFoundDoNotCreateRecord Then
								Return AddRecordResult.PermanentlySkippedBecauseNoDuplicateFound
							End If

							primaryRecord = Plugin.ACTAPPL.ActFramework.Contacts.CreateContact
							Dim recordManager =
								GetRecordManagerAccordingToImportSettings(importData.MainRecordImportData, importSettingsData, Nothing)
							If Not recordManager Is Nothing Then primaryRecord.SetRecordManager(recordManager)
						End If

						If Not parentResult Is Nothing Then
							'This is a subrecord (has a parent)
							'	The parent must be created, if it was not previously, because the parent has just been tried to be created.
							'	The link between parent and child can now be created
							If primaryRecord.IsNew Then primaryRecord.Update()
							Dim parentIDs As Guid() = Nothing
							' A ClientDBParentID that is not a valid GUID leaves parentIDs as
							' Nothing, and linking is skipped without an error.
							Try
								parentIDs = New Guid() {New Guid(currentResult.RelationToParent.ClientDBParentID)}
							Catch ex As Exception
							End Try
							If Not parentIDs Is Nothing Then
								' Parent types not listed here get no link.
								Select Case CType(currentResult.RelationToParent.ParentEntityType, TableType)

									Case TableType.Contact
										If Not currentResult.RelationToParent.Relation Is Nothing Then
											'Contacts to Contacts. As of now, we only allow the relation to exist in one direction (to avoid eternal loops)
											'	We only "do" the direction with relations on the ChildParent field (the child appears on the first column of Related Contacts).
											'	So if ChildToContact is empty, but a relation on the ContactToChild field exist, we'd need to reverse the relationship
											If currentResult.RelationToParent.Relation.ChildParent <> String.Empty OrElse
											   currentResult.RelationToParent.Relation.ParentChild <> String.Empty Then
												' ParentChild is passed before ChildParent. The
												' relationship is created if either one is filled
												' in.
												CreateRelationship(primaryRecord, parentIDs, currentResult.RelationToParent.Relation.ParentChild, currentResult.RelationToParent.Relation.ChildParent)
											End If
										End If

									Case TableType.Company
										Dim parentCompany = Plugin.ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, parentIDs)
										If Not parentCompany Is Nothing And parentCompany.count > 0 Then
											' Companies and groups are linked to the contact
											' through a one-item ContactList. Opportunities take
											' the contact record directly.
											Dim pr As Object = LinkParentAndChild(parentCompany(0),
															   Plugin.ACTAPPL.ActFramework.Contacts.
																   GetContactAsContactList(primaryRecord)(0))
											If pr IsNot Nothing Then pr.Update()
										End If
									Case TableType.Group
										Dim parentGroup = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, parentIDs)
										If Not parentGroup Is Nothing And parentGroup.count > 0 Then
											Dim pr As Object = LinkParentAndChild(parentGroup(0),
															   Plugin.ACTAPPL.ActFramework.Contacts.
																   GetContactAsContactList(primaryRecord)(0))
											If pr IsNot Nothing Then pr.Update()
										End If
									Case TableType.Opportunity
										Dim parentOpportunity = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, parentIDs)
										If Not parentOpportunity Is Nothing And parentOpportunity.count > 0 Then
											Dim tmpOpp = parentOpportunity(0)
											Dim pr As Object = LinkParentAndChild(parentOpportunity(0), primaryRecord)
											If pr IsNot Nothing Then pr.Update()
										End If
								End Select
							End If
						End If


					Case ACTFunctions.TableType.Company
						If primaryRecord Is Nothing Then
							If Plugin.IfNoDuplicateFoundDoNotCreateRecord Then
								Return AddRecordResult.PermanentlySkippedBecauseNoDuplicateFound
							End If

							primaryRecord = Plugin.ACTAPPL.ActFramework.Companies.CreateCompany
							Dim recordManager =
								GetRecordManagerAccordingToImportSettings(importData.MainRecordImportData, importSettingsData, Nothing)
							If Not recordManager Is Nothing Then primaryRecord.SetRecordManager(recordManager)

							' A new company gets a default name before the form values are
							' applied.
							CType(primaryRecord, Company).Name = "New Company"
						End If

						If Not parentResult Is Nothing Then
							'This is a subrecord (has a parent)
							'	The parent must be created, if it was not previously, because the parent has just been tried to be created.
							'	The link between parent and child can now be created
							If primaryRecord.IsNew Then primaryRecord.Update()
							Dim parentIDs As Guid() = Nothing
							Try
								parentIDs = New Guid() {New Guid(currentResult.RelationToParent.ClientDBParentID)}
							Catch ex As Exception
							End Try
							If Not parentIDs Is Nothing Then
								Select Case CType(currentResult.RelationToParent.ParentEntityType, TableType)
									Case TableType.Contact
										Dim parentContact = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, parentIDs)
										If Not parentContact Is Nothing And parentContact.count > 0 Then
											LinkParentAndChild(parentContact(0), primaryRecord)
										End If
									Case TableType.Opportunity
										Dim parentOpportunity = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, parentIDs)
										If Not parentOpportunity Is Nothing And parentOpportunity.count > 0 Then
											Dim pr As Object = LinkParentAndChild(parentOpportunity(0), primaryRecord)
											If pr IsNot Nothing Then pr.Update()
										End If
								End Select
							End If
						End If

					Case ACTFunctions.TableType.Group
						If primaryRecord Is Nothing Then
							If Plugin.IfNoDuplicateFoundDoNotCreateRecord Then
								Return AddRecordResult.PermanentlySkippedBecauseNoDuplicateFound
							End If

							primaryRecord = Plugin.ACTAPPL.ActFramework.Groups.CreateGroup
							Dim recordManager =
								GetRecordManagerAccordingToImportSettings(importData.MainRecordImportData, importSettingsData, Nothing)
							If Not recordManager Is Nothing Then primaryRecord.SetRecordManager(recordManager)
						End If

						If Not parentResult Is Nothing Then
							'This is a subrecord (has a parent)
							'	The parent must be created, if it was not previously, because the parent has just been tried to be created.
							'	The link between parent and child can now be created
							If primaryRecord.IsNew Then primaryRecord.Update()
							Dim parentIDs As Guid() = Nothing
							Try
								parentIDs = New Guid() {New Guid(currentResult.RelationToParent.ClientDBParentID)}
							Catch ex As Exception
							End Try
							If Not parentIDs Is Nothing Then
								Select Case CType(currentResult.RelationToParent.ParentEntityType, TableType)

									Case TableType.Contact
										Dim parentContact = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, parentIDs)
										If Not parentContact Is Nothing And parentContact.count > 0 Then
											LinkParentAndChild(parentContact(0), primaryRecord)
										End If
									Case TableType.Opportunity
										Dim parentOpportunity = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, parentIDs)
										If (Not parentOpportunity Is Nothing AndAlso parentOpportunity.count > 0) Then
											LinkParentAndChild(parentOpportunity(0), primaryRecord)
										End If
								End Select
							End If
						End If

					Case ACTFunctions.TableType.Opportunity
						If primaryRecord Is Nothing Then
							If Plugin.IfNoDuplicateFoundDoNotCreateRecord Then
								Return AddRecordResult.PermanentlySkippedBecauseNoDuplicateFound
							End If

							primaryRecord = Plugin.ACTAPPL.ActFramework.Opportunities.CreateOpportunity
							Dim recordManager =
								GetRecordManagerAccordingToImportSettings(importData.MainRecordImportData, importSettingsData, Nothing)
							If Not recordManager Is Nothing Then primaryRecord.SetRecordManager(recordManager)
						End If

						If Not parentResult Is Nothing Then
							'This is a subrecord (has a parent)
							'	The parent must be created, if it was not previously, because the parent has just been tried to be created.
							'	The link between parent and child can now be created
							If primaryRecord.IsNew Then primaryRecord.Update()
							Dim parentIDs As Guid() = Nothing
							Try
								parentIDs = New Guid() {New Guid(currentResult.RelationToParent.ClientDBParentID)}
							Catch ex As Exception
							End Try
							If Not parentIDs Is Nothing Then
								Select Case CType(currentResult.RelationToParent.ParentEntityType, TableType)

									Case TableType.Contact
										Dim parentContact = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, parentIDs)
										If parentContact.count > 0 Then
											LinkParentAndChild(parentContact(0), primaryRecord)
										End If
									Case TableType.Company
										Dim parentCompany = Plugin.ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, parentIDs)
										If parentCompany.count > 0 Then
											LinkParentAndChild(parentCompany(0), primaryRecord)
										End If
									Case TableType.Group
										Dim parentGroup = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, parentIDs)
										If parentGroup.count > 0 Then
											LinkParentAndChild(parentGroup(0), primaryRecord)
										End If
								End Select
							End If
						End If

					Case ACTFunctions.TableType.CustomTable
						'A custom table can't be the parent of any other table, so no relationship is
						'	to be set, for now (July 2019). Just make sure that, if there are related contacts, of a parent is set

						If importData.MainRecordImportData.Count > 0 Then
							Dim sampleFieldSchemaData = importData.MainRecordImportData(0).FieldSchemaData
							If Not sampleFieldSchemaData Is Nothing Then
								' The custom table's internal name is the part of the first
								' field's RealName before the first ".", so "Projects.Budget"
								' gives "Projects". Each RealName must contain a "."; without one
								' IndexOf returns -1 and Substring throws.
								Dim customTableName = sampleFieldSchemaData.RealName.
									Substring(0, sampleFieldSchemaData.RealName.IndexOf("."))

								formCustomTableSchema = CustomTables.GetCustomTableByInternalName(customTableName, Plugin.ACTAPPL)

								If Not formCustomTableSchema Is Nothing Then
									' A custom record can't exist without a parent. The result is
									' listed in ChildResultsWithoutParent only once and is removed
									' again once a later attempt finds its parent.
									parentRecordAsRecordList = Data.GetACTParentRecords(currentResult, currentForm)
									If parentRecordAsRecordList Is Nothing OrElse parentRecordAsRecordList.Count = 0 Then
										'record can't be created if it has no parent
										If Not summary.ChildResultsWithoutParent.Contains(currentResult) Then
											summary.ChildResultsWithoutParent.Add(currentResult)
										End If
										Return AddRecordResult.CantImport
									End If

									primaryRecord =
										CType(formCustomTableSchema.Manager, CustomEntityManager(Of CustomSubEntity)).CreateEntity()

									' The form's parent type decides which Set method gets the
									' whole parent list.
									Select Case Data.GetFormParentTableType(currentForm)
										Case TableType.Contact
											primaryRecord.SetContacts(parentRecordAsRecordList)
										Case TableType.Company
											primaryRecord.SetCompanies(parentRecordAsRecordList)
										Case TableType.Group
											primaryRecord.SetGroups(parentRecordAsRecordList)
										Case TableType.Opportunity
											primaryRecord.SetOpportunities(parentRecordAsRecordList)
									End Select

									Dim recordManager =
										GetRecordManagerAccordingToImportSettings(importData.MainRecordImportData,
																				  importSettingsData, parentRecordAsRecordList(0))
									If Not recordManager Is Nothing Then CType(primaryRecord, CustomSubEntity).SetRecordManager(recordManager)

									If summary.ChildResultsWithoutParent.Contains(currentResult) Then
										summary.ChildResultsWithoutParent.Remove(currentResult)
									End If
								Else
									' A custom table that can't be found marks the result as an
									' error, not as missing its parent.
									summary.Messages.Add(
										String.Format("Unable to find the custom table named '{0}'", customTableName))
									summary.lstResultsNotImportedBecauseError.Add(currentResult)
									Return AddRecordResult.CantImport
								End If
							End If
						End If


					Case ACTFunctions.TableType.Note
						parentRecordAsRecordList = Data.GetACTParentRecords(currentResult, currentForm)
						If parentRecordAsRecordList Is Nothing OrElse parentRecordAsRecordList.Count = 0 Then
							'record can't be created if it has no parent
							If Not summary.ChildResultsWithoutParent.Contains(currentResult) Then summary.ChildResultsWithoutParent.Add(currentResult)
							Return AddRecordResult.CantImport
						End If

						'Create note (any errors thrown by ACT! if the parent record is not set, will be sent to the servers log page)
						primaryRecord = Plugin.ACTAPPL.ActFramework.Notes.CreateNote
						' The note's creator is always the logged-in user. The record manager only
						' sets ManageUserID.
						primaryRecord.CreateUserID = Plugin.ACTAPPL.ActFramework.CurrentUser.ID
						Dim recordManager = GetRecordManagerAccordingToImportSettings(importData.MainRecordImportData, importSettingsData, parentRecordAsRecordList(0))
						If Not recordManager Is Nothing Then CType(primaryRecord, Note).ManageUserID = recordManager.ID

						Select Case Data.GetFormParentTableType(currentForm)
							Case TableType.Contact
								primaryRecord.ContactList = parentRecordAsRecordList
							Case TableType.Company
								primaryRecord.CompanyList = parentRecordAsRecordList
							Case TableType.Group
								primaryRecord.GroupList = parentRecordAsRecordList
							Case TableType.Opportunity
								primaryRecord.OpportunityList = parentRecordAsRecordList
						End Select

					Case ACTFunctions.TableType.History
						parentRecordAsRecordList = Data.GetACTParentRecords(currentResult, currentForm)
						If parentRecordAsRecordList Is Nothing OrElse parentRecordAsRecordList.Count = 0 Then
							'record can't be created if it has no parent
							If Not summary.ChildResultsWithoutParent.Contains(currentResult) Then summary.ChildResultsWithoutParent.Add(currentResult)
							Return AddRecordResult.CantImport
						End If
						' A history with attachments is built from the first attachment by
						' CreateAttachment. emailSourceFolder then stops the form values from
						' being applied and stops the attachments from being added to the parent
						' records.
						If currentResult.Attachments IsNot Nothing AndAlso currentResult.Attachments.Count > 0 Then
							primaryRecord = CreateAttachment(parentRecordAsRecordList, currentResult.Attachments(0),
															 importData.MainRecordImportData, True)
							emailSourceFolder = True
							'SetEmail Folder as source folder
						Else
							primaryRecord = Plugin.ACTAPPL.ActFramework.Histories.CreateHistory
							primaryRecord.CreateUserID = Plugin.ACTAPPL.ActFramework.CurrentUser.ID

							Dim recordManager =
								GetRecordManagerAccordingToImportSettings(importData.MainRecordImportData, importSettingsData, parentRecordAsRecordList(0))
							If Not recordManager Is Nothing Then CType(primaryRecord, History).ManageUserID = recordManager.ID

							Select Case Data.GetFormParentTableType(currentForm)
								Case TableType.Contact
									primaryRecord.ContactList = parentRecordAsRecordList
								Case TableType.Company
									primaryRecord.CompanyList = parentRecordAsRecordList
								Case TableType.Group
									primaryRecord.GroupList = parentRecordAsRecordList
								Case TableType.Opportunity
									primaryRecord.OpportunityList = parentRecordAsRecordList
							End Select
						End If

					Case ACTFunctions.TableType.Activity
						parentRecordAsRecordList = Data.GetACTParentRecords(currentResult, currentForm)
						If parentRecordAsRecordList Is Nothing OrElse parentRecordAsRecordList.Count = 0 Then
							'record can't be created if it has no parent
							If Not summary.ChildResultsWithoutParent.Contains(currentResult) Then summary.ChildResultsWithoutParent.Add(currentResult)
							Return AddRecordResult.CantImport
						End If

						primaryRecord = Plugin.ACTAPPL.ActFramework.Activities.CreateActivity

						Dim recordManager =
							GetRecordManagerAccordingToImportSettings(importData.MainRecordImportData,
																	  importSettingsData, parentRecordAsRecordList(0))
						If Not recordManager Is Nothing Then
							' The organizer becomes the calendar delegate grantor of the record
							' manager. If the lookup fails, the organizer keeps its default.
							Dim CalDelGrantors As CalendarDelegateGrantor = Nothing
							Try
								CalDelGrantors =
									Plugin.ACTAPPL.ActFramework.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(
										recordManager.ID)
							Catch ex As Exception

							End Try


							If CalDelGrantors IsNot Nothing Then primaryRecord.Organizer = CalDelGrantors

						End If

						Select Case Data.GetFormParentTableType(currentForm)
							Case TableType.Contact
								' Contact parents are added one by one to ActivityContacts. The
								' other parent types are set as a whole list.
								For Each parentContact As Contact In parentRecordAsRecordList
									primaryRecord.ActivityContacts.Add(parentContact)
								Next
							Case TableType.Company
								primaryRecord.SetCompanies(parentRecordAsRecordList)
							Case TableType.Group
								primaryRecord.SetGroups(parentRecordAsRecordList)
							Case TableType.Opportunity
								primaryRecord.SetOpportunities(parentRecordAsRecordList)
						End Select

					' TableType.None creates an opportunity and is counted as one below. Only the
					' first parent record is linked.
					Case ACTFunctions.TableType.None
						parentRecordAsRecordList = Data.GetACTParentRecords(currentResult, currentForm)
						If parentRecordAsRecordList Is Nothing OrElse parentRecordAsRecordList.Count = 0 Then
							'record can't be created if it has no parent
							If Not summary.ChildResultsWithoutParent.Contains(currentResult) Then summary.ChildResultsWithoutParent.Add(currentResult)
							Return AddRecordResult.CantImport
						End If

						primaryRecord = Plugin.ACTAPPL.ActFramework.Opportunities.CreateOpportunity

						' The parent type is matched by the list's full runtime type name. Any
						' other list type gets no link.
						Dim parentRecordsType = parentRecordAsRecordList.GetType().ToString()
						Select Case parentRecordsType
							Case "Act.Framework.Contacts.ContactList"
								primaryRecord.UpdateContacts(New Guid() {parentRecordAsRecordList(0).ID}, Nothing)
							Case "Act.Framework.Companies.CompanyList"
								primaryRecord.UpdateCompanies(New Guid() {parentRecordAsRecordList(0).ID}, Nothing)
							Case "Act.Framework.Groups.GroupList"
								primaryRecord.UpdateGroups(New Guid() {parentRecordAsRecordList(0).ID}, Nothing)

						End Select

						' Here the record manager is chosen without a parent record as context,
						' even though a parent exists.
						Dim recordManager = GetRecordManagerAccordingToImportSettings(importData.MainRecordImportData, importSettingsData, Nothing)
						If Not recordManager Is Nothing Then primaryRecord.SetRecordManager(recordManager)

				End Select

				If summary.ChildResultsWithoutParent.Contains(currentResult) Then summary.ChildResultsWithoutParent.Remove(currentResult)

				' CreateDate is passed as a string made by CType.
				If Not emailSourceFolder Then
					UpdateNewlyCreatedRecordWithImportValues(primaryRecord, allUpdateLogs, importedRecordType, importData.MainRecordImportData, formCustomTableSchema, CType(currentResult.CreateDate, String), True, parentRecordAsRecordList)
				End If

				If isContact Then
					'record was updated
					summary.RecordUpdatedCount += 1
					AddRecord = AddRecordResult.Update
				Else
					If importedRecordType = ACTFunctions.TableType.CustomTable Then
						'custom entity record created
						summary.CustomEntityRecordCreatedCount += 1
						AddRecord = AddRecordResult.[New]
					Else
						' Select Case True runs the first case whose comparison is true.
						Select Case True
							Case importedRecordType = ACTFunctions.TableType.Note
								summary.NoteRecordCreatedCount += 1
								AddRecord = AddRecordResult.[New]
							Case importedRecordType = ACTFunctions.TableType.History
								summary.HistoryRecordCreatedCount += 1
								AddRecord = AddRecordResult.[New]
							Case importedRecordType = ACTFunctions.TableType.Activity
								summary.ActivityRecordCreatedCount += 1
								AddRecord = AddRecordResult.[New]
							Case importedRecordType = ACTFunctions.TableType.None
								summary.OpportunityRecordCreatedCount += 1
								AddRecord = AddRecordResult.[New]
							Case importedRecordType = ACTFunctions.TableType.Contact
								summary.ContactRecordCreatedCount += 1
								AddRecord = AddRecordResult.[New]
							Case importedRecordType = ACTFunctions.TableType.Company
								summary.CompanyRecordCreatedCount += 1
								AddRecord = AddRecordResult.[New]
							Case importedRecordType = ACTFunctions.TableType.Group
								summary.GroupRecordCreatedCount += 1
								AddRecord = AddRecordResult.[New]
							Case importedRecordType = ACTFunctions.TableType.Opportunity
								summary.OpportunityRecordCreatedCount += 1
								AddRecord = AddRecordResult.[New]
						End Select
					End If
				End If

				'If there is an attachment on the form
				If Not currentResult.Attachments Is Nothing AndAlso currentResult.Attachments.Count > 0 Then
					' Attachments go onto a main entity record itself. For child types they go
					' onto the parent records, unless the history was already built from an
					' attachment.
					If isMainEntity(importedRecordType) Then
						AddAttachments(primaryRecord, currentResult.Attachments)
					ElseIf Not emailSourceFolder Then
						AddAttachments(parentRecordAsRecordList, currentResult.Attachments)
					End If
				End If

				' For main entity types this function never assigns parentRecordAsRecordList, so
				' the caller's ByRef value decides this branch. Failures while reading Keys are
				' ignored.
				If Not parentRecordAsRecordList Is Nothing Then
					Try
						summary.ActIDsForFinalLookup.AddRange(parentRecordAsRecordList.Keys)
					Catch ex As Exception
					End Try
				Else
					summary.ActIDsForFinalLookup.Add(primaryRecord.ID)
				End If

				'If there is a note on the form
				If Not noteText Is Nothing Then
					If isMainEntity(importedRecordType) Then
						AddNote(noteText, primaryRecord)
					Else
						AddNote(noteText, parentRecordAsRecordList)
					End If
				End If

			End If

		End If

		' Secondary records are processed only for results that get this far. Every early return
		' above skips them. TreatSecondaryRecord receives the list being filled, so it can see the
		' entries added before it.
		If secondaryRecords Is Nothing Then secondaryRecords = New List(Of Object)
		If importData IsNot Nothing AndAlso importData.SecondaryImportData.Count > 0 Then
			For Each importDataLine As KeyValuePair(Of String, List(Of SingleRecordImportData)) In importData.SecondaryImportData
				secondaryRecords.Add(TreatSecondaryRecord(importDataLine, primaryRecord, secondaryRecords, importData, importSettingsData, summary))
			Next
		End If

		If Not importSettingsData Is Nothing Then
			If Not importSettingsData.RecordManagerSettings Is Nothing AndAlso
			   Not importSettingsData.RecordManagerSettings.Turns Is Nothing Then
				' LastPositionUsed moves forward only when turns are configured, and only for
				' results that reach this point. Skipped, deferred or refused results don't move
				' it.
				Plugin.LastPositionUsed += 1
			End If
		End If

	End Function
End Class
