' Shows how a submitted web form result would change an existing record of one table type, and
' lets the user choose which parts to apply before returning a duplicate-handling decision. The
' constructor only stores its inputs. The Load handler fills ListView1 with field rows tagged with
' field descriptors, plus optional relationship and attachment rows, and fills ListView2 with
' secondary-record groups. The import buttons pass all rows or only the checked rows to
' UpdateRecord, which acts on each row's Tag type, saves the record, treats secondary records,
' writes a note of failures and sets ReturnedResult. Load must run before UpdateRecord, because
' resultData and importData are only filled there.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo

''' <summary>
''' Every handler shares the fields set by the constructor and the Load handler, and the caller
''' reads ReturnedResult after the dialog closes.
''' </summary>
Public Class frmDetailsAndMergeOptions
    Private _currentForm As AutoFormV2
    Private _afr As FormResult
    ''' <summary>
    ''' Kept in the same order as _afr.Data, so position i also matches _afr.FieldSchema.Data(i) in
    ''' the Load loop and the row index that UpdateRecord reads back from each row's Text.
    ''' </summary>
    Private resultData As List(Of FormResultData)
    ''' <summary>
    ''' Typed Object and used through late binding; the handlers cast it to a contact, company,
    ''' group or opportunity according to _tt, so its real type must agree with _tt.
    ''' </summary>
    Private _record As Object
    Private _tt As TableType
    ''' <summary>
    ''' Only read when _tt is CustomTable; it may be Nothing, and then custom table fields get no
    ''' rows.
    ''' </summary>
    Private _ct As CustomTable
    ''' <summary>
    ''' Only changes the window caption; the rows and actions are the same either way.
    ''' </summary>
    Private _ForValidationImport As Boolean
    ''' <summary>
    ''' Filled once in Load. Its SecondaryImportData becomes the ListView2 rows, and the whole
    ''' object is passed again to TreatSecondaryRecord in UpdateRecord.
    ''' </summary>
    Private importData As MultipleRecordImportData
    ''' <summary>
    ''' Starts as NoDecision, so closing through Cancel or the window frame leaves NoDecision.
    ''' UpdateRecord sets UpdatedExisting, btnDoNotImport sets NoImportEver and btnDoNotImportNow
    ''' sets NoDecision.
    ''' </summary>
    Friend ReturnedResult As ACTRecords.DuplicateTreatmentResult = ACTRecords.DuplicateTreatmentResult.NoDecision

    ''' <summary>
    ''' Only stores the inputs; no lookups or list building happen until the Load event.
    ''' </summary>
    Public Sub New(ByVal form As AutoFormV2, ByVal afr As FormResult, ByVal Record As Object, ByVal tt As TableType, ByVal ct As CustomTable, ByVal ForValidationImport As Boolean)

        ' Cet appel est requis pour concepteurs.
        InitializeComponent()

        ' Ajoutez du code d'initialisation après l'appel InitializeComponent().
        _currentForm = form
        _afr = afr
        _record = Record
        _tt = tt
        _ct = ct
        _ForValidationImport = ForValidationImport
    End Sub

    Friend Sub frmMerge_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fullNameAdded As Boolean = False

        ' Computed before any rows exist, because its secondary data is needed for ListView2 at
        ' the end of this handler.
        importData = ACTRecords.GetImportData(_afr, _currentForm, _tt)
        'The problem here, is that the form result data will be erased as soon as this dialog is closed.
        'We need to deep copy those values to send back later.
        resultData = New List(Of FormResultData)
        ' Each new FormResultData carries only Value; no other property is copied. The list is
        ' later edited (the full-name step overwrites one entry), and the edit stays in this copy.
        For Each fdr As FormResultData In _afr.Data
            Dim newINRD As New FormResultData
            newINRD.Value = fdr.Value
            resultData.Add(newINRD)
        Next

        ' Only the caption changes in validation mode; the same rows are built below.
        If _ForValidationImport Then
            Me.Text = "Validation Result Details"
        End If

        ' The loop index i becomes the row's Text and is later the key back into resultData.
        ' resultData(i) is read for each matched field, so _afr.Data must have at least as many
        ' entries as the schema has matched fields.
        For i As Integer = 0 To _afr.FieldSchema.Data.Count - 1
            Dim d As Object = Nothing
            Dim dbCheck As FieldSchemaData = _afr.FieldSchema.Data(i)

            ' A Nothing schema entry leaves d as Nothing, so no row is added for that index.
            If dbCheck IsNot Nothing Then
                Dim displayName As String = dbCheck.DisplayName
                Debug.Print(dbCheck.DisplayName)
                'Preprocessing the displayName to make sure no regression is introduced.
                If displayName.Contains(" | ") = False Then
                    ' For example, a display name of "Email" becomes "Contact | Email", so names
                    ' without a table part are treated as contact fields by the lookup below.
                    displayName = String.Format("Contact{0}{1}", " | ", displayName)
                End If
                Dim formTT As TableType
                Try
                    ' Any failure to get the table name or table type is swallowed; such a field
                    ' then normally gets no descriptor and no row.
                    formTT = GetTableTypeFromTableFriendlyName(ACTExpo.MultiTableField.GetTableNameFromDisplayName(displayName))
                Catch ex As Exception
                End Try

                ' Only fields that belong to the record's own table become rows; a "Company | ..."
                ' field, for instance, is left out when a contact is being updated.
                If formTT = _tt Then
                    Select Case _tt
                        Case TableType.Contact
                            Try
                                ' A lookup that throws leaves d as Nothing, so a field unknown to
                                ' the database is skipped without any message. The same holds for
                                ' each case below.
                                d = ACTAPPL.ActFramework.Contacts.GetFieldDescriptor(_afr.FieldSchema.Data(i).RealName, True)
                            Catch ex As Exception
                            End Try
                        Case TableType.Company
                            Try
                                d = ACTAPPL.ActFramework.Companies.GetFieldDescriptor(_afr.FieldSchema.Data(i).RealName, True)
                            Catch ex As Exception
                            End Try
                        Case TableType.Group
                            Try
                                d = ACTAPPL.ActFramework.Groups.GetFieldDescriptor(_afr.FieldSchema.Data(i).RealName, True)
                            Catch ex As Exception
                            End Try
                        Case TableType.Opportunity
                            Try
                                d = ACTAPPL.ActFramework.Opportunities.GetFieldDescriptor(_afr.FieldSchema.Data(i).RealName, True)
                            Catch ex As Exception
                            End Try
                        ' This case has no body, so d stays Nothing and fields of this table type
                        ' never get rows.
                        Case TableType.Case
                        Case TableType.CustomTable
                            ' Custom table descriptors come from the CustomTable object passed to
                            ' the constructor, not from the framework's fixed tables.
                            If _ct IsNot Nothing Then
                                Try
                                    d = _ct.GetFieldDescriptor(_afr.FieldSchema.Data(i).RealName, True)
                                Catch ex As Exception
                                End Try
                            End If
                    End Select
                End If
            End If

            If d IsNot Nothing Then
                ' Column 0 shows the checkbox. The Text holds the schema index as a string, and
                ' UpdateRecord turns it back into a resultData index with CInt.
                Dim lvi As New ListViewItem(CStr(i))
                ' Columns are: index/checkbox, field name, value to import, and the record's
                ' current value when one exists.
                lvi.SubItems.Add(d.DisplayName)

                Dim checkFirstName As Boolean = False
                ' A Nothing value still produces a tagged row with an empty import column, so
                ' importing that row writes Nothing into the field.
                If resultData(i).Value IsNot Nothing Then
                    ' If anything in this block throws, the row is still added below with its
                    ' original descriptor, but without an import-value column.
                    Try
                        ' First and last name are merged into one row. For example, with first
                        ' name at index 3 and last name at index 4, row "3" shows the full name,
                        ' resultData(3) is set to it, and index 4 adds no row.
                        If d.name = FIRSTNAME_REALFIELDNAME OrElse d.name = LASTNAME_REALFIELDNAME Then
                            If fullNameAdded = False Then
                                Dim fullname As String = GetFullContactNameToImport(_afr.FieldSchema.Data, resultData)
                                ' Replacing d makes both the row Tag and the current-value column
                                ' refer to the full-name field. UpdateRecord then recognises the
                                ' row by this descriptor's name and writes it as a string.
                                d = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(FULLNAME_REALFIELDNAME, True)
                                lvi.SubItems.Add(fullname)
                                ' Overwrites the field display name set a few lines above with the
                                ' table label for the merged row.
                                lvi.SubItems(1).Text = "Contact"
                                ' The merged string is stored at the first name field's index,
                                ' because that is the index UpdateRecord will read back for this
                                ' row.
                                resultData(i).Value = fullname
                                fullNameAdded = True
                            Else
                                ' The second of the two name fields only raises this flag, so that
                                ' field's row is dropped below.
                                checkFirstName = True
                            End If
                        Else
                            'Standard behavior when processing a field result data regardless of what kind of data it is.
                            lvi.SubItems.Add(Display.FormatValueForDisplay1(resultData(i).Value, d.ACTFieldType))
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    lvi.SubItems.Add("")
                End If
                ' A flagged row is discarded here, before it gets a Tag or is added to the list.
                If checkFirstName Then
                    checkFirstName = False
                Else
                    If _record IsNot Nothing Then 'Added to avoid null exceptions when adding secondary records included in the same mapping of the same form.
                        ' When the current value is Nothing, no fourth column is added, so the row
                        ' shows only three columns.
                        If d.GetValue(_record) IsNot Nothing Then
                            lvi.SubItems.Add(Display.FormatFieldValueForDisplay(d, _record))
                        End If
                    End If
                    ' A descriptor Tag sends this row to UpdateRecord's field-value branch.
                    lvi.Tag = d
                    ListView1.Items.Add(lvi)
                End If
            End If
        Next i

        ' A relationship row is only considered when the form result names a parent record by ID.
        If _afr.RelationToParent IsNot Nothing AndAlso _afr.RelationToParent.ClientDBParentID IsNot Nothing Then

            Dim ParentIDs As Guid() = Nothing
            ' A malformed ID string is swallowed, which leaves ParentIDs as Nothing, and then no
            ' relationship row is shown.
            Try
                ParentIDs = {New Guid(_afr.RelationToParent.ClientDBParentID)}
            Catch ex As Exception
            End Try
            If ParentIDs IsNot Nothing Then
                Dim relationData As ListViewItem = Nothing

                ' The outer case is the parent's table and the inner case is the record's table.
                ' Each handled pair shows a label, "+name" for the link to be added, and a summary
                ' of the record's current links. Any other pair leaves relationData as Nothing.
                Select Case CType(_afr.RelationToParent.ParentEntityType, TableType)
                    Case TableType.Contact
                        ' The lookup uses the single parent ID; if no contact is found, no row is
                        ' made.
                        Dim contacts As Act.Framework.Contacts.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, ParentIDs)
                        If contacts.Count > 0 Then
                            Select Case _tt
                                Case TableType.Company
                                    relationData = New ListViewItem("")
                                    relationData.SubItems.Add("Contacts")
                                    relationData.SubItems.Add(String.Format("+{0}", contacts(0).FullName))
                                    ' The cast requires _record to be a company whenever _tt is
                                    ' Company; the other branches depend on the same agreement.
                                    Dim Clist As Act.Framework.Contacts.ContactList = CType(_record, Act.Framework.Companies.Company).GetContacts(Nothing)
                                    If Clist.Count = 0 Then
                                        relationData.SubItems.Add("None")
                                    Else
                                        ' The summary depends on whether the parent is already
                                        ' linked. For example, 3 linked contacts including the
                                        ' parent give "3 contacts incl. <name>", and 1 unrelated
                                        ' contact gives "1 other contact"; the "s" is added only
                                        ' when the count is above 1.
                                        If Clist.Contains(contacts(0)) Then
                                            relationData.SubItems.Add(String.Format("{0} contact{1} incl. {2}", Clist.Count, IIf(Clist.Count > 1, "s", ""), contacts(0).FullName))
                                        Else
                                            relationData.SubItems.Add(String.Format("{0} other contact{1}", Clist.Count, IIf(Clist.Count > 1, "s", "")))
                                        End If
                                    End If
                                Case TableType.Group
                                    relationData = New ListViewItem("")
                                    relationData.SubItems.Add("Contacts")
                                    relationData.SubItems.Add(String.Format("+{0}", contacts(0).FullName))
                                    Dim Clist As Act.Framework.Contacts.ContactList = CType(_record, Act.Framework.Groups.Group).GetContacts(Nothing)
                                    If Clist.Count = 0 Then
                                        relationData.SubItems.Add("None")
                                    Else
                                        If Clist.Contains(contacts(0)) Then
                                            relationData.SubItems.Add(String.Format("{0} Contact{1} incl. {2}", Clist.Count, IIf(Clist.Count > 1, "s", ""), contacts(0).FullName))
                                        Else
                                            relationData.SubItems.Add(String.Format("{0} other contact{1}", Clist.Count, IIf(Clist.Count > 1, "s", "")))
                                        End If
                                    End If
                                Case TableType.Opportunity
                                    relationData = New ListViewItem("")
                                    relationData.SubItems.Add("Associated Contacts")
                                    relationData.SubItems.Add(String.Format("+{0}", contacts(0).FullName))
                                    Dim Clist As Act.Framework.Contacts.ContactList = CType(_record, Act.Framework.Opportunities.Opportunity).GetContacts(Nothing)
                                    If Clist.Count = 0 Then
                                        relationData.SubItems.Add("None")
                                    Else
                                        If Clist.Contains(contacts(0)) Then
                                            relationData.SubItems.Add(String.Format("{0} contact{1} incl. {2}", Clist.Count, IIf(Clist.Count > 1, "s", ""), contacts(0).FullName))
                                        Else
                                            relationData.SubItems.Add(String.Format("{0} other contact{1}", Clist.Count, IIf(Clist.Count > 1, "s", "")))
                                        End If
                                    End If
                            End Select
                        End If
                    Case TableType.Company
                        Dim companies As Act.Framework.Companies.CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, ParentIDs)
                        If companies.Count > 0 Then
                            Select Case _tt
                                Case TableType.Contact
                                    relationData = New ListViewItem("")
                                    relationData.SubItems.Add("Company")
                                    relationData.SubItems.Add(String.Format("{0}", companies(0).Name))
                                    ' For a contact, the row shows the parent company's name next
                                    ' to the contact's current Company field text, with no "+" and
                                    ' no count.
                                    relationData.SubItems.Add(CType(_record, Act.Framework.Contacts.Contact).Company)
                                Case TableType.Opportunity
                                    relationData = New ListViewItem("")
                                    relationData.SubItems.Add("Associated Companies")
                                    relationData.SubItems.Add(String.Format("+{0}", companies(0).Name))
                                    Dim comps As Act.Framework.Companies.CompanyList = CType(_record, Act.Framework.Opportunities.Opportunity).GetCompanies(Nothing)
                                    If comps.Count = 0 Then
                                        relationData.SubItems.Add("None")
                                    Else
                                        If comps.Contains(companies(0)) Then
                                            ' The suffix is chosen by count: 2 gives "2 companies
                                            ' incl. <name>" and 1 gives "1 company incl. <name>".
                                            relationData.SubItems.Add(String.Format("{0} compan{1} incl. {2}", comps.Count, IIf(comps.Count > 1, "ies", "y"), companies(0).Name))
                                        Else
                                            relationData.SubItems.Add(String.Format("{0} other compan{1}", comps.Count, IIf(comps.Count > 1, "ies", "y")))
                                        End If

                                    End If
                            End Select
                        End If
                    Case TableType.Group
                        Dim groups As Act.Framework.Groups.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, ParentIDs)
                        If groups.Count > 0 Then
                            Select Case _tt
                                Case TableType.Contact
                                    relationData = New ListViewItem("")
                                    relationData.SubItems.Add("Groups")
                                    relationData.SubItems.Add(String.Format("+{0}", groups(0).Name))
                                    ' Only static group membership of the contact is counted here.
                                    Dim groupList As Act.Framework.Groups.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByStaticContact(_record, Nothing)
                                    If groupList.Count = 0 Then
                                        relationData.SubItems.Add("None")
                                    Else
                                        If groupList.Contains(groups(0)) Then
                                            relationData.SubItems.Add(String.Format("{0} group{1} incl. {2}", groupList.Count, IIf(groupList.Count > 1, "s", ""), groups(0).Name))
                                        Else
                                            relationData.SubItems.Add(String.Format("{0} other group{1}", groupList.Count, IIf(groupList.Count > 1, "s", "")))
                                        End If
                                    End If
                                Case TableType.Opportunity
                                    relationData = New ListViewItem("")
                                    relationData.SubItems.Add("Associated Groups")
                                    relationData.SubItems.Add(String.Format("+{0}", groups(0).Name))
                                    Dim groupList As Act.Framework.Groups.GroupList = CType(_record, Act.Framework.Opportunities.Opportunity).GetGroups(Nothing)
                                    If groupList.Count = 0 Then
                                        relationData.SubItems.Add("None")
                                    Else
                                        If groupList.Contains(groups(0)) Then
                                            relationData.SubItems.Add(String.Format("{0} group{1} incl. {2}", groupList.Count, IIf(groupList.Count > 1, "s", ""), groups(0).Name))
                                        Else
                                            relationData.SubItems.Add(String.Format("{0} other group{1}", groupList.Count, IIf(groupList.Count > 1, "s", "")))
                                        End If
                                    End If
                            End Select
                        End If
                    Case TableType.Opportunity
                        Dim opps As Act.Framework.Opportunities.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, ParentIDs)
                        If opps.Count > 0 Then
                            Select Case _tt
                                Case TableType.Contact
                                    relationData = New ListViewItem("")
                                    relationData.SubItems.Add("Opportunities")
                                    relationData.SubItems.Add(String.Format("+{0}", opps(0).Name))
                                    ' _record.ID is resolved through late binding on the Object
                                    ' field.
                                    Dim oppList As Act.Framework.Opportunities.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByContact(_record.ID, Nothing, Nothing)
                                    If oppList.Count = 0 Then
                                        relationData.SubItems.Add("None")
                                    Else
                                        If oppList.Contains(opps(0)) Then
                                            relationData.SubItems.Add(String.Format("{0} opp{1} incl. {2}", oppList.Count, IIf(oppList.Count > 1, "s", ""), opps(0).Name))
                                        Else
                                            relationData.SubItems.Add(String.Format("{0} other opp{1}", oppList.Count, IIf(oppList.Count > 1, "s", "")))
                                        End If
                                    End If

                                Case TableType.Company
                                    relationData = New ListViewItem("")
                                    relationData.SubItems.Add("Opportunities")
                                    relationData.SubItems.Add(String.Format("+{0}", opps(0).Name))
                                    Dim oppList As Act.Framework.Opportunities.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByCompany(_record.ID, Nothing, Nothing)
                                    If oppList.Count = 0 Then
                                        relationData.SubItems.Add("None")
                                    Else
                                        If oppList.Contains(opps(0)) Then
                                            relationData.SubItems.Add(String.Format("{0} opp{1} incl. {2}", oppList.Count, IIf(oppList.Count > 1, "s", ""), opps(0).Name))
                                        Else
                                            relationData.SubItems.Add(String.Format("{0} other opp{1}", oppList.Count, IIf(oppList.Count > 1, "s", "")))
                                        End If
                                    End If
                                Case TableType.Group
                                    relationData = New ListViewItem("")
                                    relationData.SubItems.Add("Opportunities")
                                    relationData.SubItems.Add(String.Format("+{0}", opps(0).Name))
                                    Dim oppList As Act.Framework.Opportunities.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByGroup(_record.ID, Nothing, Nothing)
                                    If oppList.Count = 0 Then
                                        relationData.SubItems.Add("None")
                                    Else
                                        If oppList.Contains(opps(0)) Then
                                            relationData.SubItems.Add(String.Format("{0} opp{1} incl. {2}", oppList.Count, IIf(oppList.Count > 1, "s", ""), opps(0).Name))
                                        Else
                                            relationData.SubItems.Add(String.Format("{0} other opp{1}", oppList.Count, IIf(oppList.Count > 1, "s", "")))
                                        End If
                                    End If
                            End Select
                        End If
                End Select

                If relationData IsNot Nothing Then
                    ' UpdateRecord recognises this row by the type of its Tag and re-reads the
                    ' parent data from _afr rather than from the row.
                    relationData.Tag = _afr.RelationToParent
                    Me.ListView1.Items.Add(relationData)
                End If
            End If
        End If

        ' All attachments share one row; for example, 2 files show "2 attachments", and the Tag
        ' holds the whole list for UpdateRecord.
        If _afr.Attachments IsNot Nothing AndAlso _afr.Attachments.Count > 0 Then
            Dim relationData As New ListViewItem("")
            relationData.SubItems.Add("")
            relationData.SubItems.Add(String.Format("{0} attachment{1}", _afr.Attachments.Count, IIf(_afr.Attachments.Count > 1, "s", "")))
            relationData.SubItems.Add("")
            relationData.Tag = _afr.Attachments
            Me.ListView1.Items.Add(relationData)
        End If

        ' Each ListView2 row is one group of secondary records, keyed by record type. Rows start
        ' checked, so both import buttons include them unless the user unchecks them.
        If importData.SecondaryImportData.Count > 0 Then 'Adding the secondary records information
            For Each secondaryRecords As KeyValuePair(Of String, List(Of SingleRecordImportData)) In importData.SecondaryImportData
                Dim secData As New ListViewItem("")
                secData.Tag = secondaryRecords
                secData.SubItems.Add(secondaryRecords.Key) 'Type of record is the Key
                secData.Checked = True
                ListView2.Items.Add(secData)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Scans the schema in step with resultData. Prefix and suffix are matched by DisplayName, and
    ''' first and last name by RealName; a later match of the same kind overwrites an earlier one.
    ''' For example, prefix "Dr", first "Ann", last "Lee" and suffix "Jr" give "Dr Ann Lee Jr".
    ''' </summary>
    Private Function GetFullContactNameToImport(ByVal schemaData As List(Of FieldSchemaData), ByVal resultData As List(Of FormResultData)) As String
        Dim FullName As String = Nothing

        Dim firstName As String = Nothing
        Dim lastName As String = Nothing
        Dim prefix As String = Nothing
        Dim suffix As String = Nothing

        For i As Integer = 0 To schemaData.Count - 1
            ' Because the prefix test comes first in the ElseIf chain, a field matching the prefix
            ' display name is never also taken as a first name.
            If schemaData(i).DisplayName = FIRSTNAME_PREFIX Then
                ' A prefix or suffix with no value gives an empty string. For first and last
                ' names, Value.ToString throws when a matched field has no value. Inside
                ' frmMerge_Load that exception is caught by the surrounding Try, so no full name
                ' is set.
                prefix = Convert.ToString(resultData(i).Value)
                If prefix <> String.Empty Then
                    prefix = String.Format("{0} ", prefix)
                End If
            ElseIf schemaData(i).DisplayName = LASTNAME_SUFFIX Then
                suffix = Convert.ToString(resultData(i).Value)
                If suffix <> String.Empty Then
                    suffix = String.Format(" {0}", suffix)
                End If
            ElseIf schemaData(i).RealName = FIRSTNAME_REALFIELDNAME Then
                firstName = resultData(i).Value.ToString
            ElseIf schemaData(i).RealName = LASTNAME_REALFIELDNAME Then
                lastName = resultData(i).Value.ToString
            End If
        Next i

        ' Trim removes the joining space when one part is missing; first name "Ann" with no last
        ' name gives "Ann".
        FullName = Trim(String.Format("{0} {1}", firstName, lastName))

        'Taking care of the Prefix and Suffix
        If prefix <> String.Empty OrElse suffix <> String.Empty Then
            ' String comparison in VB treats Nothing as equal to an empty string, so when neither
            ' a prefix nor a suffix field was found this step is skipped, and a Nothing part
            ' formats as empty.
            FullName = String.Format("{0}{1}{2}", prefix, FullName, suffix)
        End If

        Return FullName
    End Function


    Private Sub btnImportAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportAll.Click
        ' Passes every row of both lists whatever their check state, including unchecked secondary
        ' groups.
        UpdateRecord(ListView1.Items, ListView2.Items)
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        ' With nothing checked, nothing happens and the dialog stays open; the ItemChecked handler
        ' also keeps this button disabled in that state.
        If ListView1.CheckedItems.Count + ListView2.CheckedItems.Count > 0 Then
            UpdateRecord(ListView1.CheckedItems, ListView2.CheckedItems)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Leaves ReturnedResult unchanged, which is NoDecision unless it was set earlier.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The parameters are Object so that both full item collections and checked-item collections
    ''' can be passed and used through late-bound Count and indexing. Field, relationship and
    ''' attachment rows are applied first, then the record is saved once, then secondary records are
    ''' treated, failures are noted, the view is refreshed and the result is set.
    ''' </summary>
    Friend Sub UpdateRecord(ByVal lst1 As Object, ByVal lst2 As Object)
        Dim Notes As New List(Of String)
        ' An empty collection gives an upper bound of -1, so the loop is skipped, but the record
        ' is still saved and the success message still shown.
        Dim upperbound As Integer = lst1.Count - 1
        For i As Integer = 0 To upperbound
            Dim item As ListViewItem = lst1(i)
            Dim descInfo As Object = item.Tag
            If TypeOf descInfo Is Act.Framework.ComponentModel.DBFieldDescriptor Then
                ' Relies on Load having set each field row's Text to its schema index.
                Dim resultDataIndex As Integer = CInt(item.Text)
                Dim valueToImport As Object = resultData(resultDataIndex).Value
                If descInfo.Name = FULLNAME_REALFIELDNAME Then
                    ' The merged full-name row bypasses FormatValue and is written as a string,
                    ' truncated to fit by the called helper.
                    ACTExpo.FieldManager.WriteStringWithTruncate(descInfo, _record, valueToImport.ToString, Nothing)
                Else
                    ' FormatValue gets the shared Notes list, so any messages it adds end up in
                    ' the single note written at the end.
                    ACTRecords.FormatValue(valueToImport, descInfo, Notes)
                    If descInfo.ACTFieldType = Act.Framework.Database.FieldDataType.Phone Then
                        ' Phone fields go through a separate helper instead of a plain SetValue.
                        ACTRecords.SetPhoneFieldValue(descInfo, _record, valueToImport)
                    Else
                        ' A value that cannot be set is skipped and noted, and the remaining rows
                        ' are still applied.
                        Try
                            descInfo.SetValue(_record, valueToImport)
                        Catch ex As Exception
                            Notes.Add(String.Format("Value '{0}' entered in field '{1}' could not be imported by Automatic Web Forms: {2}", valueToImport, descInfo.DisplayName, ex.Message))
                        End Try
                    End If
                End If
            ElseIf TypeOf descInfo Is FormResultRelationship Then
                'This one is a relationship update because this matches the tag property we assigned when setting up the display list.
                If _afr.RelationToParent IsNot Nothing AndAlso _afr.RelationToParent.ClientDBParentID IsNot Nothing Then
                    ' The parent ID is parsed again here, exactly as in Load; a malformed ID does
                    ' nothing.
                    Dim tt As TableType = _afr.RelationToParent.ParentEntityType
                    Dim ids As Guid() = Nothing
                    Try
                        ids = {New Guid(_afr.RelationToParent.ClientDBParentID)}
                    Catch ex As Exception
                    End Try
                    If ids IsNot Nothing Then
                        Select Case tt
                            Case TableType.Contact
                                Dim contacts As Act.Framework.Contacts.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, ids)
                                If contacts.Count > 0 Then
                                    Select Case _tt
                                        Case TableType.Group
                                            ' When the record is a group or company, the parent
                                            ' contacts are appended to the record itself.
                                            CType(_record, Act.Framework.Groups.Group).AppendStaticContacts(contacts)
                                        Case TableType.Company
                                            CType(_record, Act.Framework.Companies.Company).AppendStaticContacts(contacts)
                                        Case TableType.Opportunity
                                            CType(_record, Act.Framework.Opportunities.Opportunity).UpdateContacts(ids, Nothing)
                                    End Select
                                End If
                            Case TableType.Company
                                Dim companies As Act.Framework.Companies.CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, ids)
                                If companies.Count > 0 Then
                                    Select Case _tt
                                        Case TableType.Contact
                                            ' When the record is a contact, it is wrapped as a
                                            ' one-item list and appended to the parent company's
                                            ' static contacts.
                                            companies(0).AppendStaticContacts(ACTAPPL.ActFramework.Contacts.GetContactAsContactList(_record))
                                        Case TableType.Opportunity
                                            CType(_record, Act.Framework.Opportunities.Opportunity).UpdateCompanies(ids, Nothing)
                                    End Select
                                End If
                            Case TableType.Group
                                Dim groups As Act.Framework.Groups.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, ids)
                                If groups.Count > 0 Then
                                    Select Case _tt
                                        Case TableType.Contact
                                            groups(0).AppendStaticContacts(ACTAPPL.ActFramework.Contacts.GetContactAsContactList(_record))
                                        Case TableType.Opportunity
                                            CType(_record, Act.Framework.Opportunities.Opportunity).UpdateGroups(ids, Nothing)
                                    End Select
                                End If
                            Case TableType.Opportunity
                                Dim opportunities As Act.Framework.Opportunities.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, ids)
                                If opportunities.Count > 0 Then
                                    ' When the parent is an opportunity, the link is made from the
                                    ' parent's side using the record's own ID.
                                    Dim oppIDs As Guid() = New Guid() {_record.ID}
                                    Select Case _tt
                                        Case TableType.Contact
                                            opportunities(0).UpdateContacts(oppIDs, Nothing)
                                        Case TableType.Company
                                            opportunities(0).UpdateCompanies(oppIDs, Nothing)
                                        Case TableType.Group
                                            opportunities(0).UpdateGroups(oppIDs, Nothing)
                                    End Select
                                End If
                        End Select
                    End If
                End If
            ElseIf TypeOf descInfo Is List(Of FileAttachment) Then
                ' The Tag is the attachment list set in Load, and the attachments are added to the
                ' record.
                ACTRecords.AddAttachments(_record, descInfo)
            End If
        Next i
        ' A single save covers all field and relationship changes made to the record in the loop
        ' above.
        _record.update()

        If lst2.count > 0 Then
            ' Import settings are fetched from the service only when at least one secondary row
            ' was passed.
            Dim formImportSettings As FormImportSettings = Plugin.ServiceClient.GetImportSettings(_currentForm.ID)
            Dim upperboundX As Integer = lst2.Count - 1
            For i As Integer = 0 To upperboundX
                Dim item As ListViewItem = lst2(i)
                If item.Tag IsNot Nothing Then
                    Dim secData As KeyValuePair(Of String, List(Of SingleRecordImportData)) = item.Tag
                    ' Each secondary group is treated with the just-saved record as its primary
                    ' record, using the import data built in Load.
                    ACTRecords.TreatSecondaryRecord(secData, _record, Nothing, importData, formImportSettings.Data, Nothing)
                End If
            Next i
        End If

        If Notes.Count > 0 Then
            ' All messages become one note, one per line; two failed fields give one note with two
            ' lines.
            Dim note As String = Join(Notes.ToArray, Microsoft.VisualBasic.Constants.vbNewLine)
            ACTRecords.AddNote(note, _record)
        End If

        ACTAPPL.CurrentView.RefreshView()

        MessageBox.Show("The existing record has been successfully updated In Act!.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Reached only if none of the steps above throws, so the caller sees UpdatedExisting only
        ' after a completed update.
        ReturnedResult = ACTRecords.DuplicateTreatmentResult.UpdatedExisting
        Me.DialogResult = DialogResult.OK 'Will automatically close the dialog.
    End Sub

    ''' <summary>
    ''' Clicking the checkbox column header flips all rows when they share one state, and checks all
    ''' of them when the states are mixed. For example, three checked rows become unchecked, while
    ''' two checked and one unchecked all become checked. Only ListView1 is affected.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        'Selects ALL check boxes
        If Me.ListView1.Items.Count > 0 Then
            If e.Column = 0 Then
                Dim okToSwitchAll As Boolean = True
                ' The first row's state is the reference that every other row is compared against.
                Dim allChecked As Boolean = Me.ListView1.Items(0).Checked
                For Each item As ListViewItem In Me.ListView1.Items
                    If item.Checked <> allChecked Then
                        okToSwitchAll = False
                        Exit For
                    End If
                Next
                If okToSwitchAll Then
                    For Each item As ListViewItem In Me.ListView1.Items
                        item.Checked = Not allChecked
                    Next
                Else
                    For Each item As ListViewItem In Me.ListView1.Items
                        item.Checked = True
                    Next
                End If
            End If
        End If
    End Sub

    Private Sub ListView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles ListView1.ColumnWidthChanged
        'Prevents the checkboxes column from being resized.
        If e.ColumnIndex = 0 Then
            ' Setting the width raises this event again; the check stops that repeat once the
            ' width is already 20.
            If Me.ListView1.Columns(e.ColumnIndex).Width <> 20 Then
                Me.ListView1.Columns(0).Width = 20
            End If
        End If
    End Sub

    Private Sub ListView1_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles ListView1.ColumnWidthChanging
        'Prevents the checkboxes column from being resized.
        If e.ColumnIndex = 0 Then
            ' Cancelling blocks drag-resizing of the checkbox column; the ColumnWidthChanged
            ' handler restores the width after any other change.
            e.Cancel = True
        End If
    End Sub

    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked, ListView2.ItemChecked
        'Enables or disables the Import button based on the number of checked lines.
        Me.btnImport.Enabled = ListView1.CheckedItems.Count + ListView2.CheckedItems.Count > 0
    End Sub

    Private Sub btnDoNotImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDoNotImport.Click
        ' Both "do not import" buttons return OK, so the caller must use ReturnedResult to tell
        ' them apart; the record is not changed.
        ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoImportEver
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnDoNotImportNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDoNotImportNow.Click
        ' Differs from Cancel only by returning OK; the decision is left open.
        ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoDecision
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub mnuCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckAll.Click
        ' Only ListView1 rows change; each change raises ItemChecked, which updates the Import
        ' button.
        For Each item As ListViewItem In Me.ListView1.Items
            item.Checked = True
        Next
    End Sub

    Private Sub mnuUncheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUncheckAll.Click
        ' Secondary rows in ListView2 keep their check state.
        For Each item As ListViewItem In Me.ListView1.Items
            item.Checked = False
        Next
    End Sub
End Class
