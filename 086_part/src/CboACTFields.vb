' Provides a pick-only, sorted ComboBox of Act! field descriptors for one record kind (contact,
' group, company or opportunity), chosen by TypeOfField. A caller sets TypeOfField and the Show...
' filter properties first, then calls one of the four Populate overloads; each overload clears the
' list and refills it from the Act! framework, and nothing refills it when a property changes
' later. The per-data-type flags in m_bShow become a FieldDataType array through Get_Include_List,
' and that array is passed to the company, contact and group descriptor queries. The opportunity
' query takes no filter. Some overloads also filter on whether a field has a pick list or drop
' named fields, and two of them select a default field while the sorted list is being filled.
#Region " Imports "

Imports Act.UI
Imports Act.Framework
Imports Act.Framework.Database
Imports Act.Framework.ComponentModel
Imports Act.Framework.Opportunities

#End Region

''' <summary>
''' A control that allows a user to select an ACT! field.
''' </summary>
Partial Public Class CboACTFields
    Inherits System.Windows.Forms.ComboBox

#Region " Global Constants and Variables "

    ''' <summary>
    ''' This is the highest slot index of m_bShow, not a count: the array declared with it holds 19
    ''' flags, slots 0 through 18.
    ''' </summary>
    Const cMaxFieldDataTypes As Int16 = 18

    ''' <summary>
    ''' Holds one flag per field data type, indexed by the numeric FieldDataType value, because
    ''' Get_Include_List casts the slot number straight to FieldDataType. Slots 0 to 17 each have a
    ''' Show... property. Slot 18 has none, so it stays True as the constructor set it.
    ''' </summary>
    Private m_bShow(cMaxFieldDataTypes) As Boolean
    ''' <summary>
    ''' When True, the first two Populate overloads keep only fields that have a pick list. It is
    ''' tested before m_bShowWithoutDropDownFieldsOnly, so if both are True this flag wins.
    ''' </summary>
    Private m_bShowDropDownFieldsOnly As Boolean = False
    ''' <summary>
    ''' When True and the drop-down-only flag is False, the first two Populate overloads keep only
    ''' fields that have no pick list.
    ''' </summary>
    Private m_bShowWithoutDropDownFieldsOnly As Boolean = False
    ''' <summary>
    ''' Selects the record kind whose fields Populate lists; it defaults to contacts.
    ''' </summary>
    Private m_FieldType As ACTFieldType = ACTFieldType.Contact

#End Region

#Region " Enumerations "

    ''' <summary>
    ''' Chooses which Act! descriptor query Populate runs; each member matches one Select Case
    ''' branch in every overload.
    ''' </summary>
    Public Enum ACTFieldType
        Contact
        Group
        Company
        Opportunity
    End Enum

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Forces a pick-only, alphabetically sorted list and turns on every data-type flag, so a
    ''' control that is never configured requests all types.
    ''' </summary>
    Sub New()
        Dim Ctr As Int16

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        ' Because the list is sorted, Items.Add returns the slot where the new item was inserted
        ' rather than the end of the list. The default-selection logic in Populate depends on that
        ' returned index.
        Me.Sorted = True
        ' GetUpperBound gives 18 here, so all 19 slots are set, including slot 18, which no
        ' property exposes.
        For Ctr = 0 To m_bShow.GetUpperBound(0)
            Me.m_bShow(Ctr) = True
        Next
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Populates the combo with "Include Required Fields Only" turned off.
    ''' </summary>
    Public Sub Populate(ByVal ACTAPP As Act.UI.ActApplication)
        Dim lngCtr As Int32
        Dim mne_IncludeOnlyTheseFieldTypes() As FieldDataType

        ' Built once per call from the current flags, so a flag changed after Populate has run
        ' only takes effect on the next Populate.
        mne_IncludeOnlyTheseFieldTypes = Me.Get_Include_List

        ' Clearing first makes every call a full rebuild, so items from an earlier call or an
        ' earlier TypeOfField never remain.
        Me.Items.Clear()

        ' Updating to support ACT 2007, 2008
        Select Case m_FieldType
            ' Each descriptor returned for the included data types is tested against the pick-list
            ' flags. Drop-down-only keeps those with a non-Nothing pick list,
            ' without-drop-down-only keeps those with Nothing, and with neither flag set every
            ' descriptor is added.
            Case ACTFieldType.Company
                Dim arrCompanyFieldDescriptors() As Act.Framework.Companies.CompanyFieldDescriptor
                arrCompanyFieldDescriptors = ACTAPP.ActFramework.Companies.GetCompanyFieldDescriptors(mne_IncludeOnlyTheseFieldTypes)
                ' If the framework returns an empty array, GetUpperBound is -1, the loop adds
                ' nothing and the list stays empty.
                For lngCtr = 0 To arrCompanyFieldDescriptors.GetUpperBound(0)
                    If m_bShowDropDownFieldsOnly Then
                        ' The descriptor is cast to DBFieldDescriptor for GetPickList. A Nothing
                        ' result is the test for a field without a pick list.
                        If Not ACTAPP.ActFramework.PickLists.GetPickList(DirectCast(arrCompanyFieldDescriptors(lngCtr), DBFieldDescriptor)) Is Nothing Then
                            Me.Items.Add(arrCompanyFieldDescriptors(lngCtr))
                        End If
                    ElseIf m_bShowWithoutDropDownFieldsOnly Then
                        If ACTAPP.ActFramework.PickLists.GetPickList(DirectCast(arrCompanyFieldDescriptors(lngCtr), DBFieldDescriptor)) Is Nothing Then
                            Me.Items.Add(arrCompanyFieldDescriptors(lngCtr))
                        End If
                    Else
                        Me.Items.Add(arrCompanyFieldDescriptors(lngCtr))
                    End If
                Next

            Case ACTFieldType.Contact
                Dim arrContactFieldDescriptors() As Act.Framework.Contacts.ContactFieldDescriptor
                ' The contact descriptors are filtered by the same include list as companies, with
                ' an extra table-name check before the pick-list test.
                arrContactFieldDescriptors = ACTAPP.ActFramework.Contacts.GetContactFieldDescriptors(mne_IncludeOnlyTheseFieldTypes)
                For lngCtr = 0 To arrContactFieldDescriptors.GetUpperBound(0)
                    ' Because in ACT 2007 onwards there is a field called Access with tablename VWT_CONTACTACCESS
                    '   which causes at runtime an exception 'Unable to cast object of type 
                    ' #5378 'Unable to cast object of type 'System.String' to type 'Act.Framework.Components.Fields.FieldDefinition`1[Act.Framework.GenericMetaData.OleDbFieldMetaData]'.
                    If arrContactFieldDescriptors(lngCtr).TableName <> "VWT_CONTACTACCESS" Then
                        ' Applies the same pick-list filtering as the company branch, but only to
                        ' descriptors that passed the table-name check.
                        If m_bShowDropDownFieldsOnly Then
                            If Not ACTAPP.ActFramework.PickLists.GetPickList(DirectCast(arrContactFieldDescriptors(lngCtr), DBFieldDescriptor)) Is Nothing Then
                                Me.Items.Add(arrContactFieldDescriptors(lngCtr))
                            End If
                        ElseIf m_bShowWithoutDropDownFieldsOnly Then
                            If ACTAPP.ActFramework.PickLists.GetPickList(DirectCast(arrContactFieldDescriptors(lngCtr), DBFieldDescriptor)) Is Nothing Then
                                Me.Items.Add(arrContactFieldDescriptors(lngCtr))
                            End If
                        Else
                            Me.Items.Add(arrContactFieldDescriptors(lngCtr))
                        End If
                    End If
                Next

            Case ACTFieldType.Group
                Dim arrACTGroupFieldDescriptors() As Act.Framework.Groups.GroupFieldDescriptor
                ' Groups use the same include list and the same pick-list rules as the company
                ' branch.
                arrACTGroupFieldDescriptors = ACTAPP.ActFramework.Groups.GetGroupFieldDescriptors(mne_IncludeOnlyTheseFieldTypes)
                For lngCtr = 0 To arrACTGroupFieldDescriptors.GetUpperBound(0)
                    If m_bShowDropDownFieldsOnly Then
                        If Not ACTAPP.ActFramework.PickLists.GetPickList(DirectCast(arrACTGroupFieldDescriptors(lngCtr), DBFieldDescriptor)) Is Nothing Then
                            Me.Items.Add(arrACTGroupFieldDescriptors(lngCtr))
                        End If
                    ElseIf m_bShowWithoutDropDownFieldsOnly Then
                        If ACTAPP.ActFramework.PickLists.GetPickList(DirectCast(arrACTGroupFieldDescriptors(lngCtr), DBFieldDescriptor)) Is Nothing Then
                            Me.Items.Add(arrACTGroupFieldDescriptors(lngCtr))
                        End If
                    Else
                        Me.Items.Add(arrACTGroupFieldDescriptors(lngCtr))
                    End If
                Next

            Case ACTFieldType.Opportunity
                Dim arrACTOpportunityFieldDescriptors() As OpportunityFieldDescriptor
                ' Opportunity descriptors are requested without the include list and added without
                ' the pick-list test, so neither the Show... properties nor the drop-down flags
                ' affect this branch.
                arrACTOpportunityFieldDescriptors = ACTAPP.ActFramework.Opportunities.GetOpportunityFieldDescriptors
                For lngCtr = 0 To arrACTOpportunityFieldDescriptors.GetUpperBound(0)
                    Me.Items.Add(arrACTOpportunityFieldDescriptors(lngCtr))
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Populates the combo with "Include Required Fields Only" turned off.
    ''' </summary>
    ''' <param name="DefaultTableNameValue">Must be in TableName.FieldName format.</param>
    ''' <remarks>Used to set the default selection to a specific field.</remarks>
    Public Sub Populate(ByVal ACTAPP As Act.UI.ActApplication, ByVal DefaultTableNameValue As String)
        Dim lngCtr As Int32
        ' Tracks the index where the default item was last placed. It starts at 0 and moves along
        ' with the selection as sorted inserts push the default down.
        Dim intLastSelectIndex As Int32
        ' Holds the return value of Items.Add for the current descriptor, or -1 when the
        ' descriptor was filtered out, so the later checks can tell an added item from a skipped
        ' one.
        Dim intCurrentIndex As Int32
        Dim mne_IncludeOnlyTheseFieldTypes() As FieldDataType

        mne_IncludeOnlyTheseFieldTypes = Me.Get_Include_List
        Me.Items.Clear()

        Select Case m_FieldType
            ' For each company descriptor the method applies the pick-list filter, keeps the
            ' selected default in place if the insert shifted it, and then selects the new item if
            ' its Name equals the requested value.
            Case ACTFieldType.Company
                Dim arrCompanyFieldDescriptors() As Act.Framework.Companies.CompanyFieldDescriptor
                Dim objCoFieldDescriptor As Act.Framework.Companies.CompanyFieldDescriptor
                arrCompanyFieldDescriptors = ACTAPP.ActFramework.Companies.GetCompanyFieldDescriptors(mne_IncludeOnlyTheseFieldTypes)
                intCurrentIndex = 0
                For lngCtr = 0 To arrCompanyFieldDescriptors.GetLength(0) - 1
                    objCoFieldDescriptor = arrCompanyFieldDescriptors(lngCtr)
                    ' Reset for each descriptor, so a skipped descriptor never reuses the previous
                    ' item's index in the checks below.
                    intCurrentIndex = -1
                    If m_bShowDropDownFieldsOnly Then
                        If Not ACTAPP.ActFramework.PickLists.GetPickList(objCoFieldDescriptor) Is Nothing Then
                            intCurrentIndex = Me.Items.Add(objCoFieldDescriptor)
                        End If
                    ElseIf m_bShowWithoutDropDownFieldsOnly Then
                        If ACTAPP.ActFramework.PickLists.GetPickList(objCoFieldDescriptor) Is Nothing Then
                            intCurrentIndex = Me.Items.Add(objCoFieldDescriptor)
                        End If
                    Else
                        intCurrentIndex = Me.Items.Add(objCoFieldDescriptor)
                    End If
                    ' A sorted insert at or ahead of the selected default pushes the default one
                    ' slot down, so the selection is moved by one to stay on it. Example: default
                    ' selected at 2 (last = 2); an item inserted at 1 moves the default to 3, so
                    ' SelectedIndex and last both become 3. An item inserted at 5 changes nothing.
                    ' Nothing moves while SelectedIndex differs from last.
                    If intCurrentIndex >= 0 AndAlso intCurrentIndex <= intLastSelectIndex Then
                        If Me.SelectedIndex = intLastSelectIndex Then
                            Me.SelectedIndex = Me.SelectedIndex + 1
                            intLastSelectIndex = intLastSelectIndex + 1
                        End If
                    End If
                    ' A match selects the new item and records its index. If several descriptors
                    ' match, the last one added wins. If none matches, the method never selects a
                    ' default.
                    If intCurrentIndex >= 0 AndAlso objCoFieldDescriptor.Name = DefaultTableNameValue Then
                        Me.SelectedIndex = intCurrentIndex
                        intLastSelectIndex = intCurrentIndex
                    End If
                Next

            ' Same add, shift and default steps as the company branch, with the access-table
            ' descriptors left out.
            Case ACTFieldType.Contact
                Dim arrContactFieldDescriptors() As Act.Framework.Contacts.ContactFieldDescriptor
                Dim objContFieldDescriptor As Act.Framework.Contacts.ContactFieldDescriptor
                arrContactFieldDescriptors = ACTAPP.ActFramework.Contacts.GetContactFieldDescriptors(mne_IncludeOnlyTheseFieldTypes)
                intCurrentIndex = 0
                For lngCtr = 0 To arrContactFieldDescriptors.GetLength(0) - 1
                    objContFieldDescriptor = arrContactFieldDescriptors(lngCtr)
                    intCurrentIndex = -1
                    ' Because in ACT 2007 onwards there is a field called Access with tablename VWT_CONTACTACCESS
                    '   which causes at runtime an exception 'Unable to cast object of type 
                    If arrContactFieldDescriptors(lngCtr).TableName <> "VWT_CONTACTACCESS" Then
                        If m_bShowDropDownFieldsOnly Then
                            If Not ACTAPP.ActFramework.PickLists.GetPickList(objContFieldDescriptor) Is Nothing Then
                                intCurrentIndex = Me.Items.Add(objContFieldDescriptor)
                            End If
                        ElseIf m_bShowWithoutDropDownFieldsOnly Then
                            If ACTAPP.ActFramework.PickLists.GetPickList(objContFieldDescriptor) Is Nothing Then
                                intCurrentIndex = Me.Items.Add(objContFieldDescriptor)
                            End If
                        Else
                            intCurrentIndex = Me.Items.Add(objContFieldDescriptor)
                        End If
                        If intCurrentIndex >= 0 AndAlso intCurrentIndex <= intLastSelectIndex Then
                            If Me.SelectedIndex = intLastSelectIndex Then
                                Me.SelectedIndex = Me.SelectedIndex + 1
                                intLastSelectIndex = intLastSelectIndex + 1
                            End If
                        End If
                    End If

                    ' This check sits outside the table-name test, but a skipped access-table
                    ' descriptor still has an index of -1, so it can never become the default.
                    If intCurrentIndex >= 0 AndAlso objContFieldDescriptor.Name = DefaultTableNameValue Then
                        Me.SelectedIndex = intCurrentIndex
                        intLastSelectIndex = intCurrentIndex
                    End If
                Next

            Case ACTFieldType.Group
                Dim arrGroupFieldDescriptors() As Act.Framework.Groups.GroupFieldDescriptor
                Dim objGroupFieldDescriptor As Act.Framework.Groups.GroupFieldDescriptor
                ' Same add, shift and default steps as the company branch.
                arrGroupFieldDescriptors = ACTAPP.ActFramework.Groups.GetGroupFieldDescriptors(mne_IncludeOnlyTheseFieldTypes)
                intCurrentIndex = 0
                For lngCtr = 0 To arrGroupFieldDescriptors.GetLength(0) - 1
                    objGroupFieldDescriptor = arrGroupFieldDescriptors(lngCtr)
                    intCurrentIndex = -1
                    If m_bShowDropDownFieldsOnly Then
                        If Not ACTAPP.ActFramework.PickLists.GetPickList(objGroupFieldDescriptor) Is Nothing Then
                            intCurrentIndex = Me.Items.Add(objGroupFieldDescriptor)
                        End If
                    ElseIf m_bShowWithoutDropDownFieldsOnly Then
                        If ACTAPP.ActFramework.PickLists.GetPickList(objGroupFieldDescriptor) Is Nothing Then
                            intCurrentIndex = Me.Items.Add(objGroupFieldDescriptor)
                        End If
                    Else
                        intCurrentIndex = Me.Items.Add(objGroupFieldDescriptor)
                    End If
                    If intCurrentIndex >= 0 AndAlso intCurrentIndex <= intLastSelectIndex Then
                        If Me.SelectedIndex = intLastSelectIndex Then
                            Me.SelectedIndex = Me.SelectedIndex + 1
                            intLastSelectIndex = intLastSelectIndex + 1
                        End If
                    End If
                    If intCurrentIndex >= 0 AndAlso objGroupFieldDescriptor.Name = DefaultTableNameValue Then
                        Me.SelectedIndex = intCurrentIndex
                        intLastSelectIndex = intCurrentIndex
                    End If
                Next

            ' Every opportunity descriptor is added, with no include list and no pick-list test.
            ' Items.Add therefore always gives a real index, and the >= 0 guards used in the other
            ' branches are not needed here.
            Case ACTFieldType.Opportunity
                Dim arrACTOpportunityFieldDescriptors() As OpportunityFieldDescriptor
                Dim objOppFieldDescriptor As OpportunityFieldDescriptor
                arrACTOpportunityFieldDescriptors = ACTAPP.ActFramework.Opportunities.GetOpportunityFieldDescriptors
                For lngCtr = 0 To arrACTOpportunityFieldDescriptors.GetUpperBound(0)
                    objOppFieldDescriptor = arrACTOpportunityFieldDescriptors(lngCtr)
                    intCurrentIndex = Me.Items.Add(objOppFieldDescriptor)
                    If intCurrentIndex <= intLastSelectIndex Then
                        If Me.SelectedIndex = intLastSelectIndex Then
                            Me.SelectedIndex = Me.SelectedIndex + 1
                            intLastSelectIndex = intLastSelectIndex + 1
                        End If
                    End If

                    ' Matched on Name, like the other branches of this overload; the four-argument
                    ' overload matches opportunities on TableName.ColumnName instead.
                    If objOppFieldDescriptor.Name = DefaultTableNameValue Then
                        Me.SelectedIndex = intCurrentIndex
                        intLastSelectIndex = intCurrentIndex
                    End If
                Next
        End Select

    End Sub

    ''' <summary>
    ''' Populates the combo excluding a list of fields.
    ''' </summary>
    ''' <param name="FieldNamesToExclude">A string array of fields to exclude in the Format TableName.FieldName.</param>
    Public Sub Populate(ByVal ACTAPP As Act.UI.ActApplication, ByVal FieldNamesToExclude() As String)
        Dim lngCtr As Int32
        ' Holds the exclusion list as one string, with each entry wrapped in pipes so that a
        ' lookup matches whole entries only. Example: {"A.B", "", "C.D"} becomes "|A.B||C.D|". A
        ' descriptor whose text is A.B is found; one whose text is XA.B is not, because "|XA.B|"
        ' does not occur.
        Dim strReadFieldName As String = ""
        Dim mne_IncludeOnlyTheseFieldTypes() As FieldDataType

        mne_IncludeOnlyTheseFieldTypes = Me.Get_Include_List
        m_FieldType = Me.TypeOfField

        ' A Nothing array leaves the string empty, so no field is excluded. Empty entries are
        ' skipped, so they never add an empty pair of pipes.
        If Not FieldNamesToExclude Is Nothing Then
            For lngCtr = 0 To FieldNamesToExclude.GetUpperBound(0)
                If FieldNamesToExclude(lngCtr) <> "" Then
                    strReadFieldName = strReadFieldName & "|" & FieldNamesToExclude(lngCtr) & "|"
                End If
            Next
        End If

        ' Cleared only after the exclusion string is built; the string does not depend on the
        ' current items.
        Me.Items.Clear()

        ' This overload ignores both pick-list flags. Fields are filtered only by data type
        ' (except for opportunities) and by the exclusion string.
        Select Case m_FieldType
            Case ACTFieldType.Company
                Dim arrCompanyFieldDescriptors() As Companies.CompanyFieldDescriptor
                Dim objCoFieldDescriptor As Companies.CompanyFieldDescriptor
                arrCompanyFieldDescriptors = ACTAPP.ActFramework.Companies.GetCompanyFieldDescriptors(mne_IncludeOnlyTheseFieldTypes)
                For lngCtr = 0 To arrCompanyFieldDescriptors.GetLength(0) - 1
                    objCoFieldDescriptor = arrCompanyFieldDescriptors(lngCtr)
                    ' Exclusion compares against the descriptor's ToString text, while default
                    ' selection in other overloads uses Name. Exclusion entries must therefore
                    ' match the ToString text exactly.
                    If strReadFieldName.IndexOf("|" & objCoFieldDescriptor.ToString & "|") = -1 Then
                        Me.Items.Add(objCoFieldDescriptor)
                    End If
                Next

            Case ACTFieldType.Contact
                Dim arrContactFieldDescriptors() As Contacts.ContactFieldDescriptor
                Dim objContFieldDescriptor As Contacts.ContactFieldDescriptor
                arrContactFieldDescriptors = ACTAPP.ActFramework.Contacts.GetContactFieldDescriptors(mne_IncludeOnlyTheseFieldTypes)
                For lngCtr = 0 To arrContactFieldDescriptors.GetLength(0) - 1
                    objContFieldDescriptor = arrContactFieldDescriptors(lngCtr)
                    ' Because in ACT 2007 onwards there is a field called Access with tablename VWT_CONTACTACCESS
                    '   which causes at runtime an exception 'Unable to cast object of type 
                    If arrContactFieldDescriptors(lngCtr).TableName <> "VWT_CONTACTACCESS" Then
                        ' The exclusion test runs only for descriptors outside the access table;
                        ' access-table descriptors are dropped in every case.
                        If strReadFieldName.IndexOf("|" & objContFieldDescriptor.ToString & "|") = -1 Then
                            Me.Items.Add(objContFieldDescriptor)
                        End If
                    End If
                Next

            Case ACTFieldType.Group
                Dim arrGroupFieldDescriptors() As Groups.GroupFieldDescriptor
                Dim objGroupFieldDescriptor As Groups.GroupFieldDescriptor
                arrGroupFieldDescriptors = ACTAPP.ActFramework.Groups.GetGroupFieldDescriptors(mne_IncludeOnlyTheseFieldTypes)
                For lngCtr = 0 To arrGroupFieldDescriptors.GetLength(0) - 1
                    objGroupFieldDescriptor = arrGroupFieldDescriptors(lngCtr)
                    ' Groups follow the same exclusion rule as companies.
                    If strReadFieldName.IndexOf("|" & objGroupFieldDescriptor.ToString & "|") = -1 Then
                        Me.Items.Add(objGroupFieldDescriptor)
                    End If
                Next

            Case ACTFieldType.Opportunity
                Dim arrOppFieldDescriptors() As OpportunityFieldDescriptor
                Dim objOppFieldDescriptor As OpportunityFieldDescriptor
                ' Opportunity fields pass only through the exclusion check; the Show... data-type
                ' flags are never applied to them.
                arrOppFieldDescriptors = ACTAPP.ActFramework.Opportunities.GetOpportunityFieldDescriptors()
                For lngCtr = 0 To arrOppFieldDescriptors.GetUpperBound(0)
                    objOppFieldDescriptor = arrOppFieldDescriptors(lngCtr)
                    If strReadFieldName.IndexOf("|" & objOppFieldDescriptor.ToString & "|") = -1 Then
                        Me.Items.Add(objOppFieldDescriptor)
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Populates the combo with the option to exclude a list of fields and the option to select a default field.
    ''' </summary>
    ''' <param name="DefaultFieldFullName">TableName.FieldName format.</param>
    Public Sub Populate(ByVal ACTAPP As Act.UI.ActApplication, ByVal FieldNamesToExclude() As String, ByVal DefaultFieldFullName As String)
        Dim lngCtr As Int32
        ' Built in the same pipe-wrapped form as in the three-argument overload, so the same
        ' whole-entry matching applies.
        Dim strReadFieldName As String = ""
        Dim intLastSelectIndex As Integer
        Dim intCurrentIndex As Integer
        Dim mne_IncludeOnlyTheseFieldTypes() As FieldDataType

        mne_IncludeOnlyTheseFieldTypes = Me.Get_Include_List

        m_FieldType = Me.TypeOfField

        If Not FieldNamesToExclude Is Nothing Then
            For lngCtr = 0 To FieldNamesToExclude.GetUpperBound(0)
                If FieldNamesToExclude(lngCtr) <> "" Then
                    strReadFieldName = strReadFieldName & "|" & FieldNamesToExclude(lngCtr) & "|"
                End If
            Next
        End If

        Me.Items.Clear()

        ' Combines the exclusion string of the three-argument overload with the default selection
        ' of the two-argument overload. The pick-list flags are ignored here as well.
        Select Case m_FieldType
            Case ACTFieldType.Company
                Dim arrCompanyFieldDescriptors() As Companies.CompanyFieldDescriptor
                Dim objCoFieldDescriptor As Companies.CompanyFieldDescriptor
                arrCompanyFieldDescriptors = ACTAPP.ActFramework.Companies.GetCompanyFieldDescriptors(mne_IncludeOnlyTheseFieldTypes)
                intCurrentIndex = 0
                For lngCtr = 0 To arrCompanyFieldDescriptors.GetLength(0) - 1
                    objCoFieldDescriptor = arrCompanyFieldDescriptors(lngCtr)
                    ' Reset for each descriptor so that an excluded field keeps an index of -1 for
                    ' the default check below.
                    intCurrentIndex = -1
                    If strReadFieldName.IndexOf("|" & objCoFieldDescriptor.ToString & "|") = -1 Then
                        intCurrentIndex = Me.Items.Add(objCoFieldDescriptor)
                        ' Runs only for items that were actually added, so it needs no >= 0 guard.
                        ' It keeps the default selected when a sorted insert lands at or ahead of
                        ' it, as in the two-argument overload.
                        If intCurrentIndex <= intLastSelectIndex Then
                            If Me.SelectedIndex = intLastSelectIndex Then
                                Me.SelectedIndex = Me.SelectedIndex + 1
                                intLastSelectIndex = intLastSelectIndex + 1
                            End If
                        End If
                    End If

                    ' An excluded default is never selected, because its index stays -1. If
                    ' several descriptors match, the last one added wins.
                    If intCurrentIndex >= 0 AndAlso objCoFieldDescriptor.Name = DefaultFieldFullName Then
                        Me.SelectedIndex = intCurrentIndex
                        intLastSelectIndex = intCurrentIndex
                    End If
                Next

            Case ACTFieldType.Contact
                Dim arrContactFieldDescriptors() As Contacts.ContactFieldDescriptor
                Dim objContFieldDescriptor As Contacts.ContactFieldDescriptor
                arrContactFieldDescriptors = ACTAPP.ActFramework.Contacts.GetContactFieldDescriptors(mne_IncludeOnlyTheseFieldTypes)
                intCurrentIndex = 0
                For lngCtr = 0 To arrContactFieldDescriptors.GetLength(0) - 1
                    objContFieldDescriptor = arrContactFieldDescriptors(lngCtr)
                    intCurrentIndex = -1
                    ' Because in ACT 2007 onwards there is a field called Access with tablename VWT_CONTACTACCESS
                    '   which causes at runtime an exception 'Unable to cast object of type 
                    If arrContactFieldDescriptors(lngCtr).TableName <> "VWT_CONTACTACCESS" Then
                        If strReadFieldName.IndexOf("|" & objContFieldDescriptor.ToString & "|") = -1 Then
                            intCurrentIndex = Me.Items.Add(objContFieldDescriptor)
                            If intCurrentIndex <= intLastSelectIndex Then
                                If Me.SelectedIndex = intLastSelectIndex Then
                                    Me.SelectedIndex = Me.SelectedIndex + 1
                                    intLastSelectIndex = intLastSelectIndex + 1
                                End If
                            End If
                        End If
                    End If

                    ' A descriptor skipped for the access table or for exclusion keeps an index of
                    ' -1, so it cannot become the default.
                    If intCurrentIndex >= 0 AndAlso objContFieldDescriptor.Name = DefaultFieldFullName Then
                        Me.SelectedIndex = intCurrentIndex
                        intLastSelectIndex = intCurrentIndex
                    End If
                Next

            Case ACTFieldType.Group
                Dim arrGroupFieldDescriptors() As Groups.GroupFieldDescriptor
                Dim objGroupFieldDescriptor As Groups.GroupFieldDescriptor
                arrGroupFieldDescriptors = ACTAPP.ActFramework.Groups.GetGroupFieldDescriptors(mne_IncludeOnlyTheseFieldTypes)
                intCurrentIndex = 0
                For lngCtr = 0 To arrGroupFieldDescriptors.GetLength(0) - 1
                    objGroupFieldDescriptor = arrGroupFieldDescriptors(lngCtr)
                    intCurrentIndex = -1
                    If strReadFieldName.IndexOf("|" & objGroupFieldDescriptor.ToString & "|") = -1 Then
                        intCurrentIndex = Me.Items.Add(objGroupFieldDescriptor)
                        If intCurrentIndex <= intLastSelectIndex Then
                            If Me.SelectedIndex = intLastSelectIndex Then
                                Me.SelectedIndex = Me.SelectedIndex + 1
                                intLastSelectIndex = intLastSelectIndex + 1
                            End If
                        End If
                    End If

                    ' Same default rule as the company branch: the last matching Name that was
                    ' added is the one selected.
                    If intCurrentIndex >= 0 AndAlso objGroupFieldDescriptor.Name = DefaultFieldFullName Then
                        Me.SelectedIndex = intCurrentIndex
                        intLastSelectIndex = intCurrentIndex
                    End If
                Next

            Case ACTFieldType.Opportunity
                Dim arrACTOpportunityFieldDescriptors() As OpportunityFieldDescriptor
                Dim objOppFieldDescriptor As OpportunityFieldDescriptor
                arrACTOpportunityFieldDescriptors = ACTAPP.ActFramework.Opportunities.GetOpportunityFieldDescriptors
                For lngCtr = 0 To arrACTOpportunityFieldDescriptors.GetUpperBound(0)
                    objOppFieldDescriptor = arrACTOpportunityFieldDescriptors(lngCtr)
                    ' Opportunities can be excluded in this overload, so the index is reset to -1
                    ' for each descriptor, unlike in the two-argument overload.
                    intCurrentIndex = -1
                    If strReadFieldName.IndexOf("|" & objOppFieldDescriptor.ToString & "|") = -1 Then
                        intCurrentIndex = Me.Items.Add(objOppFieldDescriptor)
                        If intCurrentIndex <= intLastSelectIndex Then
                            If Me.SelectedIndex = intLastSelectIndex Then
                                Me.SelectedIndex = Me.SelectedIndex + 1
                                intLastSelectIndex = intLastSelectIndex + 1
                            End If
                        End If
                    End If

                    ' Opportunity defaults are matched by joining TableName and ColumnName with a
                    ' dot, rather than by Name as in every other branch. For example, table T and
                    ' column C give "T.C".
                    If intCurrentIndex >= 0 AndAlso objOppFieldDescriptor.TableName & "." & objOppFieldDescriptor.ColumnName = DefaultFieldFullName Then
                        Me.SelectedIndex = intCurrentIndex
                        intLastSelectIndex = intCurrentIndex
                    End If
                Next
        End Select
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' The field data types whose show flag is set; a flag's slot is its FieldDataType value.
    ''' </summary>
    Private Function Get_Include_List() As FieldDataType()
        ' Collects the included data types in slot order, so the result is in ascending numeric
        ' FieldDataType order.
        Dim lst As New List(Of FieldDataType)
        For Ctr As Integer = 0 To m_bShow.GetUpperBound(0)
            ' The slot number is cast directly, so slot n requests the FieldDataType whose numeric
            ' value is n. A cleared flag leaves that type out of the descriptor queries.
            If m_bShow(Ctr) Then lst.Add(CType(Ctr, FieldDataType))
        Next
        ' If every flag is False, the returned array is empty, and it is still passed to the
        ' descriptor queries.
        Return lst.ToArray()
    End Function

