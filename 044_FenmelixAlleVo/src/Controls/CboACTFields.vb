' A drop-down-list combo box that lists the fields of one ACT table as DBFieldDescriptor items so
' a user can pick a field. The caller picks the table through TypeOfField and the visible data
' types through the Show...Fields properties. It may also limit the list to fields with or without
' a pick list and hide read-only fields, then call one of the Populate or Populate2 overloads,
' which clear and rebuild Items. Every field added goes through AddItem, which applies the
' read-only filter. Changing a setting has no effect on the list until the next Populate call.
Imports ACT.Tools
Imports Act.Framework.ComponentModel

Namespace Controls


    Public Class CboACTFields

        Private Const cMaxFieldDataTypes As Short = 18
        ''' <summary>
        ''' Per-data-type show flags indexed by the FieldDataType value; an upper bound of
        ''' cMaxFieldDataTypes - 1 gives 18 slots, 0 to 17, so each FieldDataType used by a
        ''' Show...Fields property must have a value below 18.
        ''' </summary>
        Private m_bShow(cMaxFieldDataTypes - 1) As Boolean
        Private m_bShowDropDownFieldsOnly As Boolean = False
        Private m_bShowWithoutDropDownFieldsOnly As Boolean = False
        ''' <summary>
        ''' Table whose fields are listed; Contact unless TypeOfField sets another.
        ''' </summary>
        Private m_FieldType As ACTFunctions.TableType = ACTFunctions.TableType.Contact
        Private m_bHideReadonlyFields As Boolean
        Private m_bShowRecordManager As Boolean
#Region " Windows Form Designer generated code "

        Public Sub New()
            MyBase.New()
            InitializeComponent()
            ' DropDownList allows no free text, so the shown text can only come from a listed
            ' item. Sorted orders items by their displayed text, so item positions differ from the
            ' order the framework returns descriptors.
            DropDownStyle = ComboBoxStyle.DropDownList
            Sorted = True
            Dim i As Short
            ' All data types start visible; callers switch types off through the Show...Fields
            ' properties.
            For i = 0 To m_bShow.GetUpperBound(0)
                m_bShow(i) = True
            Next
        End Sub

#End Region

