' Fills a combo box with field descriptors from a main table and any number of secondary tables,
' each wrapped as a MultiTableField tagged with its table type. A Populate2 overload builds the
' data type filter from the _show flags, clears Items, asks GetFieldList for each table's
' descriptors and sends each one through AddItem, which applies the exclusion and read-only rules.
' The single-argument overload routes fields through AddItems first so the drop-down filters
' apply. Every property is read only when Populate2 runs, so set them before calling it. The
' overloads that take a field name repopulate and then select the matching entry.
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Act.UI

Namespace ACTExpo.Controls
Partial Public Class CboACTFieldsMultiTable
    Inherits System.Windows.Forms.ComboBox
#Region "Private Constants"
    ''' <summary>
    ''' Size of _show: indices 0 to 17 are cast straight to FieldDataType values by
    ''' Get_Include_List, and each Show*Fields property owns one of them.
    ''' </summary>
    Private Const MAX_FIELDDATATYPES As Short = 18
#End Region

#Region "Private Member Variables"
    Private _show(MAX_FIELDDATATYPES - 1) As Boolean            'Flags for determining which field types should be included in list. One flag per data type
    Private _showDropDownFieldsOnly As Boolean = False      'Flag to determine if only Dropdown type fields should be included in the combo box 
    Private _showWithoutDropDownFieldsOnly As Boolean = False      'Flag to determine if only fields without a dropdown should be included in the combo box 
    Private _secondaryTables As List(Of String)           'Optional Secondary tables
    ''' <summary>
    ''' Table whose fields are read first; its enum name, lower-cased in GetFieldList, chooses the
    ''' branch there, and it is the table type stored on those items.
    ''' </summary>
    Private _mainFieldType As ACTFunctions.TableType = ACTFunctions.TableType.Contact
    Private _hideReadonlyFields As Boolean
    Private _showRecordManager As Boolean

