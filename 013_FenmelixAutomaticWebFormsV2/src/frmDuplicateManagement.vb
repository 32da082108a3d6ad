' Shows an incoming form result next to the existing records that its duplicate check matched, and
' stores the user's decision in ReturnedResult (and sometimes ReturnedRecord) for the caller to
' read once the form closes. The constructor only stores its inputs. Load turns the
' comma-separated field list into descriptors through GetDuplicateCheckFields, fetches the matched
' records and fills two list views with up to three columns. The buttons close the form with
' ImportAnyway, NoDecision, NoImportEver or UpdatedExisting; comparing and updating go through
' frmDetailsAndMergeOptions. When the result has children or a parent relation, declining the
' import asks for a replacement record, held in liIdentifiedAsReplacement and kept in step with
' the selection by the MouseDown and SelectedIndexChanged handlers.
Imports Act.Shared.Collections
Imports Act.Framework.ComponentModel
Imports System.Windows.Forms

Public Class frmDuplicateManagement
    Private _currentForm As AutoForms.AutoFormV2
    Private _afr As AutoForms.FormResult
    ''' <summary>
    ''' IDs of the existing records the duplicate check matched; Load passes them as an array to the
    ''' GetXByID call for the current table type.
    ''' </summary>
    Private _lstRecordIDs As List(Of Guid)
    ''' <summary>
    ''' Comma-separated field names, each possibly written with " | " between its parts;
    ''' GetDuplicateCheckFields parses it.
    ''' </summary>
    Private _DuplicateCheckFields As String
    Private _tt As ACTExpo.ACTFunctions.TableType
    ''' <summary>
    ''' Read only for custom entities; for the other table types it is passed along but not used
    ''' here.
    ''' </summary>
    Private _ct As ACTExpo.CustomTable

    ''' <summary>
    ''' Untyped, so its Count and indexer are late-bound on whatever collection the GetXByID call
    ''' returns.
    ''' </summary>
    Private lstDuplicateRecords

    ''' <summary>
    ''' Placeholder shown in a cell when a duplicate's field value is null or a form result value
    ''' formats to an empty string.
    ''' </summary>
    Private Const EMPTY As String = "<empty>"

    ''' <summary>
    ''' Child results of _afr fetched from the service in Load; when non-empty, declining the import
    ''' requires a replacement or a confirmation.
    ''' </summary>
    Private ChildrenResults As List(Of AutoForms.FormResult)
    ''' <summary>
    ''' Initial explanatory text, restored to lbIdentify when a replacement is unset.
    ''' </summary>
    Private sLabel As String = "In case you don't want to import the form result and it is tied to other form results, select an item in the Duplicate List and click ""Set as replacement""."

    ''' <summary>
    ''' Read by the caller after the form closes; it stays at its default if the form is closed
    ''' without any of the handlers below running.
    ''' </summary>
    Friend ReturnedResult As ACTRecords.DuplicateTreatmentResult
    ''' <summary>
    ''' Set to the Tag of a duplicate row, the existing record object, only on UpdatedExisting or on
    ''' NoImportEver with a marked replacement.
    ''' </summary>
    Friend ReturnedRecord
    ''' <summary>
    ''' The duplicate row shown in bold as the replacement; Nothing while none is marked.
    ''' </summary>
    Private liIdentifiedAsReplacement As ListViewItem

    Sub New(ByVal form As AutoForms.AutoFormV2, ByVal afr As AutoForms.FormResult, ByVal lst As System.Collections.Generic.List(Of Guid), ByVal DuplicateCheckFields As String, ByVal tt As ACTExpo.ACTFunctions.TableType, ByVal ct As ACTExpo.CustomTable, ByVal RecordNumberIdentification As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _currentForm = form
        _afr = afr
        _lstRecordIDs = lst
        _tt = tt
        _ct = ct
        _DuplicateCheckFields = DuplicateCheckFields

        ' Appends the identifier to the designer caption in parentheses, e.g. "42" adds " (42)".
        Me.Text += String.Format(" ({0})", RecordNumberIdentification)

    End Sub

    Private Sub frmDuplicate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DuplicateCheckMultiTableFields As List(Of ACTExpo.MultiTableField)

        ' An empty result means no configured field resolved to a descriptor; the Else branch then
        ' reports this, returns NoDecision and closes.
        DuplicateCheckMultiTableFields = GetDuplicateCheckFields(_DuplicateCheckFields, _tt, _ct)

        If DuplicateCheckMultiTableFields.Count > 0 Then
            ' One ascending criterion per check field, in list order, so the first field is the
            ' primary sort key.
            Dim SC(DuplicateCheckMultiTableFields.Count - 1) As SortCriteria

            For i As Integer = 0 To DuplicateCheckMultiTableFields.Count - 1
                SC(i) = New SortCriteria(DuplicateCheckMultiTableFields(i).FieldDescriptor, Global.System.ComponentModel.ListSortDirection.Ascending)
            Next

            Select Case _tt
                Case ACTExpo.ACTFunctions.TableType.Contacts
                    lstDuplicateRecords = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(SC, _lstRecordIDs.ToArray)
                Case ACTExpo.ACTFunctions.TableType.Companies
                    ' Companies and custom entities are fetched with Nothing instead of SC, so
                    ' their order is not set by the check fields.
                    lstDuplicateRecords = Plugin.ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, _lstRecordIDs.ToArray)
                Case ACTExpo.ACTFunctions.TableType.Groups
                    lstDuplicateRecords = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(SC, _lstRecordIDs.ToArray)
                Case ACTExpo.ACTFunctions.TableType.Opportunities
                    lstDuplicateRecords = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(SC, _lstRecordIDs.ToArray)
                Case ACTExpo.ACTFunctions.TableType.CustomEntities
                    If _ct IsNot Nothing Then lstDuplicateRecords = _ct.Manager.GetCustomEntitiesByID(Nothing, _lstRecordIDs.ToArray)
            End Select

            ' One match gives the singular wording; three matches give "one of these 3 records".
            If lstDuplicateRecords.Count = 1 Then
                lbWhichCouldBe.Text = "Which could be a duplicate of this record already in Act!:"
            Else
                lbWhichCouldBe.Text = String.Format("Which could be a duplicate of one of these {0} records already in Act!:", lstDuplicateRecords.count)
            End If

            ' Only the first three check fields get headers; with two fields, column 2 gets a
            ' blank header and the rows below get no third cell.
            If DuplicateCheckMultiTableFields.Count > 2 Then
                lvwDuplicates.Columns(2).Text = DuplicateCheckMultiTableFields(2).DisplayName
            Else
                lvwDuplicates.Columns(2).Text = ""
            End If
            If DuplicateCheckMultiTableFields.Count > 1 Then
                lvwDuplicates.Columns(1).Text = DuplicateCheckMultiTableFields(1).DisplayName
            Else
                lvwDuplicates.Columns(1).Text = ""
            End If
            If DuplicateCheckMultiTableFields.Count > 0 Then
                lvwDuplicates.Columns(0).Text = DuplicateCheckMultiTableFields(0).DisplayName
            Else
                lvwDuplicates.Columns(0).Text = ""
            End If

            ' The form-result view copies the same headers, so both lists line up column for
            ' column; both views need at least three columns.
            For dc = 0 To 2
                lvwRecord.Columns(dc).Text = lvwDuplicates.Columns(dc).Text
            Next

            For i As Integer = 0 To lstDuplicateRecords.Count - 1
                Dim lvwItem As ListViewItem = Nothing

                ' A null value shows EMPTY; otherwise the value is formatted through its database
                ' field descriptor, so a non-null blank value can still show as an empty cell.
                If DuplicateCheckMultiTableFields(0).FieldDescriptor.GetValue(lstDuplicateRecords(i)) IsNot Nothing Then
                    lvwItem = New ListViewItem(Display.FormatFieldValueForDisplay(DirectCast(DuplicateCheckMultiTableFields(0).FieldDescriptor, DBFieldDescriptor), lstDuplicateRecords(i)))
                Else
                    lvwItem = New ListViewItem(EMPTY)
                End If
                If DuplicateCheckMultiTableFields.Count > 1 Then
                    If DuplicateCheckMultiTableFields(1).FieldDescriptor.GetValue(lstDuplicateRecords(i)) IsNot Nothing Then
                        lvwItem.SubItems.Add(Display.FormatFieldValueForDisplay(DirectCast(DuplicateCheckMultiTableFields(1).FieldDescriptor, DBFieldDescriptor), lstDuplicateRecords(i)))
                    Else
                        lvwItem.SubItems.Add(EMPTY)
                    End If
                End If
                If DuplicateCheckMultiTableFields.Count > 2 Then
                    If DuplicateCheckMultiTableFields(2).FieldDescriptor.GetValue(lstDuplicateRecords(i)) IsNot Nothing Then
                        lvwItem.SubItems.Add(Display.FormatFieldValueForDisplay(DirectCast(DuplicateCheckMultiTableFields(2).FieldDescriptor, DBFieldDescriptor), lstDuplicateRecords(i)))
                    Else
                        lvwItem.SubItems.Add(EMPTY)
                    End If
                End If
                ' Compare, update and replacement read the record object back from this Tag.
                lvwItem.Tag = lstDuplicateRecords(i)

                lvwDuplicates.Items.Add(lvwItem)
            Next i

            ' Single row for the incoming form result, built to match the column order of the
            ' duplicates list.
            Dim liFormResult As New ListViewItem

            ' Schema fields are matched to check fields by display name, in check-field order; a
            ' check field with no matching schema field adds no cell, so later values move one
            ' column left.
            For Each mt As ACTExpo.MultiTableField In DuplicateCheckMultiTableFields
                For i As Integer = 0 To _afr.FieldSchema.Data.Count - 1
                    If _afr.FieldSchema.Data(i).DisplayName = mt.DisplayName Then
                        ' Formatted by the schema's field type; an empty string becomes EMPTY, so
                        ' once the first value is set the item text is never blank.
                        Dim S As String = Display.FormatValueForDisplay2(_afr.Data(i).Value, _afr.FieldSchema.Data(i).FieldType)

                        If S = String.Empty Then
                            S = EMPTY
                        End If

                        Try
                            ' The first matched value becomes column 0 and each later one a
                            ' subitem, so the fields fill the columns in order.
                            If liFormResult.Text = String.Empty Then
                                liFormResult.Text = S
                            Else
                                liFormResult.SubItems.Add(S)
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                Next
            Next mt
            ' A failure adding the row is swallowed, and the form stays open without the
            ' form-result line.
            Try
                lvwRecord.Items.Add(liFormResult)
            Catch expTryAdd As Exception
            End Try

            Try
                ' A service failure goes to Plugin.TreatConnectionIssues and leaves
                ' ChildrenResults as Nothing, which the checks below treat as having no children.
                ChildrenResults = Plugin.ServiceClient.GetFormResultChildrenResults(_afr.ID)
            Catch exT As Exception
                Plugin.TreatConnectionIssues(exT, False)
            End Try

            ' The replacement explanation appears only when the result has children.
            lbIdentify.Visible = ChildrenResults IsNot Nothing AndAlso ChildrenResults.Count > 0

            ' Replacement is offered when the result has children or names a non-empty parent
            ' result ID.
            btnReplacement.Visible = (ChildrenResults IsNot Nothing AndAlso ChildrenResults.Count > 0) OrElse
                                      (_afr.RelationToParent IsNot Nothing AndAlso _afr.RelationToParent.ParentResultID <> String.Empty)

            ' These stay disabled until exactly one duplicate is selected; SelectedIndexChanged
            ' enables them.
            btnReplacement.Enabled = False
            btnUpdateWithResult.Enabled = False
            btnCompare.Enabled = False
        Else
            MessageBox.Show("Unable to get the duplicate check fields!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            ' With no usable check fields there is nothing to compare, so the form closes at once
            ' with NoDecision.
            ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoDecision
            Me.Close()
        End If

    End Sub

    Private Sub btnNoImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoImport.Click
        'en mode vérif si on a du lourd on identifie
        If ChildrenResults IsNot Nothing AndAlso ChildrenResults.Count > 0 Then
            ' With children, NoImportEver needs either a marked replacement, which is returned as
            ' ReturnedRecord, or a confirmation from frmIdentifyParentRecord.
            If liIdentifiedAsReplacement Is Nothing Then
                Dim frmIdentifyParent As New frmIdentifyParentRecord
                ' On OK the form closes with ReturnedRecord left unset; otherwise it stays open,
                ' turns the label red and shows the replacement button so the user can mark a row.
                If frmIdentifyParent.ShowDialog = DialogResult.OK Then
                    ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoImportEver
                    Me.Close()
                Else
                    lbIdentify.ForeColor = Color.Red
                    btnReplacement.Visible = True
                    lvwDuplicates.Focus()
                End If
            Else
                ReturnedRecord = liIdentifiedAsReplacement.Tag
                ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoImportEver
                Me.Close()
            End If
        Else
            'ici s'il a un parent on identifie

            If _afr.RelationToParent IsNot Nothing AndAlso _afr.RelationToParent.ParentResultID <> String.Empty Then
                ' The same rule as for children: a marked replacement or a confirmation is needed
                ' before NoImportEver when a parent ID exists.
                If liIdentifiedAsReplacement Is Nothing Then
                    Dim frmIdentifyParent As New frmIdentifyParentRecord
                    If frmIdentifyParent.ShowDialog = DialogResult.OK Then
                        ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoImportEver
                        Me.Close()
                    Else
                        lbIdentify.ForeColor = Color.Red
                        btnReplacement.Visible = True
                        lvwDuplicates.Focus()
                    End If
                Else
                    ReturnedRecord = liIdentifiedAsReplacement.Tag
                    ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoImportEver
                    Me.Close()
                End If

            Else
                ' With no children and no parent, nothing needs to replace this result, so it
                ' closes directly.
                ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoImportEver
                Me.Close()
            End If
        End If
    End Sub

    Private Sub btnImportAnyway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportAnyway.Click
        ' ReturnedRecord is left unset here; the caller gets only the decision.
        ReturnedResult = ACTRecords.DuplicateTreatmentResult.ImportAnyway
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Leaves the decision open; the caller gets NoDecision just as when the check fields
        ' cannot be resolved.
        ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoDecision
        Me.Close()
    End Sub

    ''' <summary>
    ''' Acts as set or unset depending on the button caption, which MouseDown and a selection change keep in step with the
    ''' selection. The literal here must match the captions assigned elsewhere.
    ''' </summary>
    Private Sub mnuIdentify_Click(sender As Object, e As EventArgs) Handles mnuIdentify.Click
        If btnReplacement.Text = "Set as Replacement" Then
            'on met à jour en tant que replacement lorsqu'on ne veut pas importer

            If lvwDuplicates.SelectedItems.Count = 1 Then
                ' Resetting every row first keeps at most one row bold, the marked replacement.
                For Each lvwitem As ListViewItem In lvwDuplicates.Items
                    lvwitem.Font = New Font(lvwDuplicates.Font, FontStyle.Regular)
                Next

                lvwDuplicates.SelectedItems(0).Font = New Font(lvwDuplicates.Font, FontStyle.Bold)

                liIdentifiedAsReplacement = lvwDuplicates.SelectedItems(0)
                lbIdentify.Text = String.Format("{0} will serve as a Replacement Record if you click ""Do Not Import""", liIdentifiedAsReplacement.Text)
                mnuIdentify.Text = "Unset as Replacement"
                btnReplacement.Text = "Unset as Replacement"
            End If
        Else
            ' The unset branch does not check which row is selected; it runs only when the caption
            ' reads "Unset", which MouseDown shows only when the marked row is the selected one.
            If lvwDuplicates.SelectedItems.Count = 1 Then
                For Each lvwitem As ListViewItem In lvwDuplicates.Items
                    lvwitem.Font = New Font(lvwDuplicates.Font, FontStyle.Regular)
                Next

                liIdentifiedAsReplacement = Nothing
                lbIdentify.Text = sLabel
                mnuIdentify.Text = "Set as Replacement"
                btnReplacement.Text = "Set as Replacement"
            End If
        End If

        ' Focus returns to the list so that the selection, and with it the captions, stays active.
        lvwDuplicates.Focus()
    End Sub

    Private Sub lvwDuplicates_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lvwDuplicates.MouseDoubleClick
        ' A left double-click acts like Compare on the row that is selected.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnCompare_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub lvwDuplicates_MouseDown(sender As Object, e As MouseEventArgs) Handles lvwDuplicates.MouseDown
        ' Uses neither argument, which lets SelectedIndexChanged call it with Nothing; "Unset"
        ' appears only when the single selected row is the marked replacement.
        If lvwDuplicates.SelectedItems.Count = 1 Then
            If liIdentifiedAsReplacement Is Nothing Then
                mnuIdentify.Text = "Set as Replacement"
                btnReplacement.Text = "Set as Replacement"
            Else
                If lvwDuplicates.SelectedItems(0) Is liIdentifiedAsReplacement Then
                    mnuIdentify.Text = "Unset as Replacement"
                    btnReplacement.Text = "Unset as Replacement"
                Else
                    mnuIdentify.Text = "Set as Replacement"
                    btnReplacement.Text = "Set as Replacement"
                End If
            End If
        End If
    End Sub

    Private Sub lvwDuplicates_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwDuplicates.SelectedIndexChanged
        ' All five actions need exactly one selected row; no selection or several disables them.
        mnuIdentify.Enabled = lvwDuplicates.SelectedItems.Count = 1
        btnReplacement.Enabled = lvwDuplicates.SelectedItems.Count = 1
        btnCompare.Enabled = lvwDuplicates.SelectedItems.Count = 1
        mnuUpdateWithResult.Enabled = lvwDuplicates.SelectedItems.Count = 1
        btnUpdateWithResult.Enabled = lvwDuplicates.SelectedItems.Count = 1
        ' Refreshes the Set/Unset captions for the new selection.
        lvwDuplicates_MouseDown(Nothing, Nothing)
    End Sub

    Private Sub btnCompare_Click(sender As Object, e As EventArgs) Handles btnCompare.Click
        If lvwDuplicates.SelectedItems.Count = 1 Then

            Dim lviDuplicate As ListViewItem = lvwDuplicates.SelectedItems(0)

            If lviDuplicate IsNot Nothing Then
                ' The Tag holds the existing record stored by Load.
                Dim record = lviDuplicate.Tag
                If record IsNot Nothing Then

                    Dim frmDetails_Merge As New frmDetailsAndMergeOptions(_currentForm, _afr, record, _tt, _ct, False)

                    ' On OK, NoDecision, UpdatedExisting and NoImportEver are passed through and
                    ' close this form, with UpdatedExisting also returning the record; any other
                    ' value, or a dialog not closed with OK, leaves this form open.
                    If frmDetails_Merge.ShowDialog = DialogResult.OK Then
                        Select Case frmDetails_Merge.ReturnedResult
                            Case ACTRecords.DuplicateTreatmentResult.NoDecision
                                ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoDecision
                                Me.Close()
                            Case ACTRecords.DuplicateTreatmentResult.UpdatedExisting
                                ReturnedRecord = record
                                ReturnedResult = ACTRecords.DuplicateTreatmentResult.UpdatedExisting
                                Me.Close()
                            Case ACTRecords.DuplicateTreatmentResult.NoImportEver
                                ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoImportEver
                                Me.Close()
                        End Select
                    End If
                    ' Disposed on every path, because a form shown with ShowDialog is not disposed
                    ' when it closes.
                    frmDetails_Merge.Dispose()

                End If
            End If
        End If

        lvwDuplicates.Focus()
    End Sub

    Private Sub btnReplacement_Click(sender As Object, e As EventArgs) Handles btnReplacement.Click
        mnuIdentify_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuUpdateRecord_Click(sender As Object, e As EventArgs) Handles mnuUpdateWithResult.Click
        If lvwDuplicates.SelectedItems.Count = 1 Then

            Dim lviDuplicate As ListViewItem = lvwDuplicates.SelectedItems(0)

            Dim record = lviDuplicate.Tag
            If record IsNot Nothing Then

                ' No is the default button; the first cell of the selected row names the record in
                ' the prompt.
                If MessageBox.Show(String.Format("Are you sure you want to update '{0}' with the form result? The form result will be flagged as imported and the Duplicate Management window will close.", lvwDuplicates.SelectedItems(0).SubItems(0).Text), Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    ' The merge form is never shown; its load handler is called directly to fill
                    ' ListView1 and ListView2, which must happen before UpdateRecord reads their
                    ' items.
                    Dim frmDetails_Merge As New frmDetailsAndMergeOptions(_currentForm, _afr, record, _tt, _ct, False)

                    frmDetails_Merge.frmMerge_Load(Nothing, Nothing)
                    frmDetails_Merge.UpdateRecord(frmDetails_Merge.ListView1.Items, frmDetails_Merge.ListView2.Items)
                    ' The update is taken as done as soon as UpdateRecord returns, so the form
                    ' closes reporting the record as updated.
                    ReturnedRecord = record
                    ReturnedResult = ACTRecords.DuplicateTreatmentResult.UpdatedExisting
                    Me.Close()
                End If
            End If
        End If
    End Sub

    Private Sub btnUpdateWithResult_Click(sender As Object, e As EventArgs) Handles btnUpdateWithResult.Click
        ' Shares the confirmation and update path with the context-menu item.
        mnuUpdateRecord_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns one descriptor per resolvable entry in a field list such as "Contact | Last
    ''' Name,Contact | City"; unresolved entries are dropped, so the list can be shorter than the
    ''' input, and an empty input gives an empty list.
    ''' </summary>
    Private Function GetDuplicateCheckFields(ByVal duplicateCheckFields As String, ByVal tt As ACTExpo.ACTFunctions.TableType, ByVal ct As ACTExpo.CustomTable) As System.Collections.Generic.List(Of ACTExpo.MultiTableField)
        Dim mtFields As New System.Collections.Generic.List(Of ACTExpo.MultiTableField)

        If duplicateCheckFields <> String.Empty Then

            'duplicateCheckFields contains all fields separated by ","
            Dim duplicateCheckFieldsArr() As String = duplicateCheckFields.Split(",")
            Dim idx As Integer

            For idx = 0 To duplicateCheckFieldsArr.GetUpperBound(0)
                ' "Contact | Last Name" becomes "Contact.Last Name", the dotted form passed to the
                ' display-name lookups.
                Dim sField As String = duplicateCheckFieldsArr(idx).Replace(" | ", ".")


                ' sFields(1), the part after the first dot, is the bare display name used by the
                ' fallback scans and by custom tables.
                Dim sFields() As String = sField.Split(".")
                Dim descriptor As Object = Nothing

                Select Case tt
                    Case ACTExpo.ACTFunctions.TableType.Contacts
                        Try
                            descriptor = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(sField, Act.Framework.MutableEntities.FieldNameType.DisplayName)
                        Catch ex As Exception
                            ' When the direct lookup throws, the first contact field whose display
                            ' name equals the bare name is used.
                            For Each t In Plugin.ACTAPPL.ActFramework.Contacts.GetFieldDescriptors
                                If t.DisplayName = sFields(1) Then
                                    descriptor = t
                                    Exit For
                                End If
                            Next
                        End Try
                    Case ACTExpo.ACTFunctions.TableType.Companies
                        Try
                            descriptor = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptor(sField, Act.Framework.MutableEntities.FieldNameType.DisplayName)
                        Catch ex As Exception
                            For Each t In Plugin.ACTAPPL.ActFramework.Companies.GetFieldDescriptors
                                If t.DisplayName = sFields(1) Then
                                    descriptor = t
                                    Exit For
                                End If
                            Next
                        End Try
                    Case ACTExpo.ACTFunctions.TableType.Groups
                        Try
                            descriptor = Plugin.ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor(sField, Act.Framework.MutableEntities.FieldNameType.DisplayName)
                        Catch ex As Exception
                            For Each t In Plugin.ACTAPPL.ActFramework.Groups.GetFieldDescriptors
                                If t.DisplayName = sFields(1) Then
                                    descriptor = t
                                    Exit For
                                End If
                            Next
                        End Try

                    Case ACTExpo.ACTFunctions.TableType.Opportunities
                        Try
                            descriptor = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunityFieldDescriptor(sField, Act.Framework.MutableEntities.FieldNameType.DisplayName)
                            ' For opportunities, the scan also runs after a successful lookup, and
                            ' without Exit For the last descriptor whose display name equals the
                            ' bare name replaces the looked-up one.
                            For Each t In Plugin.ACTAPPL.ActFramework.Opportunities.GetFieldDescriptors
                                If t.DisplayName = sFields(1) Then
                                    descriptor = t
                                End If
                            Next
                        Catch ex As Exception
                            For Each t In Plugin.ACTAPPL.ActFramework.Opportunities.GetFieldDescriptors
                                If t.DisplayName = sFields(1) Then
                                    descriptor = t
                                    Exit For
                                End If
                            Next
                        End Try
                    Case ACTExpo.ACTFunctions.TableType.CustomEntities
                        Try
                            ' Custom tables are searched by the bare display name only; an
                            ' exception leaves descriptor as Nothing and the field is skipped.
                            descriptor = ct.GetFieldDescriptor(sFields(1), False)
                        Catch ex As Exception
                        End Try
                End Select

                ' Skipped fields shift the later ones forward, so Load's first three columns come
                ' from the first three fields that resolve.
                If descriptor IsNot Nothing Then
                    mtFields.Add(New ACTExpo.MultiTableField(descriptor, tt, Nothing))
                End If
            Next
        End If

        Return mtFields
    End Function

End Class