#End Region

#Region " Public Properties "

    Public Property TypeOfField() As ACTFieldType
        Get
            ' Read by every Populate overload to choose the descriptor query. Changing it does not
            ' refill the list until Populate is called again.
            Return m_FieldType
        End Get
        Set(ByVal Value As ACTFieldType)
            m_FieldType = Value
        End Set
    End Property

    ''' <summary>
    ''' Only returns fields that have pick lists.
    ''' </summary>
    ''' <remarks>False by default.</remarks>
    Public Property ShowDropDownFieldsOnly() As Boolean
        Get
            ' Used only by the first two Populate overloads, and tested ahead of
            ' ShowWithoutDropDownFieldsOnly.
            Return m_bShowDropDownFieldsOnly
        End Get
        Set(ByVal Value As Boolean)
            m_bShowDropDownFieldsOnly = Value
        End Set
    End Property

    ''' <summary>
    ''' Only returns fields that don't have pick lists.
    ''' </summary>
    ''' <remarks>False by default.</remarks>
    Public Property ShowWithoutDropDownFieldsOnly() As Boolean
        Get
            ' Has an effect only when ShowDropDownFieldsOnly is False, and only in the first two
            ' Populate overloads.
            Return m_bShowWithoutDropDownFieldsOnly
        End Get
        Set(ByVal Value As Boolean)
            m_bShowWithoutDropDownFieldsOnly = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, annual event filds will show. Just like Act!, annual event fields can
    ''' only be selected within an annual event query.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowAnnualEventFields() As Boolean
        Get
            ' Reads and writes slot 13 of m_bShow. Like every Show...Fields property, it only
            ' changes the flag; the next Populate turns it into the FieldDataType with value 13.
            Return m_bShow(13)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(13) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, calculated fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowCalculatedFields() As Boolean
        Get
            ' Reads and writes slot 15 of m_bShow.
            Return m_bShow(15)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(15) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, character fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowCharacterFields() As Boolean
        Get
            ' Reads and writes slot 1 of m_bShow.
            Return m_bShow(1)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(1) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, currency fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowCurrencyFields() As Boolean
        Get
            ' Reads and writes slot 8 of m_bShow.
            Return m_bShow(8)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(8) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, date fields will show. Just like Act!, date fields can
    ''' only be selected within a date query.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowDateFields() As Boolean
        Get
            ' Reads and writes slot 10 of m_bShow.
            Return m_bShow(10)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(10) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, date/time fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowDateTimeFields() As Boolean
        Get
            ' Reads and writes slot 12 of m_bShow.
            Return m_bShow(12)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(12) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, decimal fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowDecimalFields() As Boolean
        Get
            ' Reads and writes slot 9 of m_bShow.
            Return m_bShow(9)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(9) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, email fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowEMailFields() As Boolean
        Get
            ' Reads and writes slot 16 of m_bShow.
            Return m_bShow(16)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(16) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, initial caps character fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowInitialCapsFields() As Boolean
        Get
            ' Reads and writes slot 2 of m_bShow.
            Return m_bShow(2)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(2) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, lowercase character fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowLowercaseFields() As Boolean
        Get
            ' Reads and writes slot 3 of m_bShow.
            Return m_bShow(3)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(3) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, memo fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowMemoFields() As Boolean
        Get
            ' Reads and writes slot 5 of m_bShow.
            Return m_bShow(5)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(5) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, number fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowNumberFields() As Boolean
        Get
            ' Reads and writes slot 7 of m_bShow.
            Return m_bShow(7)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(7) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, phone fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowPhoneFields() As Boolean
        Get
            ' Reads and writes slot 17, the highest slot with a property; slot 18 has none.
            Return m_bShow(17)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(17) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, Picture fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowPictureFields() As Boolean
        Get
            ' Reads and writes slot 14 of m_bShow.
            Return m_bShow(14)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(14) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, uppercase character fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowUppercaseFields() As Boolean
        Get
            ' Reads and writes slot 4 of m_bShow.
            Return m_bShow(4)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(4) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, Website fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowURLFields() As Boolean
        Get
            ' Reads and writes slot 6 of m_bShow.
            Return m_bShow(6)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(6) = Value
        End Set
    End Property

    ''' <summary>
    ''' If true, yes/no fields will show.
    ''' </summary>
    ''' <remarks>True by default.</remarks>
    Public Property ShowYesNoFields() As Boolean
        Get
            ' Reads and writes slot 0 of m_bShow. Like every data-type flag, it affects only
            ' company, contact and group lists, because the opportunity query takes no include
            ' list.
            Return m_bShow(0)
        End Get
        Set(ByVal Value As Boolean)
            m_bShow(0) = Value
        End Set
    End Property

#End Region

End Class
