' Finds existing Act framework records that may duplicate an incoming web form result, and carries
' out the user's choice about them. The comma-separated duplicate-check field names are matched
' against the field/value pairs being imported. Up to three of those fields are then queried,
' either through the custom table's manager or through criteria-based framework lookups, and every
' GUID found is collected into one list. That list, together with the form result, is passed to a
' modal dialog. The dialog's decision either imports the record anyway or adds an existing
' record's ID to the import summary's final lookup list.
Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.Lookups
Imports Act.Framework.MutableEntities
Imports Act.Shared.Collections
Imports Fenmelix.ACTExpo

Partial Public Class ACTRecords

    ''' <summary>
    ''' Builds one Criteria per value, pairing Values(i) with cc(i) by index, so cc must hold at
    ''' least as many columns as Values has items. The last criterion gets logical operator 0 and
    ''' each earlier one gets 1. For two values, the first is built with 1 and the second with 0.
    ''' </summary>
    Private Shared Function GetCriterias(ByVal Values As List(Of Object), ByVal cc As List(Of CriteriaColumn)) As Criteria()

        Dim lCriterias As New List(Of Criteria)
        Dim i As Integer
        For i = 0 To Values.Count - 1
            Dim LogicOp As Integer
            If i = Values.Count - 1 Then
                LogicOp = 0
            Else
                LogicOp = 1
            End If

            ' An empty string becomes an IsNull test against the Act null value rather than an
            ' equality test, so a blank form field looks for records whose field is empty.
            If TypeOf Values.Item(i) Is String Then
                Select Case Values.Item(i)
                    Case Is = String.Empty
                        lCriterias.Add(New Criteria(CType(CByte(LogicOp), LogicalOperator), 0, 0, cc.Item(i), OperatorEnum.IsNull, ValueEnum.ActNULLValue))
                    Case Else
                        lCriterias.Add(New Criteria(CType(CByte(LogicOp), LogicalOperator), 0, 0, cc.Item(i), OperatorEnum.Equal, CStr(Values.Item(i))))
                End Select
            Else
                ' Values that are not strings are passed to the criterion as the raw object, with
                ' no conversion.
                lCriterias.Add(New Criteria(CType(CByte(LogicOp), LogicalOperator), 0, 0, cc.Item(i), OperatorEnum.Equal, Values.Item(i)))
            End If
        Next

        Return lCriterias.ToArray

    End Function

    ''' <summary>
    ''' Runs a lookup of the given table type with the criteria and hands back its record list
    ''' through RecordList. Table types other than contact, company, group or opportunity fall
    ''' through to False and leave RecordList untouched.
    ''' </summary>
    Private Shared Function LookupHasRecords(ByVal lCriteria() As Criteria, ByVal tt As ACTFunctions.TableType, ByRef RecordList As Object) As Boolean

        Select Case tt
            Case ACTFunctions.TableType.Contact
                Dim lookup As ContactLookup = Nothing
                Try
                    ' Any exception from the lookup is logged and swallowed, so lookup stays
                    ' Nothing and the method returns False instead of throwing.
                    lookup = Plugin.ACTAPPL.ActFramework.Lookups.LookupContactsReplace(lCriteria, True, True)
                Catch ex As Exception
                    Plugin.Log.Write(String.Format("Error while intenting to retrieve potential duplicates: {0}", ex.Message))
                End Try
                If lookup IsNot Nothing Then
                    ' RecordList is assigned whenever a lookup exists, even one with no hits. The
                    ' caller may therefore get an empty list back while the method returns False.
                    RecordList = lookup.GetContacts(Nothing)
                    If RecordList.Count > 0 Then Return True
                End If
            Case ACTFunctions.TableType.Company
                Dim lookup As CompanyLookup = Nothing
                Try
                    lookup = Plugin.ACTAPPL.ActFramework.Lookups.LookupCompaniesReplace(lCriteria)
                Catch ex As Exception
                    Plugin.Log.Write(String.Format("Error while intenting to retrieve potential duplicates: {0}", ex.Message))
                End Try
                If lookup IsNot Nothing Then
                    RecordList = lookup.GetCompanies(Nothing)
                    If RecordList.Count > 0 Then Return True
                End If
            Case ACTFunctions.TableType.Group
                Dim lookup As GroupLookup = Nothing
                Try
                    lookup = Plugin.ACTAPPL.ActFramework.Lookups.LookupGroupsReplace(lCriteria)
                Catch ex As Exception
                    Plugin.Log.Write(String.Format("Error while intenting to retrieve potential duplicates: {0}", ex.Message))
                End Try
                If lookup IsNot Nothing Then
                    RecordList = lookup.GetGroups(Nothing)
                    If RecordList.Count > 0 Then Return True
                End If
            Case ACTFunctions.TableType.Opportunity
                Dim lookup As OpportunityLookup = Nothing
                Try
                    lookup = Plugin.ACTAPPL.ActFramework.Lookups.LookupOpportunitiesReplace(lCriteria)
                Catch ex As Exception
                    Plugin.Log.Write(String.Format("Error while intenting to retrieve potential duplicates: {0}", ex.Message))
                End Try
                If lookup IsNot Nothing Then
                    RecordList = lookup.GetOpportunities(Nothing)
                    If RecordList.Count > 0 Then Return True
                End If
        End Select
        ' Reached when no case matched, the lookup failed, or the lookup returned zero records.
        Return False
    End Function

    ''' <summary>
    ''' Loads the records for the given GUIDs in one call for the matching table type. Other table
    ''' types return Nothing, so callers must handle a null result.
    ''' </summary>
    Friend Shared Function GetLookupByID(ByVal lstIDs As List(Of Guid), ByVal tt As ACTFunctions.TableType) As Object
        Dim toReturn As Object = Nothing
        Select Case tt
            Case ACTFunctions.TableType.Contact
                toReturn = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, lstIDs.ToArray())
            Case ACTFunctions.TableType.Company
                toReturn = Plugin.ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, lstIDs.ToArray())
            Case ACTFunctions.TableType.Group
                toReturn = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, lstIDs.ToArray())
            Case ACTFunctions.TableType.Opportunity
                toReturn = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, lstIDs.ToArray())
        End Select
        Return toReturn
    End Function

    ''' <summary>
    ''' Shows the duplicate-management dialog for one form result and applies the returned decision.
    ''' The ByRef ACTRecord, ChildrenResultsToUpdate, cListParentRecords and secondaryRecords carry
    ''' the chosen or newly created record back to the caller.
    ''' </summary>
    Friend Shared Function TreatDuplicateRecord(ByVal afr As AutoForms.FormResult, ByVal Summary As ImportSummary, ByVal FoundDupList As List(Of Guid), ByVal lstFileAttachments As List(Of AutoForms.FileAttachment), ByVal curForm As AutoForms.AutoFormV2, ByVal DuplicateCheckFields As String, ByRef ChildrenResultsToUpdate As List(Of AutoForms.FormResult), ByRef ACTRecord As Object, ByRef cListParentRecords As Object, ByRef secondaryRecords As List(Of Object), ByVal RecordNumberIdentification As String) As DuplicateTreatmentResult

        Dim tmpDecision As DuplicateTreatmentResult = DuplicateTreatmentResult.NoDecision
        ' The form's EntityTypeID is cast directly to TableType, so its numeric values must line
        ' up with that enum.
        Dim tt As ACTFunctions.TableType = CType(curForm.EntityTypeID, ACTFunctions.TableType)

        Dim ct As CustomTable = Nothing
        ' The custom table is only resolved when the form names one; otherwise ct stays Nothing
        ' and the dialog receives no table.
        If curForm.CustomTableInfo.CustomTableName <> String.Empty Then
            ct = CustomTables.GetCustomTableByDisplayName(curForm.CustomTableInfo.CustomTableName, Plugin.ACTAPPL)
        End If
        Dim dm As New frmDuplicateManagement(curForm, afr, FoundDupList, DuplicateCheckFields, tt, ct, RecordNumberIdentification)
        dm.ShowDialog()
        ' The decision and record are read after the modal dialog closes but before it is
        ' disposed.
        tmpDecision = dm.ReturnedResult
        ACTRecord = dm.ReturnedRecord
        dm.Dispose()

        ' With no decision, nothing is written to Act and the user is told the result stays
        ' pending on the server.
        If tmpDecision = DuplicateTreatmentResult.NoDecision Then

            MessageBox.Show("This form result will remain on the AutomaticWebForms server as not yet imported.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)

        ElseIf tmpDecision = DuplicateTreatmentResult.ImportAnyway Then

            ' Imports the form result as a new record, bypassing duplicate checking. The ByRef
            ' arguments are filled in by that call.
            AddRecordWithoutDupChecking(afr, curForm, Summary, ChildrenResultsToUpdate, ACTRecord, cListParentRecords, secondaryRecords)

        ElseIf tmpDecision = DuplicateTreatmentResult.UpdatedExisting Then

            ' ACTRecord is late-bound here and must be non-null for this decision, since its ID is
            ' read without a check.
            Summary.ActIDsForFinalLookup.Add(ACTRecord.ID)

        ElseIf tmpDecision = DuplicateTreatmentResult.NoImportEver Then

            ' Unlike UpdatedExisting, this decision may come back with no record, so the ID is
            ' only recorded when one was returned.
            If ACTRecord IsNot Nothing Then
                Summary.ActIDsForFinalLookup.Add(ACTRecord.ID)
            End If

        End If

        ' The decision is returned so the caller can tell pending, imported and skipped results
        ' apart.
        Return tmpDecision
    End Function

    ''' <summary>
    ''' Returns the GUIDs of existing records that match the form's duplicate-check fields. The list
    ''' is empty when duplicateCheckFields is Nothing, when nothing matches, or when there are more
    ''' than three fields. The same GUID can appear more than once because several queries append to
    ''' one list.
    ''' </summary>
    Friend Shared Function GetAllDuplicates(ByVal tt As ACTFunctions.TableType, ByVal duplicateCheckFields As String, ByVal dicFieldValuePairsToImport_ForDuplicateChecking As Dictionary(Of MultiTableField, Object), ByVal ct As CustomTable) As List(Of Guid)

        Dim lstLookupGuids As New List(Of Guid)

        If duplicateCheckFields IsNot Nothing Then

            ' Names are split on commas with no trimming, and each must equal a key's DisplayName
            ' exactly. "Last Name, E-mail" yields " E-mail", which matches nothing.
            Dim DupCheckFieldArray() As String = duplicateCheckFields.Split(CChar(","))
            Dim ActFieldArray() As String = duplicateCheckFields.Split(CChar(","))
            ' Both arrays are sized to the field count. Positions whose name matches no key keep a
            ' Nothing descriptor and a Nothing value.
            Dim FieldDescriptors(ActFieldArray.GetUpperBound(0)) As MutableEntityFieldDescriptor
            Dim FieldDescriptorValues(ActFieldArray.GetUpperBound(0)) As Object
            Dim lValues As New List(Of Object)
            Dim lCriteriaCol As New List(Of CriteriaColumn)
            Dim iCount As Integer

            ' For each configured name, the first dictionary key with the same display name
            ' supplies the descriptor and value for that position, so field order follows the
            ' configured string.
            For iCount = 0 To ActFieldArray.GetUpperBound(0)
                For Each kvp As KeyValuePair(Of MultiTableField, Object) In dicFieldValuePairsToImport_ForDuplicateChecking
                    If kvp.Key.DisplayName = ActFieldArray(iCount) Then
                        FieldDescriptors(iCount) = kvp.Key.FieldDescriptor
                        FieldDescriptorValues(iCount) = kvp.Value
                        Exit For
                    End If
                Next
            Next

            ' Custom entity tables are searched through the custom table's manager with
            ' in-filters, so ct must be non-null on this path.
            If tt = ACTFunctions.TableType.CustomEntity Then

                ' Only one, two or three fields are handled. Any other count leaves the list
                ' empty.
                Select Case FieldDescriptors.Length
                    Case 1
                        ' AndAlso binds tighter than OrElse, so this reads as Nothing OrElse (a
                        ' string that is empty). The string comparison only runs when the value
                        ' really is a string.
                        Dim IsFirstNull As Boolean = (FieldDescriptorValues(0) Is Nothing OrElse TypeOf FieldDescriptorValues(0) Is String AndAlso FieldDescriptorValues(0) = String.Empty)
                        If Not IsFirstNull Then
                            Dim lsFirst() As Object = {FieldDescriptorValues(0)}
                            Dim firstFilter(0) As InFilterCriteria
                            firstFilter(0) = New InFilterCriteria(FieldDescriptors(0), lsFirst)
                            ' Each in-filter holds a one-element value array, so the query looks
                            ' for records whose field equals that single value.
                            Dim tmp As CustomEntityList(Of CustomSubEntity) = ct.Manager.GetCustomEntities(Nothing, firstFilter)
                            lstLookupGuids.AddRange(tmp.Keys)
                        End If
                    Case 2
                        Dim lsFirst() As Object = {FieldDescriptorValues(0)}
                        Dim lsSecond() As Object = {FieldDescriptorValues(1)}

                        Dim IsFirstNull As Boolean = (FieldDescriptorValues(0) Is Nothing OrElse TypeOf FieldDescriptorValues(0) Is String AndAlso FieldDescriptorValues(0) = String.Empty)
                        Dim IsSecondNull As Boolean = (FieldDescriptorValues(1) Is Nothing OrElse TypeOf FieldDescriptorValues(1) Is String AndAlso FieldDescriptorValues(1) = String.Empty)

                        ' With two fields, the second is a fallback. It is only queried when the
                        ' first is blank or its query finds nothing, so a hit on the first field
                        ' suppresses the second.
                        If Not IsFirstNull Then

                            Dim firstFilter(0) As InFilterCriteria
                            firstFilter(0) = New InFilterCriteria(FieldDescriptors(0), lsFirst)
                            Dim tmp As CustomEntityList(Of CustomSubEntity) = ct.Manager.GetCustomEntities(Nothing, firstFilter)
                            If tmp.Count > 0 Then
                                lstLookupGuids.AddRange(tmp.Keys)
                            Else
                                ' The first query found nothing, so the second field is tried on
                                ' its own when it has a value.
                                If Not IsSecondNull Then
                                    Dim secondFilter(0) As InFilterCriteria
                                    secondFilter(0) = New InFilterCriteria(FieldDescriptors(1), lsSecond)
                                    Dim tmp2 As CustomEntityList(Of CustomSubEntity) = ct.Manager.GetCustomEntities(Nothing, secondFilter)
                                    If tmp2.Count > 0 Then
                                        lstLookupGuids.AddRange(tmp2.Keys)
                                    End If
                                End If
                            End If
                        Else
                            ' The first field is blank, so only the second field is queried.
                            If Not IsSecondNull Then
                                Dim secondFilter(0) As InFilterCriteria
                                secondFilter(0) = New InFilterCriteria(FieldDescriptors(1), lsSecond)
                                Dim tmp2 As CustomEntityList(Of CustomSubEntity) = ct.Manager.GetCustomEntities(Nothing, secondFilter)
                                If tmp2.Count > 0 Then
                                    lstLookupGuids.AddRange(tmp2.Keys)
                                End If
                            End If
                        End If

                    Case 3
                        Dim lsFirst() As Object = {FieldDescriptorValues(0)}
                        Dim lsSecond() As Object = {FieldDescriptorValues(1)}
                        Dim lsThird() As Object = {FieldDescriptorValues(2)}

                        Dim IsFirstNull As Boolean = (FieldDescriptorValues(0) Is Nothing OrElse TypeOf FieldDescriptorValues(0) Is String AndAlso FieldDescriptorValues(0) = String.Empty)
                        Dim IsSecondNull As Boolean = (FieldDescriptorValues(1) Is Nothing OrElse TypeOf FieldDescriptorValues(1) Is String AndAlso FieldDescriptorValues(1) = String.Empty)
                        Dim IsThirdNull As Boolean = (FieldDescriptorValues(2) Is Nothing OrElse TypeOf FieldDescriptorValues(2) Is String AndAlso FieldDescriptorValues(2) = String.Empty)

                        ' With three fields, the first is queried alone. Separately, the second
                        ' and third are queried together in one call, and hits from both queries
                        ' are appended.
                        If Not IsFirstNull Then
                            Dim firstFilter(0) As InFilterCriteria
                            firstFilter(0) = New InFilterCriteria(FieldDescriptors(0), lsFirst)
                            Dim tmp As CustomEntityList(Of CustomSubEntity) = ct.Manager.GetCustomEntities(Nothing, firstFilter)
                            If tmp.Count > 0 Then
                                lstLookupGuids.AddRange(tmp.Keys)
                            End If
                            ' The combined query needs both the second and third values. If either
                            ' is blank, those two fields are not searched at all, not even singly.
                            If Not IsSecondNull AndAlso Not IsThirdNull Then
                                Dim twoFilters(1) As InFilterCriteria
                                twoFilters(0) = New InFilterCriteria(FieldDescriptors(1), lsSecond)
                                twoFilters(1) = New InFilterCriteria(FieldDescriptors(2), lsThird)
                                Dim tmp2 As CustomEntityList(Of CustomSubEntity) = ct.Manager.GetCustomEntities(Nothing, twoFilters)
                                If tmp2.Count > 0 Then
                                    lstLookupGuids.AddRange(tmp2.Keys)
                                End If
                            End If
                        Else
                            ' The first field is blank, so only the combined second-and-third
                            ' query can run.
                            If Not IsSecondNull AndAlso Not IsThirdNull Then
                                Dim twoFilters(1) As InFilterCriteria
                                twoFilters(0) = New InFilterCriteria(FieldDescriptors(1), lsSecond)
                                twoFilters(1) = New InFilterCriteria(FieldDescriptors(2), lsThird)
                                Dim tmp2 As CustomEntityList(Of CustomSubEntity) = ct.Manager.GetCustomEntities(Nothing, twoFilters)
                                If tmp2.Count > 0 Then
                                    lstLookupGuids.AddRange(tmp2.Keys)
                                End If
                            End If
                        End If

                End Select
            Else
                ' Contact, company, group and opportunity tables go through criteria lookups. Each
                ' descriptor is first turned into a CriteriaColumn.
                Select Case FieldDescriptors.Length
                    Case 1
                        Dim cc1 As CriteriaColumn = Nothing
                        ' A descriptor the framework cannot map throws here. The exception is
                        ' swallowed and the column stays Nothing, so that field is skipped instead
                        ' of failing the whole check.
                        Try
                            If FieldDescriptors(0) IsNot Nothing Then cc1 = Plugin.ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(FieldDescriptors(0))
                        Catch ex As Exception
                        End Try
                        If cc1 IsNot Nothing Then
                            Dim IsFirstNull As Boolean = (FieldDescriptorValues(0) Is Nothing OrElse TypeOf FieldDescriptorValues(0) Is String AndAlso FieldDescriptorValues(0) = String.Empty)
                            If Not IsFirstNull Then
                                lValues.Add(FieldDescriptorValues(0))
                                lCriteriaCol.Add(cc1)
                                Dim lCriteria() As Criteria = GetCriterias(lValues, lCriteriaCol)
                                ' Runs the lookup for the built criteria and appends any found
                                ' GUIDs to lstLookupGuids.
                                AddLookupGuidsToGuidList(lstLookupGuids, lCriteria, tt)
                            End If
                        End If
                    Case 2
                        Dim cc1 As CriteriaColumn = Nothing
                        Dim cc2 As CriteriaColumn = Nothing
                        Try
                            If FieldDescriptors(0) IsNot Nothing Then cc1 = Plugin.ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(FieldDescriptors(0))
                        Catch ex As Exception
                        End Try
                        Try
                            If FieldDescriptors(1) IsNot Nothing Then cc2 = Plugin.ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(FieldDescriptors(1))
                        Catch ex As Exception
                        End Try

                        ' Unlike the custom entity path, both fields are always queried
                        ' independently when they have values and columns, rather than the second
                        ' acting as a fallback.
                        If cc1 IsNot Nothing Then
                            Dim IsFirstNull As Boolean = (FieldDescriptorValues(0) Is Nothing OrElse TypeOf FieldDescriptorValues(0) Is String AndAlso FieldDescriptorValues(0) = String.Empty)
                            If Not IsFirstNull Then
                                lValues.Add(FieldDescriptorValues(0))
                                lCriteriaCol.Add(cc1)
                                Dim lCriteria() As Criteria = GetCriterias(lValues, lCriteriaCol)
                                AddLookupGuidsToGuidList(lstLookupGuids, lCriteria, tt)
                            End If
                        End If
                        If cc2 IsNot Nothing Then
                            Dim IsSecondNull As Boolean = (FieldDescriptorValues(1) Is Nothing OrElse TypeOf FieldDescriptorValues(1) Is String AndAlso FieldDescriptorValues(1) = String.Empty)
                            If Not IsSecondNull Then
                                ' The lists are cleared because they may still hold the first
                                ' field's value and column. Without this, the earlier criterion
                                ' would be carried into the second query.
                                lValues.Clear()
                                lCriteriaCol.Clear()
                                lValues.Add(FieldDescriptorValues(1))
                                lCriteriaCol.Add(cc2)
                                Dim lCriteria() As Criteria = GetCriterias(lValues, lCriteriaCol)
                                AddLookupGuidsToGuidList(lstLookupGuids, lCriteria, tt)
                            End If
                        End If
                    Case 3
                        Dim cc1 As CriteriaColumn = Nothing
                        Dim cc2 As CriteriaColumn = Nothing
                        Dim cc3 As CriteriaColumn = Nothing
                        Try
                            If FieldDescriptors(0) IsNot Nothing Then cc1 = Plugin.ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(FieldDescriptors(0))
                        Catch ex As Exception
                        End Try
                        Try
                            If FieldDescriptors(1) IsNot Nothing Then cc2 = Plugin.ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(FieldDescriptors(1))
                        Catch ex As Exception
                        End Try
                        Try
                            If FieldDescriptors(2) IsNot Nothing Then cc3 = Plugin.ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(FieldDescriptors(2))
                        Catch ex As Exception
                        End Try

                        ' The first field is queried on its own, exactly as in the one-field case.
                        If cc1 IsNot Nothing Then
                            Dim IsFirstNull As Boolean = (FieldDescriptorValues(0) Is Nothing OrElse TypeOf FieldDescriptorValues(0) Is String AndAlso FieldDescriptorValues(0) = String.Empty)
                            If Not IsFirstNull Then
                                lValues.Add(FieldDescriptorValues(0))
                                lCriteriaCol.Add(cc1)
                                Dim lCriteria() As Criteria = GetCriterias(lValues, lCriteriaCol)
                                AddLookupGuidsToGuidList(lstLookupGuids, lCriteria, tt)
                            End If
                        End If
                        ' Blank checks for the second and third values are done up front because
                        ' three branches below share them.
                        Dim IsSecondNull As Boolean = (FieldDescriptorValues(1) Is Nothing OrElse TypeOf FieldDescriptorValues(1) Is String AndAlso FieldDescriptorValues(1) = String.Empty)
                        Dim IsThirdNull As Boolean = (FieldDescriptorValues(2) Is Nothing OrElse TypeOf FieldDescriptorValues(2) Is String AndAlso FieldDescriptorValues(2) = String.Empty)
                        ' When both columns resolved, the second and third fields are searched
                        ' only together, and only if both values are present. One blank value
                        ' means neither is searched.
                        If cc2 IsNot Nothing AndAlso cc3 IsNot Nothing Then
                            If Not IsSecondNull AndAlso Not IsThirdNull Then
                                ' Clearing removes the first field's entry so the combined query
                                ' holds exactly the second and third criteria, in that order.
                                ' GetCriterias then gives the second operator 1 and the third
                                ' operator 0.
                                lValues.Clear()
                                lCriteriaCol.Clear()
                                lValues.Add(FieldDescriptorValues(1))
                                lCriteriaCol.Add(cc2)
                                lValues.Add(FieldDescriptorValues(2))
                                lCriteriaCol.Add(cc3)
                                Dim lCriteria() As Criteria = GetCriterias(lValues, lCriteriaCol)
                                AddLookupGuidsToGuidList(lstLookupGuids, lCriteria, tt)
                            End If
                        Else
                            ' Only one of the two columns resolved, so that field alone is
                            ' searched when it has a value.
                            If cc2 IsNot Nothing Then
                                If Not IsSecondNull Then
                                    lValues.Clear()
                                    lCriteriaCol.Clear()
                                    lValues.Add(FieldDescriptorValues(1))
                                    lCriteriaCol.Add(cc2)
                                    Dim lCriteria() As Criteria = GetCriterias(lValues, lCriteriaCol)
                                    AddLookupGuidsToGuidList(lstLookupGuids, lCriteria, tt)
                                End If
                            ElseIf cc3 IsNot Nothing Then
                                ' The second column did not resolve but the third did, so the
                                ' third field is searched on its own.
                                If Not IsThirdNull Then
                                    lValues.Clear()
                                    lCriteriaCol.Clear()
                                    lValues.Add(FieldDescriptorValues(2))
                                    lCriteriaCol.Add(cc3)
                                    Dim lCriteria() As Criteria = GetCriterias(lValues, lCriteriaCol)
                                    AddLookupGuidsToGuidList(lstLookupGuids, lCriteria, tt)
                                End If
                            End If
                        End If
                End Select
            End If
        End If

        ' Returned list can be empty or hold repeated GUIDs.
        Return lstLookupGuids
    End Function

End Class