#End Region
    Public Sub New()
        ' This call is required by the Windows.Forms Form Designer.
        '
        InitializeComponent()

        ' DropDownList limits the choice to listed fields; Sorted keeps Items in display order
        ' rather than the order tables were read, so the indexes found by the selecting overloads
        ' refer to the sorted list.
        Me.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Sorted = True

        'set all  to show first
        Dim i As Short
        ' Every data type starts included, so a control whose Show*Fields properties are untouched
        ' offers fields of all 18 types.
        For i = 0 To _show.GetUpperBound(0)
            _show(i) = True
        Next i

        ' Items are MultiTableField objects, so the text shown for each comes from its DisplayName
        ' member.
        Me.DisplayMember = "DisplayName"

    End Sub

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Control main component:
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

        ''' <summary>The data types whose flag is set, in data type order.</summary>
        Private Function Get_Include_List() As FieldDataType()
            ' Example: with only _show(0) and _show(10) True the result holds data types 0 and 10
            ' in that order; with every flag False it is empty.
            Dim lst As New List(Of FieldDataType)
            For Ctr As Integer = 0 To _show.GetUpperBound(0)
                If _show(Ctr) Then lst.Add(CType(Ctr, FieldDataType))
            Next
            Return lst.ToArray()
        End Function

#Region "Public Methods"

    ''' <summary>
    ''' Reloads the list from scratch and applies the drop-down filters through AddItems, but passes
    ''' no exclusion list.
    ''' </summary>
    Public Sub Populate2(ByVal ACTAPP As ActApplication)

        Dim sInclude() As FieldDataType
        Dim fieldList As List(Of Object)
        Dim st As String
        Dim tt As ACTFunctions.TableType

        sInclude = Get_Include_List()
        ' Clearing also resets SelectedIndex to -1, so any earlier selection is lost.
        Items.Clear()


        Dim alreadyAddedFields As New List(Of Object)

        ' The enum name, such as Contact, becomes "contact" in GetFieldList and picks the built-in
        ' branch.
        fieldList = Me.GetFieldList(ACTAPP, MainTypeOfField.ToString, sInclude)
        Me.AddItems(ACTAPP, fieldList, MainTypeOfField)

        'get the fields from all other tables!
        For Each st In SecondaryTables

            fieldList = Me.GetFieldList(ACTAPP, st, sInclude)
            ' Secondary entries are table display names; the same string picks the GetFieldList
            ' branch and is mapped to the table type stored on each of its items.
            tt = ACTFunctions.GetTableTypeFromTableFriendlyName(st)
            Me.AddItems(ACTAPP, fieldList, tt)

        Next

    End Sub

    ''' <summary>
    ''' ShowDropDownFieldsOnly is checked first and wins when both filter flags are set; with
    ''' neither set every field goes to AddItem unfiltered.
    ''' </summary>
    Private Sub AddItems(ByVal ACTAPP As ActApplication, ByVal fieldList As List(Of Object), ByVal tt As ACTFunctions.TableType)
        If fieldList.Count > 0 Then
            For Each field_Object As Object In fieldList
                If _showDropDownFieldsOnly Then

                    Dim o As Object
                    ' A picklist that is not Nothing is what marks the field as having a
                    ' drop-down.
                    o = ACTAPP.ActFramework.PickLists.GetPickList(field_Object)

                    If Not (o Is Nothing) Then
                        Me.AddItem(field_Object, tt)
                    Else
                        'Fix for Addfields disappear
                        If (field_Object.TableName.ToUpper = "VWT_OPPORTUNITY_STAGE_PROCESS" AndAlso (field_Object.ColumnName.ToUpper = "PROCESS" OrElse field_Object.ColumnName.ToUpper = "STAGE")) Then
                            ' Reached only for the PROCESS or STAGE column of
                            ' VWT_OPPORTUNITY_STAGE_PROCESS (compared in upper case), which is
                            ' kept despite having no picklist and is tagged Opportunity whatever
                            ' tt holds.
                            Me.AddItem(field_Object, ACTFunctions.TableType.Opportunity)
                        End If
                    End If

                ElseIf _showWithoutDropDownFieldsOnly Then

                    Dim o As Object
                    o = ACTAPP.ActFramework.PickLists.GetPickList(field_Object)

                    If (o Is Nothing) Then
                        Me.AddItem(field_Object, tt)
                    End If


                Else
                    Me.AddItem(field_Object, tt)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns one table's descriptors as a list that is never Nothing: an unknown name or a failed
    ''' custom table lookup leaves objs unset and yields an empty list, because those exceptions are
    ''' swallowed.
    ''' </summary>
    Private Function GetFieldList(ByVal ACTAPP As ActApplication, ByVal tableName As String, ByVal sInclude() As FieldDataType) As List(Of Object)

        Dim objs() As Object = Nothing
        Dim retList As New List(Of Object)

        ' Matching ignores case because the name is lower-cased; the built-in names are tried
        ' first and anything else is looked up as a custom table display name.
        Select Case tableName.ToLower
            Case "contact"
                objs = (ACTAPP.ActFramework.Contacts).GetFieldDescriptors(sInclude)

            Case "company"
                objs = (ACTAPP.ActFramework.Companies).GetFieldDescriptors(sInclude)

            Case "group"
                objs = (ACTAPP.ActFramework.Groups).GetFieldDescriptors(sInclude)

            Case "opportunity"

                objs = (ACTAPP.ActFramework.Opportunities).GetFieldDescriptors(sInclude)

            ' From here through the note branch the descriptors are fetched without sInclude, so
            ' the Show*Fields flags do not narrow these tables.
            Case "product"
                'Viewing "Products" as sub entity
                objs = ACTAPP.ActFramework.Products.OpportunityProductManager.GetCustomEntityFieldDescriptors()

            Case "activity"


                objs = ActivityFieldManager2.GetFieldDescriptors()

            Case "history"

                objs = ACTAPP.ActFramework.Histories.GetFieldDescriptors


            Case "note"

                objs = ACTAPP.ActFramework.Notes.GetFieldDescriptors()

            Case "custom"
                ' The literal name custom reads its table from CustomTableName; an empty name
                ' leaves objs Nothing and the result empty.
                If Me.CustomTableName <> String.Empty Then
                    Dim ctTemp As CustomTable = Nothing
                    Try
                        ' If the lookup throws, ctTemp stays Nothing and the fetch below is
                        ' skipped.
                        ctTemp = CustomTables.GetCustomTableByDisplayName(Me.CustomTableName, ACTAPP)
                    Catch ex As Exception

                    End Try

                    If Not (ctTemp Is Nothing) Then
                        Try
                            objs = (ctTemp.FieldDescriptors(sInclude)).ToArray
                        Catch ex As Exception

                        End Try
                    End If
                End If


            Case Else
                Dim ctCustom As CustomTable = Nothing
                Try
                    ' Example: a secondary table named Projects falls through to here and is
                    ' looked up by display name; if none is found the list comes back empty.
                    ctCustom = CustomTables.GetCustomTableByDisplayName(tableName, ACTAPP)
                Catch ex As Exception

                End Try

                If Not (ctCustom Is Nothing) Then
                    Try
                        objs = (ctCustom.FieldDescriptors(sInclude)).ToArray
                    Catch ex As Exception

                    End Try

                End If

        End Select


        ' objs stays Nothing when no branch filled it, which gives an empty list.
        If Not (objs Is Nothing) Then
            For Each objTemp As Object In objs
                retList.Add(objTemp)
            Next
        End If

        Return retList
    End Function

    ''' <summary>
    ''' Private method. Adds a field to the list unless it is excluded or hidden as read-only.
    ''' </summary>
    Private Sub AddItem(ByVal f As DBFieldDescriptor, ByVal tt As ACTFunctions.TableType, Optional ByVal fieldsToExclude As List(Of MultiTableField) = Nothing)
        Dim NewMTField As New MultiTableField(CType(f, Object), tt, Nothing)

        ' The new wrapper, carrying tt, is compared with each excluded field by EqualsTo; the
        ' first match returns without adding anything.
        If Not (fieldsToExclude Is Nothing) Then
            If fieldsToExclude.Count > 0 Then
                For Each excludeableField As MultiTableField In fieldsToExclude
                    If excludeableField.EqualsTo(NewMTField) Then
                        Exit Sub
                    End If
                Next
            End If
        End If

        ' With HideReadonly set, a read-only field is kept only if its display name is exactly
        ' Record Manager while ShowRecordManagerField is True, or exactly Stage in an Opportunity
        ' table.
        If _hideReadonlyFields Then

            If Not (f.IsReadOnly) Then
                Me.Items.Add(NewMTField)
            ElseIf f.DisplayName = "Record Manager" AndAlso _showRecordManager Then
                Me.Items.Add(NewMTField)
            Else
                If tt = ACTFunctions.TableType.Opportunity Then
                    If f.DisplayName = "Stage" Then
                        Me.Items.Add(NewMTField)
                    End If
                End If
            End If
        Else
            ' Without HideReadonly, every field that passed the exclusion check is listed.
            Me.Items.Add(NewMTField)

        End If

    End Sub

    ''' <summary>
    ''' Repopulates, then selects the item whose descriptor Name equals the given internal name.
    ''' </summary>
    Public Sub Populate2(ByVal ACTAPP As ActApplication, ByVal InternalNameOfSelectedField As String)
        Dim iField As Integer
        Dim FieldTemp As MultiTableField


        Populate2(ACTAPP)

        If Me.Items.Count > 0 Then
            ' The loop does not stop at a match, so when several tables expose the same internal
            ' name the last one in sorted order is selected; with no match the selection stays at
            ' -1 from the clear.
            For iField = 0 To Me.Items.Count - 1
                FieldTemp = CType(Me.Items(iField), MultiTableField)
                If FieldTemp.FieldDescriptor.Name = InternalNameOfSelectedField Then
                    Me.SelectedIndex = iField
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each field goes straight to AddItem with fieldsToExclude, so neither drop-down filter nor
    ''' the stage-process special case applies in this overload.
    ''' </summary>
    Public Sub Populate2(ByVal ACTAPP As ActApplication, ByVal fieldsToExclude As List(Of MultiTableField))
        Dim sInclude() As FieldDataType
        Dim fieldList As List(Of Object)
        Dim st As String
        Dim tt As ACTFunctions.TableType


        sInclude = Get_Include_List()
        Items.Clear()

        fieldList = Me.GetFieldList(ACTAPP, MainTypeOfField.ToString, sInclude)

        If fieldList.Count > 0 Then
            For Each field_Object As Object In fieldList
                Me.AddItem(field_Object, MainTypeOfField, fieldsToExclude)
            Next

        End If


        For Each st In SecondaryTables


            fieldList = Me.GetFieldList(ACTAPP, st, sInclude)

            If fieldList.Count > 0 Then

                ' The table type is looked up only when the table returned fields.
                tt = ACTFunctions.GetTableTypeFromTableFriendlyName(st)
                For Each field_Object As Object In fieldList
                    Me.AddItem(field_Object, tt, fieldsToExclude)
                Next
            End If
        Next

    End Sub
    ''' <summary>
    ''' Works like the name-selecting overload, but the reload leaves out FieldsToExclude, so an
    ''' excluded field can never be selected.
    ''' </summary>
    Public Sub Populate2(ByVal ACTAPP As ActApplication, ByVal FieldsToExclude As List(Of MultiTableField), ByVal InternalNameOfSelectedField As String)
        Dim iField As Integer
        Dim FieldTemp As MultiTableField


        Populate2(ACTAPP, FieldsToExclude)

        If Me.Items.Count > 0 Then
            For iField = 0 To Me.Items.Count - 1
                FieldTemp = CType(Me.Items(iField), MultiTableField)
                If FieldTemp.FieldDescriptor.Name = InternalNameOfSelectedField Then
                    Me.SelectedIndex = iField
                End If
            Next
        End If
    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Display name of the table read when a table name is the literal custom; when empty, nothing
    ''' is read for it.
    ''' </summary>
    Public Property CustomTableName() As String


    Public Property ShowRecordManagerField() As Boolean
        Get
            Return _showRecordManager
        End Get
        Set(ByVal value As Boolean)
            _showRecordManager = value
        End Set
    End Property
    Public Property MainTypeOfField() As ACTFunctions.TableType
        Get
            Return _mainFieldType
        End Get
        Set(ByVal value As ACTFunctions.TableType)
            _mainFieldType = value
        End Set
    End Property

    ''' <summary>
    ''' The getter never returns Nothing: a missing list, including one set to Nothing, is replaced
    ''' on read by an empty list. It returns the stored list itself, so adding to it changes what
    ''' Populate2 reads.
    ''' </summary>
    Public Property SecondaryTables() As List(Of String)
        Get
            If _secondaryTables Is Nothing Then
                _secondaryTables = New List(Of String)
            End If
            Return _secondaryTables
        End Get
        Set(ByVal value As List(Of String))
            _secondaryTables = value
        End Set
    End Property

    Public Property ShowDropDownFieldsOnly() As Boolean
        Get
            Return _showDropDownFieldsOnly
        End Get
        Set(ByVal value As Boolean)
            _showDropDownFieldsOnly = value
        End Set
    End Property

    Public Property ShowWithoutDropDownFieldsOnly() As Boolean
        Get
            Return _showWithoutDropDownFieldsOnly
        End Get
        Set(ByVal value As Boolean)
            _showWithoutDropDownFieldsOnly = value
        End Set
    End Property

    ''' <summary>
    ''' Each Show*Fields property toggles the one _show slot whose index Get_Include_List casts to
    ''' FieldDataType; a change takes effect at the next Populate2.
    ''' </summary>
    Public Property ShowAnnualEventFields() As Boolean 'Show AnnualEventType fields in combobox
        Get
            Return _show(13)
        End Get
        Set(ByVal Value As Boolean)
            _show(13) = Value
        End Set
    End Property

    Public Property ShowCalculatedFields() As Boolean 'Show Calculated fields in combobox
        Get
            Return _show(15)
        End Get
        Set(ByVal Value As Boolean)
            _show(15) = Value
        End Set
    End Property

    Public Property ShowCharacterFields() As Boolean 'Show Character fields in combobox
        Get
            Return _show(1)
        End Get
        Set(ByVal Value As Boolean)
            _show(1) = Value
        End Set
    End Property

    Public Property ShowCurrencyFields() As Boolean 'Show Currency fields in combobox
        Get
            Return _show(8)
        End Get
        Set(ByVal Value As Boolean)
            _show(8) = Value
        End Set
    End Property

    Public Property ShowDateFields() As Boolean 'Show Date fields in combobox
        Get
            Return _show(10)
        End Get
        Set(ByVal Value As Boolean)
            _show(10) = Value
        End Set
    End Property

    Public Property ShowDateTimeFields() As Boolean 'Show DateTime fields in combobox
        Get
            Return _show(12)
        End Get
        Set(ByVal Value As Boolean)
            _show(12) = Value
        End Set
    End Property

    Public Property ShowTimeFields() As Boolean 'Show Time fields in combobox
        Get
            Return _show(11)
        End Get
        Set(ByVal Value As Boolean)
            _show(11) = Value
        End Set
    End Property


    Public Property ShowDecimalFields() As Boolean 'Show Decimal fields in combobox
        Get
            Return _show(9)
        End Get
        Set(ByVal Value As Boolean)
            _show(9) = Value
        End Set
    End Property

    Public Property ShowEMailFields() As Boolean 'Show EMail fields in combobox
        Get
            Return _show(16)
        End Get
        Set(ByVal Value As Boolean)
            _show(16) = Value
        End Set
    End Property

    Public Property ShowInitialCapsFields() As Boolean 'Show Initial Caps fields in combobox
        Get
            Return _show(2)
        End Get
        Set(ByVal Value As Boolean)
            _show(2) = Value
        End Set
    End Property

    Public Property ShowLowercaseFields() As Boolean 'Show Lowercase fields in combobox
        Get
            Return _show(3)
        End Get
        Set(ByVal Value As Boolean)
            _show(3) = Value
        End Set
    End Property

    Public Property ShowMemoFields() As Boolean 'Show Memo fields in combobox
        Get
            Return _show(5)
        End Get
        Set(ByVal Value As Boolean)
            _show(5) = Value
        End Set
    End Property

    Public Property ShowNumberFields() As Boolean 'Show Number fields in combobox
        Get
            Return _show(7)
        End Get
        Set(ByVal Value As Boolean)
            _show(7) = Value
        End Set
    End Property

    Public Property ShowPhoneFields() As Boolean 'Show Phone fields in combobox
        Get
            Return _show(17)
        End Get
        Set(ByVal Value As Boolean)
            _show(17) = Value
        End Set
    End Property

    Public Property ShowPictureFields() As Boolean 'Show Picture fields in combobox
        Get
            Return _show(14)
        End Get
        Set(ByVal Value As Boolean)
            _show(14) = Value
        End Set
    End Property

    Public Property ShowUppercaseFields() As Boolean 'Show Uppercase fields in combobox
        Get
            Return _show(4)
        End Get
        Set(ByVal Value As Boolean)
            _show(4) = Value
        End Set
    End Property

    Public Property ShowURLFields() As Boolean 'Show URL fields in combobox
        Get
            Return _show(6)
        End Get
        Set(ByVal Value As Boolean)
            _show(6) = Value
        End Set
    End Property

    Public Property ShowYesNoFields() As Boolean 'Show YesNo fields in combobox
        Get
            Return _show(0)
        End Get
        Set(ByVal Value As Boolean)
            _show(0) = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by AddItem on every call; see the read-only rules there.
    ''' </summary>
    Public Property HideReadonly() As Boolean
        Get
            Return _hideReadonlyFields
        End Get
        Set(ByVal Value As Boolean)
            _hideReadonlyFields = Value
        End Set
    End Property

#End Region


End Class

End Namespace