#Region " Public "

        ''' <summary>
        ''' Handles only Contact, Company, Group, Opportunity and Product; for any other TypeOfField
        ''' arrDBF stays Nothing and the list is left empty. The data-type list from
        ''' Get_Include_List is passed to each framework call.
        ''' </summary>
        Public Sub Populate(ByVal ACTAPP As Act.UI.ActApplication)
            Dim arrDBF As Act.Framework.ComponentModel.DBFieldDescriptor() = Nothing
            Dim arrInclude As Act.Framework.Database.FieldDataType() = Get_Include_List()
            Items.Clear()
            Select Case m_FieldType
                Case ACTFunctions.TableType.Contact
                    arrDBF = ACTAPP.ActFramework.Contacts.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Company
                    arrDBF = ACTAPP.ActFramework.Companies.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Group
                    arrDBF = ACTAPP.ActFramework.Groups.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Opportunity
                    arrDBF = ACTAPP.ActFramework.Opportunities.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Product
                    arrDBF = ACTAPP.ActFramework.Products.GetFieldDescriptors(arrInclude)
            End Select
            If arrDBF Is Nothing = False Then
                For Each f As Act.Framework.ComponentModel.DBFieldDescriptor In arrDBF
                    ' ShowDropDownFieldsOnly is tested first, so if both pick-list flags are set
                    ' only fields with a pick list appear.
                    If m_bShowDropDownFieldsOnly Then
                        If ACTAPP.ActFramework.PickLists.GetPickList(f) Is Nothing = False Then
                            AddItem(f)
                        ElseIf f.TableName.ToUpper = "VWT_OPPORTUNITY_STAGE_PROCESS" AndAlso (f.ColumnName.ToUpper = "PROCESS" OrElse f.ColumnName.ToUpper = "STAGE") Then
                            AddItem(f)
                        End If
                    ElseIf m_bShowWithoutDropDownFieldsOnly Then
                        If ACTAPP.ActFramework.PickLists.GetPickList(f) Is Nothing = True Then
                            AddItem(f)
                        End If
                    Else
                        AddItem(f)
                    End If
                Next f
            End If
        End Sub
        Public Sub Populate2(ByVal ACTAPP As Act.UI.ActApplication)
            Populate2(ACTAPP, False)
        End Sub
        ''' <summary>
        ''' Covers more tables than Populate and can put an empty string first so the user can
        ''' choose no field. That entry is a String, not a DBFieldDescriptor, so code reading the
        ''' selected item must allow for both; Sorted keeps it at the top because empty text sorts
        ''' first.
        ''' </summary>
        Public Sub Populate2(ByVal ACTAPP As Act.UI.ActApplication, ByVal includeEmpty As Boolean)
            ' Declared without a type, so the array and each f below are late-bound, letting one
            ' variable hold the arrays the different framework calls return.
            Dim arrDBF() = Nothing
            Dim arrInclude As Act.Framework.Database.FieldDataType() = Get_Include_List()
            Items.Clear()
            If includeEmpty = True Then
                Items.Add("")
            End If
            Select Case m_FieldType
                Case ACTFunctions.TableType.Contact
                    arrDBF = ACTAPP.ActFramework.Contacts.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Company
                    arrDBF = ACTAPP.ActFramework.Companies.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Group
                    arrDBF = ACTAPP.ActFramework.Groups.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Opportunity
                    arrDBF = ACTAPP.ActFramework.Opportunities.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Product
                    ' Product fields here come from OpportunityProductManager's custom-entity
                    ' descriptors, not from Products.GetFieldDescriptors as in Populate.
                    arrDBF = ACTAPP.ActFramework.Products.OpportunityProductManager.GetCustomEntityFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Custom
                    ' Custom tables are looked up by the display name in CustomTableName; an empty
                    ' name or no matching table leaves the list empty apart from the optional
                    ' blank entry.
                    If Me.CustomTableName <> String.Empty Then
                        Dim oTab As Act.Framework.Schema.CustomTable = CustomTables.GetCustomTableByDisplayName(Me.CustomTableName, ACTAPP)
                        If oTab Is Nothing = False Then
                            arrDBF = oTab.GetFieldDescriptors(Me.Get_Include_List()).ToArray
                        End If
                    End If
                Case ACTFunctions.TableType.Activity
                    ' Activity, History and Note descriptors are fetched without the include list,
                    ' so the Show...Fields flags do not filter them; only the pick-list and
                    ' read-only filters apply.
                    arrDBF = ACT.Tools.ActivityFieldManager2.GetFieldDescriptors()
                Case ACTFunctions.TableType.History
                    arrDBF = ACTAPP.ActFramework.Histories.GetFieldDescriptors
                Case ACTFunctions.TableType.Note
                    arrDBF = ACTAPP.ActFramework.Notes.GetFieldDescriptors()
            End Select
            If arrDBF Is Nothing = False Then
                For Each f In arrDBF
                    If m_bShowDropDownFieldsOnly Then
                        If CObj(ACTAPP.ActFramework.PickLists.GetPickList(f)) Is Nothing = False Then
                            AddItem(f)
                        ElseIf f.TableName.ToUpper = "VWT_OPPORTUNITY_STAGE_PROCESS" AndAlso (f.ColumnName.ToUpper = "PROCESS" OrElse f.ColumnName.ToUpper = "STAGE") Then
                            AddItem(f)
                        End If
                    ElseIf m_bShowWithoutDropDownFieldsOnly Then
                        If CObj(ACTAPP.ActFramework.PickLists.GetPickList(f)) Is Nothing = True Then
                            AddItem(f)
                        End If
                    Else
                        AddItem(f)
                    End If
                Next f
            End If
        End Sub
        Public Sub Populate2(ByVal ACTFM As Act.Framework.ActFramework)
            Populate2(ACTFM, False)
        End Sub
        ''' <summary>
        ''' Same as the ActApplication version but works from an ActFramework alone; asking for a
        ''' custom table throws instead of listing fields.
        ''' </summary>
        Public Sub Populate2(ByVal ACTFM As Act.Framework.ActFramework, ByVal includeEmpty As Boolean)
            Dim arrDBF() = Nothing
            Dim arrInclude() As Act.Framework.Database.FieldDataType = Get_Include_List()
            Items.Clear()
            If includeEmpty = True Then
                Items.Add("")
            End If
            Select Case m_FieldType
                Case ACTFunctions.TableType.Contact
                    arrDBF = ACTFM.Contacts.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Company
                    arrDBF = ACTFM.Companies.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Group
                    arrDBF = ACTFM.Groups.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Opportunity
                    arrDBF = ACTFM.Opportunities.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Product
                    arrDBF = ACTFM.Products.OpportunityProductManager.GetCustomEntityFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Custom
                    ' Thrown after Items.Clear and the optional blank entry, so the box is left
                    ' empty or holding only the blank item.
                    Throw New Exception("Custom tables are not supported in this control")
                Case ACTFunctions.TableType.Activity
                    arrDBF = ActivityFieldManager2.GetFieldDescriptors
                Case ACTFunctions.TableType.History
                    arrDBF = ACTFM.Histories.GetFieldDescriptors
                Case ACTFunctions.TableType.Note
                    arrDBF = ACTFM.Notes.GetFieldDescriptors()
            End Select
            If arrDBF Is Nothing = False Then
                For Each f In arrDBF
                    If m_bShowDropDownFieldsOnly Then
                        If CObj(ACTFM.PickLists.GetPickList(f)) Is Nothing = False Then
                            AddItem(f)
                        ElseIf f.TableName.ToUpper = "VWT_OPPORTUNITY_STAGE_PROCESS" AndAlso (f.ColumnName.ToUpper = "PROCESS" OrElse f.ColumnName.ToUpper = "STAGE") Then
                            AddItem(f)
                        End If
                    ElseIf m_bShowWithoutDropDownFieldsOnly Then
                        If CObj(ACTFM.PickLists.GetPickList(f)) Is Nothing = True Then
                            AddItem(f)
                        End If
                    Else
                        AddItem(f)
                    End If
                Next f
            End If
        End Sub
        ''' <summary>
        ''' Single path for adding fields: when HideReadonly is set, descriptors with IsReadOnly are
        ''' skipped, otherwise every field offered is added.
        ''' </summary>
        Private Sub AddItem(ByVal f As Act.Framework.ComponentModel.DBFieldDescriptor)
            If m_bHideReadonlyFields = True Then
                If f.IsReadOnly = False Then
                    Items.Add(f)
                End If
            Else
                Items.Add(f)
            End If
        End Sub

        ''' <summary>
        ''' Populates with the current settings, then selects the item whose internal Name equals
        ''' the given name. If several match the last one wins, and if none matches the selection
        ''' stays as Items.Clear left it. The cast to DBFieldDescriptor holds because Populate adds
        ''' no blank entry.
        ''' </summary>
        Public Sub Populate(ByVal ACTAPP As Act.UI.ActApplication, ByVal InternalNameOfSelectedField As String)
            Me.Populate(ACTAPP)
            If Me.Items.Count > 0 Then
                Dim i As Integer
                For i = 0 To Me.Items.Count - 1
                    Dim f As Act.Framework.ComponentModel.DBFieldDescriptor = CType(Me.Items(i), Act.Framework.ComponentModel.DBFieldDescriptor)
                    If f.Name = InternalNameOfSelectedField Then
                        Me.SelectedIndex = i
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' Lists the same tables as Populate(ACTAPP) but skips fields by display name and ignores
        ''' both pick-list flags; the include list and the read-only filter still apply.
        ''' </summary>
        Public Sub Populate(ByVal ACTAPP As Act.UI.ActApplication, ByVal DisplayNamesOfFieldsToExclude() As String)
            Dim arrDBF As Act.Framework.ComponentModel.DBFieldDescriptor() = Nothing
            Dim sTmp As New System.Text.StringBuilder
            Dim arrInclude As Act.Framework.Database.FieldDataType() = Get_Include_List()

            m_FieldType = Me.TypeOfField

            ' Builds a lookup string with each non-empty name wrapped in bars: {"City", "",
            ' "State"} gives "|City||State|".
            If DisplayNamesOfFieldsToExclude Is Nothing = False Then
                For i As Integer = 0 To DisplayNamesOfFieldsToExclude.GetUpperBound(0)
                    If DisplayNamesOfFieldsToExclude(i) <> "" Then
                        sTmp.Append("|").Append(DisplayNamesOfFieldsToExclude(i)).Append("|")
                    End If
                Next
            End If

            Items.Clear()
            Select Case m_FieldType
                Case ACTFunctions.TableType.Contact
                    arrDBF = ACTAPP.ActFramework.Contacts.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Company
                    arrDBF = ACTAPP.ActFramework.Companies.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Group
                    arrDBF = ACTAPP.ActFramework.Groups.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Opportunity
                    arrDBF = ACTAPP.ActFramework.Opportunities.GetFieldDescriptors(arrInclude)
                Case ACTFunctions.TableType.Product
                    arrDBF = ACTAPP.ActFramework.Products.GetFieldDescriptors(arrInclude)
            End Select

            If arrDBF Is Nothing = False Then
                For Each f As Act.Framework.ComponentModel.DBFieldDescriptor In arrDBF
                    ' A field is skipped when "|" & DisplayName & "|" occurs in the lookup string,
                    ' so "City" is excluded while "Cit" is not, because the closing bar must
                    ' follow the whole name; the match is case-sensitive.
                    If sTmp.ToString.IndexOf("|" & f.DisplayName & "|") = -1 Then
                        AddItem(f)
                    End If
                Next f
            End If
        End Sub
        ''' <summary>
        ''' Exclusion overload followed by the same selection scan as the two-argument selecting
        ''' overload, so again the last item whose Name matches is selected.
        ''' </summary>
        Public Sub Populate(ByVal ACTAPP As Act.UI.ActApplication, ByVal DisplayNamesOfFieldsToExclude() As String, ByVal InternalNameOfSelectedField As String)
            Me.Populate(ACTAPP, DisplayNamesOfFieldsToExclude)
            If Me.Items.Count > 0 Then
                Dim i As Integer
                For i = 0 To Me.Items.Count - 1
                    Dim f As Act.Framework.ComponentModel.DBFieldDescriptor = CType(Me.Items(i), Act.Framework.ComponentModel.DBFieldDescriptor)
                    If f.Name = InternalNameOfSelectedField Then
                        Me.SelectedIndex = i
                    End If
                Next
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Read by Populate2 with an ActApplication when TypeOfField is Custom, to find the table
        ''' by its display name.
        ''' </summary>
        Public Property CustomTableName As String

        Public Property ShowRecordManagerField() As Boolean
            Get
                Return m_bShowRecordManager
            End Get
            Set(ByVal value As Boolean)
                m_bShowRecordManager = value
            End Set
        End Property
        ''' <summary>
        ''' Set this before calling a Populate overload, since changing it does not rebuild the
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
        ''' When set, only fields with a pick list, plus the opportunity stage and process columns,
        ''' are listed; it takes precedence over ShowWithoutDropDownFieldsOnly and is ignored by the
        ''' exclusion overloads of Populate.
        ''' </summary>
        Public Property ShowDropDownFieldsOnly() As Boolean
            Get
                Return m_bShowDropDownFieldsOnly
            End Get
            Set(ByVal Value As Boolean)
                m_bShowDropDownFieldsOnly = Value
            End Set
        End Property
        Public Property ShowWithoutDropDownFieldsOnly() As Boolean
            Get
                Return m_bShowWithoutDropDownFieldsOnly
            End Get
            Set(ByVal Value As Boolean)
                m_bShowWithoutDropDownFieldsOnly = Value
            End Set
        End Property
        ''' <summary>
        ''' Each Show...Fields property reads and writes the m_bShow slot whose index is the
        ''' FieldDataType value; ShowYesNoFields, for example, uses m_bShow(FieldDataType.YesNo).
        ''' </summary>
        Public Property ShowAnnualEventFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.AnnualDate)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.AnnualDate) = Value
            End Set
        End Property
        Public Property ShowCalculatedFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.Calculated)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.Calculated) = Value
            End Set
        End Property
        Public Property ShowCharacterFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.Character)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.Character) = Value
            End Set
        End Property
        Public Property ShowCurrencyFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.Currency)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.Currency) = Value
            End Set
        End Property
        Public Property ShowDateFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.DateOnly)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.DateOnly) = Value
            End Set
        End Property
        Public Property ShowDateTimeFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.DateTime)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.DateTime) = Value
            End Set
        End Property
        Public Property ShowTimeFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.TimeOnly)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.TimeOnly) = Value
            End Set
        End Property
        Public Property ShowDecimalFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.Decimal)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.Decimal) = Value
            End Set
        End Property
        Public Property ShowEMailFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.EmailAddress)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.EmailAddress) = Value
            End Set
        End Property
        Public Property ShowInitialCapsFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.InitialCaps)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.InitialCaps) = Value
            End Set
        End Property
        Public Property ShowLowercaseFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.Lowercase)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.Lowercase) = Value
            End Set
        End Property
        Public Property ShowMemoFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.Memo)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.Memo) = Value
            End Set
        End Property
        Public Property ShowNumberFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.Number)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.Number) = Value
            End Set
        End Property
        Public Property ShowPhoneFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.PhoneNumber)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.PhoneNumber) = Value
            End Set
        End Property
        Public Property ShowPictureFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.Picture)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.Picture) = Value
            End Set
        End Property
        Public Property ShowUppercaseFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.Uppercase)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.Uppercase) = Value
            End Set
        End Property
        Public Property ShowURLFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.URL)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.URL) = Value
            End Set
        End Property
        Public Property ShowYesNoFields() As Boolean
            Get
                Return m_bShow(Act.Framework.Database.FieldDataType.YesNo)
            End Get
            Set(ByVal Value As Boolean)
                m_bShow(Act.Framework.Database.FieldDataType.YesNo) = Value
            End Set
        End Property
        ''' <summary>
        ''' Checked in AddItem, so it applies to every Populate and Populate2 overload.
        ''' </summary>
        Public Property HideReadonly() As Boolean
            Get
                Return m_bHideReadonlyFields
            End Get
            Set(ByVal Value As Boolean)
                m_bHideReadonlyFields = Value
            End Set
        End Property

    End Class

End Namespace
