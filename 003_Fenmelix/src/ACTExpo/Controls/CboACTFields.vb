' A combo box that lists the field descriptors of one ACT table type (contact, company, group,
' opportunity, product, custom, activity, history or note) so a user can pick a field. Each
' Populate or Populate2 call clears the list, fetches descriptors for the table set by
' TypeOfField, and passes each kept descriptor through AddItem, which applies the read-only rule.
' The data-type flags, drop-down filters and read-only flags are set through properties beforehand
' and take effect only at the next Populate call. Overloads can add a leading empty entry, drop
' fields by display name, or select a field by its internal name.
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.Classes
Imports Fenmelix.ACTExpo.Windows
Imports Fenmelix.ACTExpo.Windows.NoteSearch
Imports Fenmelix.ACTExpo.Windows.ACTProgress
Imports Fenmelix.ACTExpo.Windows.UseCustomField
Imports Fenmelix.ACTExpo.Classes.ActivitySeriesRecord
Imports Fenmelix.ACTExpo.Controls
Imports Act.Framework.ComponentModel
Imports System.ComponentModel
Imports Act.Framework.PickLists
Imports Act.Framework.Database

Namespace ACTExpo.Controls
    Partial Public Class CboACTFields
        ''' <summary>
        ''' Sizes the flag array to 18 slots, indices 0 to 17. Get_Include_List casts each index
        ''' straight to FieldDataType, and the Show…Fields properties between them use every index
        ''' from 0 to 17.
        ''' </summary>
        Private Const cMaxFieldDataTypes As Int16 = 18

#Region "Class Level Variables"
        ''' <summary>
        ''' One include flag per data type, indexed by the numeric value of FieldDataType. The
        ''' constructor sets every flag to True, so by default no data type is filtered out.
        ''' </summary>
        Private m_bShow(cMaxFieldDataTypes - 1) As Boolean
        ''' <summary>
        ''' The drop-down filters are tested in this order in each filtering loop. If both flags are
        ''' True, only the drop-down-only branch runs and this second flag has no effect.
        ''' </summary>
        Private m_bShowDropDownFieldsOnly As Boolean = False
        Private m_bShowWithoutDropDownFieldsOnly As Boolean = False
        ''' <summary>
        ''' Chooses which table the Populate methods query. It defaults to Contact until TypeOfField
        ''' is set.
        ''' </summary>
        Private m_FieldType As ACTFunctions.TableType = TableType.Contact
        ''' <summary>
        ''' Read by AddItem. When True, read-only descriptors are dropped unless the Record Manager
        ''' exception below applies.
        ''' </summary>
        Private m_bHideReadonlyFields As Boolean
        ''' <summary>
        ''' Lets the "Record Manager" field through even when read-only fields are hidden. It
        ''' matters only while m_bHideReadonlyFields is True.
        ''' </summary>
        Private m_bShowRecordManager As Boolean
#End Region

        Public Sub New()
            MyBase.New()

            InitializeComponent()

            ' DropDownList stops free typing, so the selection is always one of the added items or
            ' nothing.
            Me.DropDownStyle = ComboBoxStyle.DropDownList
            ' With Sorted on, each Items.Add inserts at its sorted position by display text, not
            ' at the end. The indices the selection loops assign to SelectedIndex are therefore
            ' positions after sorting, and an empty string entry sorts ahead of every field name.
            Me.Sorted = True

            ' Starts with every data type shown; the Show…Fields properties then turn individual
            ' types off.
            For i As Int16 = 0 To m_bShow.GetUpperBound(0)
                m_bShow(i) = True
            Next

            ' Items are descriptor objects, so the list shows each one's DisplayName, and sorting
            ' compares those names too.
            Me.DisplayMember = "DisplayName"

        End Sub

        ''' <summary>The data types whose flag is set, in data type order.</summary>
        Private Function Get_Include_List() As FieldDataType()
            Dim lst As New List(Of FieldDataType)
            For Ctr As Integer = 0 To m_bShow.GetUpperBound(0)
                ' For example, if only ShowYesNoFields (index 0) is False, the result holds the
                ' FieldDataType values 1 through 17. If all flags are False, the result is an
                ' empty array.
                If m_bShow(Ctr) Then lst.Add(CType(Ctr, FieldDataType))
            Next
            Return lst.ToArray()
        End Function

#Region "Public Methods"

        ''' <summary>
        ''' Queries the table chosen by m_FieldType, then applies either the drop-down-only filter,
        ''' the non-drop-down filter or no filter before AddItem. Activity fields come from
        ''' ActivityFieldManager, where the Populate2 overloads use ActivityFieldManager2.
        ''' </summary>
        <Obsolete("Use Populate2 instead (obsolete for activities only).")> _
        Public Sub Populate(ByVal ACTAPP As Act.UI.ActApplication)

            Dim aFieldDescriptors As Object() = Nothing
            ' The data-type list is passed only for contact, company, group, opportunity, product
            ' and custom tables. The activity, history and note branches ignore the Show…Fields
            ' flags.
            Dim aDataTypes As FieldDataType() = Get_Include_List()
            ' Clearing first makes each call replace the list rather than append to it.
            Items.Clear()

            Select Case m_FieldType
                Case TableType.Contact
                    aFieldDescriptors = ACTAPP.ActFramework.Contacts.GetFieldDescriptors(aDataTypes)
                Case TableType.Company
                    aFieldDescriptors = ACTAPP.ActFramework.Companies.GetFieldDescriptors(aDataTypes)
                Case TableType.Group
                    aFieldDescriptors = ACTAPP.ActFramework.Groups.GetFieldDescriptors(aDataTypes)
                Case TableType.Opportunity
                    aFieldDescriptors = ACTAPP.ActFramework.Opportunities.GetFieldDescriptors(aDataTypes)
                Case TableType.Product
                    ' Product fields come from the opportunity product manager's custom-entity
                    ' descriptors, not from Products.GetFieldDescriptors as in the exclusion
                    ' overloads.
                    aFieldDescriptors = ACTAPP.ActFramework.Products.OpportunityProductManager.GetCustomEntityFieldDescriptors(aDataTypes)
                Case TableType.Custom
                    ' A custom table is found only by its display name. With an empty name or no
                    ' match, aFieldDescriptors stays Nothing and the list stays empty.
                    If CustomTableName <> String.Empty Then
                        Dim toReturn As CustomTable = CustomTables.GetCustomTableByDisplayName(CustomTableName, ACTAPP)
                        If (toReturn IsNot Nothing) Then
                            aFieldDescriptors = toReturn.FieldDescriptors(aDataTypes).ToArray()
                        End If
                    End If
                Case TableType.Activity
                    ' Activity, history and note descriptors are fetched without the data-type
                    ' list, so no data-type filtering applies to them.
                    aFieldDescriptors = ActivityFieldManager.GetFieldDescriptors()
                Case TableType.History
                    aFieldDescriptors = ACTAPP.ActFramework.Histories.GetFieldDescriptors()
                Case TableType.Note
                    aFieldDescriptors = ACTAPP.ActFramework.Notes.GetFieldDescriptors()
            End Select

            ' Nothing here means an unknown custom table or a TableType with no case, such as Rep
            ' in this overload; the control is then left empty.
            If aFieldDescriptors IsNot Nothing Then
                For Each desc In aFieldDescriptors
                    ' desc is typed Object, so TableName, ColumnName and the conversion into
                    ' AddItem's DBFieldDescriptor parameter are resolved at run time.
                    If m_bShowDropDownFieldsOnly Then
                        'Only show drop down fields (fallthrough for opportunity stage process fields)
                        If ACTAPP.ActFramework.PickLists.GetPickList(desc) IsNot Nothing Then
                            'Include this desc (it is a pick list field)
                            AddItem(desc)
                        Else
                            'Check for special case
                            If desc.TableName.ToUpper() = "VWT_OPPORTUNITY_STAGE_PROCESS" Then
                                ' The stage and process columns of the opportunity stage/process
                                ' view have no pick list, yet are still let through as drop-down
                                ' fields. Comparing in upper case makes the match
                                ' case-insensitive, so "Stage" and "STAGE" both pass.
                                If desc.ColumnName.ToUpper() = "PROCESS" OrElse desc.ColumnName.ToUpper() = "STAGE" Then
                                    'Include this desc (it is a (stage/process) pick list field
                                    AddItem(desc)
                                End If
                            End If
                        End If
                    ElseIf m_bShowWithoutDropDownFieldsOnly Then
                        'Only show fields which are non-drop-down fields.
                        If ACTAPP.ActFramework.PickLists.GetPickList(desc) Is Nothing Then
                            'Include this desc (it does NOT have a pick list field)
                            AddItem(desc)
                        End If
                    Else        'Show all fields (no filter)
                        ' Neither drop-down flag is set, so only AddItem's read-only rule can
                        ' still drop the field.
                        AddItem(desc)
                    End If
                Next

            End If
        End Sub

        ''' <summary>
        ''' Same as the full overload without a leading empty entry.
        ''' </summary>
        Public Sub Populate2(ByVal ACTAPP As Act.UI.ActApplication)
            Populate2(ACTAPP, False)
        End Sub

        ''' <summary>
        ''' Matches the obsolete Populate except for three things: it can add an empty first entry,
        ''' it treats Rep like Opportunity, and it takes activity fields from ActivityFieldManager2.
        ''' </summary>
        Public Sub Populate2(ByVal ACTAPP As Act.UI.ActApplication, ByVal includeEmpty As Boolean)

            Dim aFieldDescriptors As Object() = Nothing
            Dim aDataTypes As FieldDataType() = Get_Include_List()
            Items.Clear()

            If (includeEmpty) Then
                ' The empty entry is a String, not a descriptor, so the selection loops below test
                ' each item's type before casting.
                Items.Add("")
            End If

            Select Case m_FieldType
                Case TableType.Contact
                    aFieldDescriptors = ACTAPP.ActFramework.Contacts.GetFieldDescriptors(aDataTypes)
                Case TableType.Company
                    aFieldDescriptors = ACTAPP.ActFramework.Companies.GetFieldDescriptors(aDataTypes)
                Case TableType.Group
                    aFieldDescriptors = ACTAPP.ActFramework.Groups.GetFieldDescriptors(aDataTypes)
                ' Rep is mapped to the opportunity field list only in the ActApplication overloads
                ' of Populate2 without exclusions. The other overloads leave the list empty for
                ' Rep.
                Case TableType.Opportunity, TableType.Rep
                    aFieldDescriptors = ACTAPP.ActFramework.Opportunities.GetFieldDescriptors(aDataTypes)
                Case TableType.Product
                    aFieldDescriptors = ACTAPP.ActFramework.Products.OpportunityProductManager.GetCustomEntityFieldDescriptors(aDataTypes)
                Case TableType.Custom
                    If CustomTableName <> String.Empty Then
                        Dim toReturn As CustomTable = CustomTables.GetCustomTableByDisplayName(CustomTableName, ACTAPP)
                        If (toReturn IsNot Nothing) Then
                            aFieldDescriptors = toReturn.FieldDescriptors(aDataTypes).ToArray()
                        End If
                    End If
                Case TableType.Activity
                    ' Activity fields here do not depend on ACTAPP.
                    aFieldDescriptors = ActivityFieldManager2.GetFieldDescriptors()
                Case TableType.History
                    aFieldDescriptors = ACTAPP.ActFramework.Histories.GetFieldDescriptors()
                Case TableType.Note
                    aFieldDescriptors = ACTAPP.ActFramework.Notes.GetFieldDescriptors()
            End Select

            If aFieldDescriptors IsNot Nothing Then
                For Each desc As Object In aFieldDescriptors
                    If m_bShowDropDownFieldsOnly Then
                        'Only show drop down fields (fallthrough for opportunity stage process fields)
                        If ACTAPP.ActFramework.PickLists.GetPickList(desc) IsNot Nothing Then
                            'Include this desc (it is a pick list field)
                            AddItem(desc)
                        Else
                            'Check for special case
                            If desc.TableName.ToUpper() = "VWT_OPPORTUNITY_STAGE_PROCESS" Then
                                If desc.ColumnName.ToUpper() = "PROCESS" OrElse desc.ColumnName.ToUpper() = "STAGE" Then
                                    'Include this desc (it is a (stage/process) pick list field
                                    AddItem(desc)
                                End If
                            End If
                        End If
                    ElseIf m_bShowWithoutDropDownFieldsOnly Then
                        'Only show fields which are non-drop-down fields.
                        If ACTAPP.ActFramework.PickLists.GetPickList(desc) Is Nothing Then
                            'Include this desc (it does NOT have a pick list field)
                            AddItem(desc)
                        End If
                    Else        'Show all fields (no filter)
                        AddItem(desc)
                    End If
                Next

            End If
        End Sub

        ''' <summary>
        ''' Framework-based variant for callers that hold an ACTFramework rather than an
        ''' ActApplication; it adds no empty entry.
        ''' </summary>
        Public Sub Populate2(ByVal ACTFM As Act.Framework.ACTFramework)
            Populate2(ACTFM, False)
        End Sub

        ''' <summary>
        ''' Mirrors the ActApplication overload, but uses ACTFM directly and has no Rep case.
        ''' </summary>
        Public Sub Populate2(ByVal ACTFM As Act.Framework.ACTFramework, ByVal includeEmpty As Boolean)

            Dim aFieldDescriptors As Object() = Nothing
            Dim aDataTypes As FieldDataType() = Get_Include_List()
            Items.Clear()

            If (includeEmpty) Then
                Items.Add("")
            End If

            Select Case m_FieldType
                Case TableType.Contact
                    aFieldDescriptors = ACTFM.Contacts.GetFieldDescriptors(aDataTypes)
                Case TableType.Company
                    aFieldDescriptors = ACTFM.Companies.GetFieldDescriptors(aDataTypes)
                Case TableType.Group
                    aFieldDescriptors = ACTFM.Groups.GetFieldDescriptors(aDataTypes)
                Case TableType.Opportunity
                    aFieldDescriptors = ACTFM.Opportunities.GetFieldDescriptors(aDataTypes)
                Case TableType.Product
                    aFieldDescriptors = ACTFM.Products.OpportunityProductManager.GetCustomEntityFieldDescriptors(aDataTypes)
                Case TableType.Custom
                    ' Custom tables are looked up through ActApplication elsewhere, so this
                    ' overload throws instead. By then Items is already cleared, and the empty
                    ' entry may already have been added.
                    Throw New Exception("Custom tables are not supported in this control")
                Case TableType.Activity
                    aFieldDescriptors = ActivityFieldManager2.GetFieldDescriptors()
                Case TableType.History
                    aFieldDescriptors = ACTFM.Histories.GetFieldDescriptors()
                Case TableType.Note
                    aFieldDescriptors = ACTFM.Notes.GetFieldDescriptors()
            End Select

            If aFieldDescriptors IsNot Nothing Then
                For Each desc As Object In aFieldDescriptors
                    If m_bShowDropDownFieldsOnly Then
                        'Only show drop down fields (fallthrough for opportunity stage process fields)
                        If ACTFM.PickLists.GetPickList(desc) IsNot Nothing Then
                            'Include this desc (it is a pick list field)
                            AddItem(desc)
                        Else
                            'Check for special case
                            If desc.TableName.ToUpper() = "VWT_OPPORTUNITY_STAGE_PROCESS" Then
                                If desc.ColumnName.ToUpper() = "PROCESS" OrElse desc.ColumnName.ToUpper() = "STAGE" Then
                                    'Include this desc (it is a (stage/process) pick list field
                                    AddItem(desc)
                                End If
                            End If
                        End If
                    ElseIf m_bShowWithoutDropDownFieldsOnly Then
                        'Only show fields which are non-drop-down fields.
                        If ACTFM.PickLists.GetPickList(desc) Is Nothing Then
                            'Include this desc (it does NOT have a pick list field)
                            AddItem(desc)
                        End If
                    Else        'Show all fields (no filter)
                        AddItem(desc)
                    End If
                Next

            End If
        End Sub

        ''' <summary>
        ''' Applies the read-only rule for every Populate path. With HideReadonly False every
        ''' descriptor is added; with it True, only writable fields and the permitted Record Manager
        ''' field are added.
        ''' </summary>
        Private Sub AddItem(ByVal f As DBFieldDescriptor)

            'Add a field to the collection--if we are not hiding the readonly field...
            If m_bHideReadonlyFields = False Then
                Items.Add(f)
            Else
                'We ARE hiding readonly fields; writable ones are always shown.
                If f.IsReadOnly = False Then
                    Items.Add(f)
                Else
                    'A readonly field is only shown if it is the record manager and we show it.
                    If f.DisplayName = "Record Manager" AndAlso m_bShowRecordManager = True Then
                        Items.Add(f)
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Fills the list, then selects the item whose internal Name equals the given name.
        ''' </summary>
        <Obsolete("Use Populate2 instead (obsolete for activities only).")> _
        Public Sub Populate(ByVal ACTAPP As Act.UI.ActApplication, ByVal InternalNameOfSelectedField As String)

            Populate(ACTAPP)
            If Items.Count > 0 Then
                ' Every item is checked. If several names match, the last match in sorted order
                ' wins; if none match, SelectedIndex is not set here.
                For i As Int32 = 0 To Items.Count - 1
                    ' Each item is cast without a type check, which holds because this Populate
                    ' never adds the empty string entry.
                    Dim f As DBFieldDescriptor = Items(i)
                    If f.Name = InternalNameOfSelectedField Then
                        SelectedIndex = i
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Same selection behavior as the three-argument overload, without the empty entry.
        ''' </summary>
        Public Sub Populate2(ByVal ACTAPP As Act.UI.ActApplication, ByVal InternalNameOfSelectedField As String)

            Populate2(ACTAPP, InternalNameOfSelectedField, False)
        End Sub

        ''' <summary>
        ''' Populates with the optional empty entry, then selects by internal name.
        ''' </summary>
        Public Sub Populate2(ByVal ACTAPP As Act.UI.ActApplication, ByVal InternalNameOfSelectedField As String, ByVal includeEmpty As Boolean)

            Populate2(ACTAPP, includeEmpty)
            If Items.Count > 0 Then
                For i As Int32 = 0 To Items.Count - 1
                    ' Skips the empty string entry, which would otherwise fail the cast to
                    ' DBFieldDescriptor.
                    If (TypeOf (Items(i)) Is DBFieldDescriptor) Then
                        Dim f As DBFieldDescriptor = Items(i)
                        If f.Name = InternalNameOfSelectedField Then
                            SelectedIndex = i
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Framework counterpart of the selection overload; it adds no empty entry.
        ''' </summary>
        Public Sub Populate2(ByVal ACTFM As Act.Framework.ACTFramework, ByVal InternalNameOfSelectedField As String)

            Populate2(ACTFM, InternalNameOfSelectedField, False)
        End Sub

        ''' <summary>
        ''' Shares the selection loop with the ActApplication version. A Custom TypeOfField throws
        ''' before any selection happens.
        ''' </summary>
        Public Sub Populate2(ByVal ACTFM As Act.Framework.ACTFramework, ByVal InternalNameOfSelectedField As String, ByVal includeEmpty As Boolean)

            Populate2(ACTFM, includeEmpty)
            If Items.Count > 0 Then
                For i As Int32 = 0 To Items.Count - 1
                    If (TypeOf (Items(i)) Is DBFieldDescriptor) Then
                        Dim f As DBFieldDescriptor = Items(i)
                        If f.Name = InternalNameOfSelectedField Then
                            SelectedIndex = i
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Excludes fields by display name and skips repeated display names. The drop-down flags
        ''' are not consulted in this path; only the data-type flags and AddItem's read-only rule
        ''' still apply.
        ''' </summary>
        <Obsolete("Use Populate2 instead (obsolete for activities only).")> _
        Public Sub Populate(ByVal ACTAPP As Act.UI.ActApplication, ByVal DisplayNamesOfFieldsToExclude As String())
            Dim sAllInOne As New System.Text.StringBuilder
            Dim aDataTypes As FieldDataType() = Get_Include_List()
            Dim i As Int32

            ' TypeOfField returns m_FieldType, so this assignment leaves the field type unchanged.
            m_FieldType = TypeOfField

            If DisplayNamesOfFieldsToExclude IsNot Nothing Then
                ' For example, {"Phone", "", "City"} builds "|Phone||City|". Empty names are
                ' skipped, and wrapping each name in pipes makes "|City|" match only whole names,
                ' never a substring of a longer name.
                For i = 0 To DisplayNamesOfFieldsToExclude.GetUpperBound(0)
                    If DisplayNamesOfFieldsToExclude(i) <> "" Then
                        'Add this exclusion to our big build
                        sAllInOne.Append("|").Append(DisplayNamesOfFieldsToExclude(i)).Append("|")
                    End If
                Next
            End If

            Dim aFieldDescriptors As Object() = Nothing

            Items.Clear()
            Select Case m_FieldType
                Case TableType.Contact
                    aFieldDescriptors = ACTAPP.ActFramework.Contacts.GetFieldDescriptors(aDataTypes)
                Case TableType.Company
                    aFieldDescriptors = ACTAPP.ActFramework.Companies.GetFieldDescriptors(aDataTypes)
                Case TableType.Group
                    aFieldDescriptors = ACTAPP.ActFramework.Groups.GetFieldDescriptors(aDataTypes)
                Case TableType.Opportunity
                    aFieldDescriptors = ACTAPP.ActFramework.Opportunities.GetFieldDescriptors(aDataTypes)
                Case TableType.Product
                    ' Product fields come from Products.GetFieldDescriptors here, unlike the
                    ' opportunity product manager used by the non-exclusion overloads.
                    aFieldDescriptors = ACTAPP.ActFramework.Products.GetFieldDescriptors(aDataTypes)
                Case TableType.Custom
                    If CustomTableName <> String.Empty Then
                        Dim toReturn As CustomTable = CustomTables.GetCustomTableByDisplayName(CustomTableName, ACTAPP)
                        If (toReturn IsNot Nothing) Then
                            ' The custom table's FieldDescriptors is read without the data-type
                            ' list, so the Show…Fields flags do not filter custom fields in this
                            ' path.
                            aFieldDescriptors = toReturn.FieldDescriptors.ToArray()
                        End If
                    End If
                Case TableType.Activity
                    aFieldDescriptors = ActivityFieldManager.GetFieldDescriptors()
                Case TableType.History
                    aFieldDescriptors = ACTAPP.ActFramework.Histories.GetFieldDescriptors()
                Case TableType.Note
                    aFieldDescriptors = ACTAPP.ActFramework.Notes.GetFieldDescriptors()
            End Select

            If aFieldDescriptors IsNot Nothing Then
                Dim sAlreadyAddedOnes As String = ""
                For Each desc As Object In aFieldDescriptors
                    ' Skips any field whose display name appears in the exclusion string built
                    ' above.
                    If sAllInOne.ToString.IndexOf("|" & desc.DisplayName & "|") = -1 Then
                        ' sAlreadyAddedOnes records each display name that has been tried, so a
                        ' second descriptor with the same display name is never added. A name is
                        ' recorded even if AddItem then drops that field as read-only.
                        If sAlreadyAddedOnes = String.Empty OrElse sAlreadyAddedOnes.IndexOf("|" & desc.DisplayName & "|") = -1 Then
                            AddItem(desc)
                            sAlreadyAddedOnes = sAlreadyAddedOnes & "|" & desc.DisplayName & "|"
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Exclusion variant with no empty entry.
        ''' </summary>
        Public Sub Populate2(ByVal ACTAPP As Act.UI.ActApplication, ByVal DisplayNamesOfFieldsToExclude As String())
            Populate2(ACTAPP, DisplayNamesOfFieldsToExclude, False)
        End Sub

        ''' <summary>
        ''' Same exclusion and de-duplication logic as the obsolete overload, with the optional
        ''' empty entry and activity fields taken from ActivityFieldManager2.
        ''' </summary>
        Public Sub Populate2(ByVal ACTAPP As Act.UI.ActApplication, ByVal DisplayNamesOfFieldsToExclude As String(), ByVal includeEmpty As Boolean)
            Dim sAllInOne As New System.Text.StringBuilder
            Dim aDataTypes As FieldDataType() = Get_Include_List()

            ' Leaves the field type unchanged, since TypeOfField returns m_FieldType.
            m_FieldType = TypeOfField

            If DisplayNamesOfFieldsToExclude IsNot Nothing Then
                For i = 0 To DisplayNamesOfFieldsToExclude.GetUpperBound(0)
                    If DisplayNamesOfFieldsToExclude(i) <> "" Then
                        'Add this exclusion to our big build
                        sAllInOne.Append("|").Append(DisplayNamesOfFieldsToExclude(i)).Append("|")
                    End If
                Next
            End If

            Dim aFieldDescriptors As Object() = Nothing

            Items.Clear()

            If (includeEmpty = True) Then
                ' Added before any field, so its presence does not depend on the table lookup
                ' succeeding.
                Items.Add("")
            End If

            Select Case m_FieldType
                Case TableType.Contact
                    aFieldDescriptors = ACTAPP.ActFramework.Contacts.GetFieldDescriptors(aDataTypes)
                Case TableType.Company
                    aFieldDescriptors = ACTAPP.ActFramework.Companies.GetFieldDescriptors(aDataTypes)
                Case TableType.Group
                    aFieldDescriptors = ACTAPP.ActFramework.Groups.GetFieldDescriptors(aDataTypes)
                Case TableType.Opportunity
                    aFieldDescriptors = ACTAPP.ActFramework.Opportunities.GetFieldDescriptors(aDataTypes)
                Case TableType.Product
                    aFieldDescriptors = ACTAPP.ActFramework.Products.GetFieldDescriptors(aDataTypes)
                Case TableType.Custom
                    If CustomTableName <> String.Empty Then
                        Dim toReturn As CustomTable = CustomTables.GetCustomTableByDisplayName(CustomTableName, ACTAPP)
                        If (toReturn IsNot Nothing) Then
                            aFieldDescriptors = toReturn.FieldDescriptors.ToArray()
                        End If
                    End If
                Case TableType.Activity
                    ' As in the other Populate2 overloads, activity fields come from
                    ' ActivityFieldManager2 and ignore the data-type flags.
                    aFieldDescriptors = ActivityFieldManager2.GetFieldDescriptors()
                Case TableType.History
                    aFieldDescriptors = ACTAPP.ActFramework.Histories.GetFieldDescriptors()
                Case TableType.Note
                    aFieldDescriptors = ACTAPP.ActFramework.Notes.GetFieldDescriptors()
            End Select

            If aFieldDescriptors IsNot Nothing Then
                Dim sAlreadyAddedOnes As String = ""
                For Each desc As Object In aFieldDescriptors
                    ' The exclusion check uses the same pipe-wrapped whole-name match as the
                    ' obsolete overload.
                    If sAllInOne.ToString.IndexOf("|" & desc.DisplayName & "|") = -1 Then
                        If sAlreadyAddedOnes = String.Empty OrElse sAlreadyAddedOnes.IndexOf("|" & desc.DisplayName & "|") = -1 Then
                            AddItem(desc)
                            sAlreadyAddedOnes = sAlreadyAddedOnes & "|" & desc.DisplayName & "|"
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Combines the exclusion filter with selection by internal name.
        ''' </summary>
        <Obsolete("Use Populate2 instead (obsolete for activities only).")> _
        Public Sub Populate(ByVal ACTAPP As Act.UI.ActApplication, ByVal DisplayNamesOfFieldsToExclude As String(), ByVal InternalNameOfSelectedField As String)

            Populate(ACTAPP, DisplayNamesOfFieldsToExclude)

            If Items.Count > 0 Then
                For i As Int32 = 0 To Items.Count - 1
                    ' The unchecked cast holds because the exclusion Populate adds only
                    ' descriptors.
                    Dim f As DBFieldDescriptor = Items(i)
                    If f.Name = InternalNameOfSelectedField Then
                        SelectedIndex = i
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Excludes fields by display name, then selects one by internal name. An excluded name
        ''' cannot be selected because it is never added.
        ''' </summary>
        Public Sub Populate2(ByVal ACTAPP As Act.UI.ActApplication, ByVal DisplayNamesOfFieldsToExclude As String(), ByVal InternalNameOfSelectedField As String)

            ' This calls the two-argument overload, so no empty entry is added on this path.
            Populate2(ACTAPP, DisplayNamesOfFieldsToExclude)

            If Items.Count > 0 Then
                For i As Int32 = 0 To Items.Count - 1
                    ' A type check guards the cast in this loop, so it keeps working whether or
                    ' not an empty entry is present.
                    If (TypeOf (Items(i)) Is DBFieldDescriptor) Then
                        Dim f As DBFieldDescriptor = Items(i)
                        If f.Name = InternalNameOfSelectedField Then
                            SelectedIndex = i
                        End If
                    End If
                Next
            End If
        End Sub

#End Region

#Region "Properties"
        ''' <summary>
        ''' Read only when TypeOfField is Custom, and only by the ActApplication overloads, which
        ''' look it up by display name.
        ''' </summary>
        Public Property CustomTableName As String

        ''' <summary>
        ''' Only stores the flag; the list reflects it at the next Populate call.
        ''' </summary>
        Public Property ShowRecordManagerField() As Boolean
            Get
                Return m_bShowRecordManager
            End Get
            Set(ByVal value As Boolean)
                m_bShowRecordManager = value
            End Set
        End Property
        ''' <summary>
        ''' Chooses which table the next Populate call queries; setting it does not refresh the
        ''' list.
        ''' </summary>
        Public Property TypeOfField() As ACTFunctions.TableType
            Get
                Return m_FieldType
            End Get
            Set(ByVal Value As ACTFunctions.TableType)
                m_FieldType = Value
            End Set
        End Property
        ''' <summary>
        ''' Takes priority over ShowWithoutDropDownFieldsOnly, and is ignored by the exclusion
        ''' overloads.
        ''' </summary>
        Public Property ShowDropDownFieldsOnly() As Boolean
            Get
                Return m_bShowDropDownFieldsOnly
            End Get
            Set(ByVal Value As Boolean)
                m_bShowDropDownFieldsOnly = Value
            End Set
        End Property
        ''' <summary>
        ''' Has an effect only while ShowDropDownFieldsOnly is False.
        ''' </summary>
        Public Property ShowWithoutDropDownFieldsOnly() As Boolean
            Get
                Return m_bShowWithoutDropDownFieldsOnly
            End Get
            Set(ByVal Value As Boolean)
                m_bShowWithoutDropDownFieldsOnly = Value
            End Set
        End Property
        ''' <summary>
        ''' Each Show…Fields property reads and writes one fixed slot of m_bShow; this one uses
        ''' index 13, which Get_Include_List turns into FieldDataType value 13. Setting a flag does
        ''' not repopulate the list.
        ''' </summary>
        Public Property ShowAnnualEventFields() As Boolean
            Get
                Return m_bShow(13)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(13) = Value
            End Set
        End Property
        ''' <summary>
        ''' Index 15 of m_bShow.
        ''' </summary>
        Public Property ShowCalculatedFields() As Boolean
            Get
                Return m_bShow(15)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(15) = Value
            End Set
        End Property
        ''' <summary>
        ''' Index 1 of m_bShow.
        ''' </summary>
        Public Property ShowCharacterFields() As Boolean
            Get
                Return m_bShow(1)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(1) = Value
            End Set
        End Property
        Public Property ShowCurrencyFields() As Boolean
            Get
                Return m_bShow(8)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(8) = Value
            End Set
        End Property
        Public Property ShowDateFields() As Boolean
            Get
                Return m_bShow(10)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(10) = Value
            End Set
        End Property
        Public Property ShowDateTimeFields() As Boolean
            Get
                Return m_bShow(12)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(12) = Value
            End Set
        End Property
        Public Property ShowTimeFields() As Boolean
            Get
                Return m_bShow(11)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(11) = Value
            End Set
        End Property
        ''' <summary>
        ''' Index 9 of m_bShow.
        ''' </summary>
        Public Property ShowDecimalFields() As Boolean
            Get
                Return m_bShow(9)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(9) = Value
            End Set
        End Property
        Public Property ShowEMailFields() As Boolean
            Get
                Return m_bShow(16)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(16) = Value
            End Set
        End Property
        Public Property ShowInitialCapsFields() As Boolean
            Get
                Return m_bShow(2)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(2) = Value
            End Set
        End Property
        Public Property ShowLowercaseFields() As Boolean
            Get
                Return m_bShow(3)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(3) = Value
            End Set
        End Property
        Public Property ShowMemoFields() As Boolean
            Get
                Return m_bShow(5)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(5) = Value
            End Set
        End Property
        Public Property ShowNumberFields() As Boolean
            Get
                Return m_bShow(7)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(7) = Value
            End Set
        End Property
        ''' <summary>
        ''' Index 17, the highest slot the flag array holds.
        ''' </summary>
        Public Property ShowPhoneFields() As Boolean
            Get
                Return m_bShow(17)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(17) = Value
            End Set
        End Property
        Public Property ShowPictureFields() As Boolean
            Get
                Return m_bShow(14)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(14) = Value
            End Set
        End Property
        Public Property ShowUppercaseFields() As Boolean
            Get
                Return m_bShow(4)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(4) = Value
            End Set
        End Property
        Public Property ShowURLFields() As Boolean
            Get
                Return m_bShow(6)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(6) = Value
            End Set
        End Property
        ''' <summary>
        ''' Index 0 of m_bShow, the first value Get_Include_List can return.
        ''' </summary>
        Public Property ShowYesNoFields() As Boolean
            Get
                Return m_bShow(0)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(0) = Value
            End Set
        End Property
        ''' <summary>
        ''' Controls AddItem's read-only rule; setting it changes only the items added by later
        ''' Populate calls.
        ''' </summary>
        Public Property HideReadonly() As Boolean
            Get
                Return m_bHideReadonlyFields
            End Get
            Set(ByVal Value As Boolean)
                m_bHideReadonlyFields = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
