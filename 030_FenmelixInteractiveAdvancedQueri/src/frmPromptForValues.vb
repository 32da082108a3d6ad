' Builds a dialog that asks the user for one value per lookup criterion and turns the answers into
' SkipValuePair entries in dicValues, keyed like the criteria. On load, each criterion's column is
' resolved to a field descriptor. An input control is then chosen by field type, operator and
' field name. Each control is prefilled first from the autofill descriptor at the same position
' and then from texts remembered under the file name. The controls are kept in dicControls, which
' btnOK_Click walks to read each answer, mark blank ones as skipped and write the remembered texts
' back to user settings. The form width is saved per file on closing and restored on the next
' load, and it is held at or above MIN_FORM_WIDTH.
Imports System.ComponentModel
Imports Fenmelix.ACTExpo
Imports Act.UI.PickList
Imports Windows = System.Windows


Public Class frmPromptForValues
    ''' <summary>
    ''' Names the query being answered. It is appended to the title and doubles as the user-settings
    ''' key for remembered values and, with a _width suffix, for the form width.
    ''' </summary>
    Private _fileName As String = Nothing
    ''' <summary>
    ''' Criteria to prompt for, iterated in key order. Each key is reused for dicControls and
    ''' dicValues so that answers line up with their criteria.
    ''' </summary>
    Private _dicCriterias As SortedDictionary(Of Integer, Act.Framework.Lookups.Criteria)
    ''' <summary>
    ''' Answers read by the caller after OK. It is filled only in btnOK_Click, with one entry per
    ''' control and Skip set when the user left the control blank.
    ''' </summary>
    Friend dicValues As New SortedDictionary(Of Integer, SkipValuePair)
    ''' <summary>
    ''' Pairs each input control with its field descriptor, keyed by the criterion key; btnOK_Click
    ''' and btnClear_Click both walk it.
    ''' </summary>
    Private dicControls As New Dictionary(Of Integer, ExpoControl)
    ''' <summary>
    ''' Autofill descriptors matched to criteria by position, not by key: the nth criterion in key
    ''' order uses the nth entry.
    ''' </summary>
    Private _lstAutoFills As List(Of Act.Framework.ComponentModel.DBFieldDescriptor)

    ''' <summary>
    ''' Lower bound kept on resize, and the value a saved width must exceed to be restored.
    ''' </summary>
    Private Const MIN_FORM_WIDTH As Integer = 344

    ''' <summary>
    ''' Takes the criteria, the file name used as the settings key and an optional autofill list;
    ''' nothing is built until Load.
    ''' </summary>
    Sub New(ByVal dic As SortedDictionary(Of Integer, Act.Framework.Lookups.Criteria), ByVal FileName As String, ByVal lstAutoFills As List(Of Act.Framework.ComponentModel.DBFieldDescriptor))

        ' This call is required by the windows form designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _dicCriterias = dic
        Me.Text = Plugin.ThisAddon.Name

        _fileName = FileName
        ' With a file name of Q1 the title becomes the add-on name followed by (Q1); an empty name
        ' leaves the add-on name alone.
        If FileName <> String.Empty Then
            Me.Text = String.Format("{0} ({1})", Me.Text, FileName)
        End If

        _lstAutoFills = lstAutoFills

    End Sub

    ''' <summary>
    ''' Builds one label and one input per criterion in key order, then sizes, centres and focuses
    ''' the form.
    ''' </summary>
    Private Sub frmPromptForValues_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts at -1 so the first pass makes it 0; it drives both the autofill index and the row
        ' position of each label and control.
        Dim n As Integer = -1
        'Try to get values stored in the registry
        Dim dicSavedValues As Dictionary(Of String, String) = GetValuesStoredInRegistry()

        ' Controls are built only for up to ten criteria. With eleven or more the loop is skipped,
        ' dicControls stays empty and OK returns no answers.
        If _dicCriterias.Count < 11 Then
            For Each criteriaPair As KeyValuePair(Of Integer, Act.Framework.Lookups.Criteria) In _dicCriterias
                n += 1

                Dim dbField As Object = Nothing
                Dim currentValue As Object = Nothing
                Dim ACTTable As ACTFunctions.TableType
                ' Maps the column's entity name onto the table type that
                ' ACTFunctions.GetFieldDescriptor expects.
                Select Case criteriaPair.Value.Column.Entity.Name
                    Case "CONTACT"
                        ACTTable = ACTFunctions.TableType.ContactTable
                    Case "COMPANY"
                        ACTTable = ACTFunctions.TableType.CompanyTable
                    Case "GROUP"
                        ACTTable = ACTFunctions.TableType.GroupTable
                    Case "OPPORTUNITY"
                        ACTTable = ACTFunctions.TableType.OpportunityTable
                    Case "PRODUCT_SERVICE"
                        ACTTable = ACTFunctions.TableType.ProductTable

                End Select

                'Check if we have an autofill property.
                If _lstAutoFills IsNot Nothing Then

                    ' An index past the end of the list, or a Nothing entry, leaves currentValue
                    ' as Nothing.
                    If n < _lstAutoFills.Count AndAlso _lstAutoFills(n) IsNot Nothing Then
                        'Set the autofill field.
                        Try
                            'some fields don't return anything, eg PROCESS_CODE - which is not a unique record identifier
                            Dim desc As PropertyDescriptor = _lstAutoFills(n)
                            ' Reads the field from the record currently open in the application;
                            ' the empty Catch lets fields that yield nothing leave currentValue
                            ' unset.
                            currentValue = desc.GetValue(ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL))
                        Catch ex As Exception
                        End Try

                    Else
                        'Not enough records.
                    End If

                Else
                End If

                ' A failing descriptor lookup is swallowed and leaves dbField Nothing.
                Try
                    If ACTTable <> ACTFunctions.TableType.ProductTable Then
                        ' The combined ANY_CITY and ANY_COUNTRYNAME columns are looked up through
                        ' the contact's business city and business country descriptors.
                        If criteriaPair.Value.Column.Column.Name = "ANY_CITY" Then
                            dbField = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.BUSINESS_CITY")
                        ElseIf criteriaPair.Value.Column.Column.Name = "ANY_COUNTRYNAME" Then
                            dbField = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.BUSINESS_COUNTRYNAME")

                        Else
                            ' Other columns are looked up by their dotted name: column C of table
                            ' T is requested as T.C.
                            dbField = ACTFunctions.GetFieldDescriptor(Plugin.ACTAPPL, ACTTable, String.Format("{0}.{1}", criteriaPair.Value.Column.Table.Name, criteriaPair.Value.Column.Column.Name))

                        End If
                    Else
                        'product fields are looked up among the custom entity field descriptors
                        Dim cFields() As Act.Framework.CustomEntities.CustomEntityFieldDescriptor = Plugin.ACTAPPL.ActFramework.Products.OpportunityProductManager.GetCustomEntityFieldDescriptors
                        ' The first product field whose display name equals the criterion column's
                        ' display name is taken. With no match dbField stays Nothing and a plain
                        ' text box is built further down.
                        For Each cfd As Act.Framework.CustomEntities.CustomEntityFieldDescriptor In cFields
                            If cfd.DisplayName = criteriaPair.Value.Column.DisplayName Then
                                dbField = cfd
                                Exit For
                            End If
                        Next


                    End If
                Catch ex As Exception
                End Try

                Dim ctrl As Windows.Forms.Control = Nothing
                If dbField IsNot Nothing Then

                    ' dbField is typed Object, so ACTFieldType, DisplayName and Name below are
                    ' resolved at run time against whichever descriptor class was found.
                    Select Case dbField.ACTFieldType

                        Case Act.Framework.Database.FieldDataType.Date, Act.Framework.Database.FieldDataType.Time, Act.Framework.Database.FieldDataType.DateTime

                            'First, make pulldown list based on the operator
                            Select Case criteriaPair.Value.[Operator]

                                ' Offers a blank entry plus 1 to 31 in a list the user cannot type
                                ' into; the blank entry lets the criterion be skipped.
                                Case Act.Framework.Lookups.OperatorEnum.Month
                                    ctrl = New Windows.Forms.ComboBox
                                    ctrl.Tag = dbField
                                    CType(ctrl, Windows.Forms.ComboBox).DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
                                    CType(ctrl, Windows.Forms.ComboBox).Items.Add("")
                                    For j As Integer = 1 To 31
                                        CType(ctrl, Windows.Forms.ComboBox).Items.Add(j)
                                    Next
                                    ctrl.Width = 40

                                ' Same layout as above with 1 to 12.
                                Case Act.Framework.Lookups.OperatorEnum.MonthIs

                                    ctrl = New Windows.Forms.ComboBox
                                    ctrl.Tag = dbField
                                    CType(ctrl, Windows.Forms.ComboBox).DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
                                    CType(ctrl, Windows.Forms.ComboBox).Items.Add("")
                                    For j As Integer = 1 To 12
                                        CType(ctrl, Windows.Forms.ComboBox).Items.Add(j)
                                    Next
                                    ctrl.Width = 40

                                ' Runs from two years past the current year down to 1930, newest
                                ' first. DropDown style lets a year outside the list be typed,
                                ' limited to digit keys by DateComboBox_KeyDown.
                                Case Act.Framework.Lookups.OperatorEnum.Year
                                    ctrl = New Windows.Forms.ComboBox
                                    ctrl.Tag = dbField
                                    CType(ctrl, Windows.Forms.ComboBox).DropDownStyle = Windows.Forms.ComboBoxStyle.DropDown
                                    CType(ctrl, Windows.Forms.ComboBox).Items.Add("")
                                    'years
                                    For j As Integer = Now.Year + 2 To 1930 Step -1
                                        CType(ctrl, Windows.Forms.ComboBox).Items.Add(j)
                                    Next
                                    ctrl.Width = 40
                                    AddHandler CType(ctrl, Windows.Forms.ComboBox).KeyDown, AddressOf Me.DateComboBox_KeyDown

                                ' Offers 1 to 10 but, being editable, also takes a typed number
                                ' such as 15.
                                Case Act.Framework.Lookups.OperatorEnum.LastYears
                                    ctrl = New Windows.Forms.ComboBox
                                    ctrl.Tag = dbField
                                    CType(ctrl, Windows.Forms.ComboBox).DropDownStyle = Windows.Forms.ComboBoxStyle.DropDown
                                    CType(ctrl, Windows.Forms.ComboBox).Items.Add("")
                                    'years
                                    For j As Integer = 1 To 10
                                        CType(ctrl, Windows.Forms.ComboBox).Items.Add(j)
                                    Next
                                    ctrl.Width = 40
                                    AddHandler CType(ctrl, Windows.Forms.ComboBox).KeyDown, AddressOf Me.DateComboBox_KeyDown

                                Case Act.Framework.Lookups.OperatorEnum.LastWeeks
                                    ctrl = New Windows.Forms.ComboBox
                                    CType(ctrl, Windows.Forms.ComboBox).DropDownStyle = Windows.Forms.ComboBoxStyle.DropDown
                                    ctrl.Tag = dbField
                                    CType(ctrl, Windows.Forms.ComboBox).Items.Add("")

                                    'days
                                    For j As Integer = 1 To 10
                                        CType(ctrl, Windows.Forms.ComboBox).Items.Add(j)
                                    Next
                                    ctrl.Width = 40
                                    AddHandler CType(ctrl, Windows.Forms.ComboBox).KeyDown, AddressOf Me.DateComboBox_KeyDown

                                ' Other date operators get a picklist control bound to the field
                                ' descriptor. Unlike the combo boxes it gets no Tag.
                                Case Else
                                    ctrl = New Act.UI.PickList.NuPicklistControl
                                    ctrl.Width = 200
                                    CType(ctrl, Act.UI.PickList.NuPicklistControl).FieldDescriptor = dbField
                                    CType(ctrl, Act.UI.PickList.NuPicklistControl).BorderStyle = Windows.Forms.BorderStyle.Fixed3D

                            End Select
                            ' The autofill value is applied through the picklist Value property,
                            ' and any exception is swallowed so the control keeps its empty state.
                            If currentValue IsNot Nothing Then
                                Try
                                    CType(ctrl, Act.UI.PickList.NuPicklistControl).Value = currentValue
                                Catch ex As Exception
                                End Try
                            End If

                            'Try to get value from registry
                            If dicSavedValues.ContainsKey(dbField.DisplayName) Then
                                ' A remembered text is written after the autofill value, so it
                                ' wins when both exist; the lookup key is the field's display
                                ' name.
                                ctrl.Text = dicSavedValues(dbField.DisplayName)
                            End If

                        Case Act.Framework.Database.FieldDataType.Boolean

                            ' Boolean criteria use the paired check boxes, and leaving both clear
                            ' means no value.
                            ctrl = New doublecheckboxes
                            ctrl.Tag = dbField
                            If currentValue IsNot Nothing Then
                                If TypeOf currentValue Is Boolean Then
                                    ' A True autofill ticks the checked box and any other Boolean
                                    ' ticks the unchecked one.
                                    Select Case currentValue

                                        Case True
                                            CType(ctrl, doublecheckboxes).chkChecked.Checked = True
                                        Case Else
                                            CType(ctrl, doublecheckboxes).chkUnchecked.Checked = True
                                    End Select
                                End If

                            End If

                            'Try to get value from registry
                            If dicSavedValues.ContainsKey(dbField.DisplayName) Then
                                ' Remembered Boolean answers are stored as numbers: 1 restores the
                                ' checked box, 2 the unchecked one, and any other number leaves
                                ' both clear.
                                Dim tmp As Integer = dicSavedValues(dbField.DisplayName)
                                Select Case tmp
                                    Case 1
                                        CType(ctrl, doublecheckboxes).chkChecked.Checked = True
                                    Case 2
                                        CType(ctrl, doublecheckboxes).chkUnchecked.Checked = True
                                End Select
                            End If


                        Case Act.Framework.Database.FieldDataType.String

                            ' Free-text fields keep the descriptor in Tag so that btnOK_Click and
                            ' ctrl_validated can check the field type.
                            ctrl = New TextBox
                            ctrl.Tag = dbField
                            ctrl.Width = 200
                            CType(ctrl, TextBox).BorderStyle = BorderStyle.FixedSingle
                            If currentValue IsNot Nothing Then
                                Try
                                    CType(ctrl, TextBox).Text = CType(currentValue, String)
                                Catch ex As Exception
                                End Try
                            End If

                            'Try to get value from registry
                            If dicSavedValues.ContainsKey(dbField.DisplayName) Then
                                ctrl.Text = dicSavedValues(dbField.DisplayName)
                            End If

                        Case Act.Framework.Database.FieldDataType.Double
                            ctrl = New TextBox
                            ctrl.Tag = dbField
                            ctrl.Width = 200
                            CType(ctrl, TextBox).BorderStyle = BorderStyle.FixedSingle
                            ' Numeric fields limit keystrokes to digits and one point. On leaving
                            ' the box, ctrl_validated reformats it as currency.
                            AddHandler CType(ctrl, TextBox).KeyPress, AddressOf NumericTextbox_KeyPress
                            If currentValue IsNot Nothing Then
                                Try
                                    CType(ctrl, TextBox).Text = CType(currentValue, String)
                                Catch ex As Exception
                                End Try
                            End If
                            'Try to get value from registry
                            If dicSavedValues.ContainsKey(dbField.DisplayName) Then
                                ctrl.Text = dicSavedValues(dbField.DisplayName)
                            End If

                        Case Else
                            'product has an unrecorded datatype in the fields db, so cannot use switch. We have to list fields.
                            If criteriaPair.Value.Column.Entity.Name = "PRODUCT_SERVICE" Then
                                If dbField.DisplayName = "Name" Then
                                    ctrl = New BasePickListControl
                                    CType(ctrl, BasePickListControl).DBFieldDescriptor = dbField
                                    ' The Name and Item # fields get an editor bound to the
                                    ' product NAME or ITEMCODE column, and other product fields
                                    ' use the picklist's default editor.
                                    Dim binder As New ProductEditor("NAME")
                                    CType(ctrl, BasePickListControl).SetCurrentBinder(binder)
                                    CType(ctrl, BasePickListControl).BorderStyle = Windows.Forms.BorderStyle.Fixed3D
                                    ctrl.Width = 200
                                ElseIf dbField.DisplayName = "Item #" Then
                                    ctrl = New BasePickListControl
                                    CType(ctrl, BasePickListControl).DBFieldDescriptor = dbField
                                    Dim binder As New ProductEditor("ITEMCODE")
                                    CType(ctrl, BasePickListControl).SetCurrentBinder(binder)
                                    CType(ctrl, BasePickListControl).BorderStyle = Windows.Forms.BorderStyle.Fixed3D
                                    ctrl.Width = 200
                                Else
                                    ctrl = New BasePickListControl
                                    CType(ctrl, BasePickListControl).DBFieldDescriptor = dbField
                                    CType(ctrl, BasePickListControl).BorderStyle = Windows.Forms.BorderStyle.Fixed3D
                                    ctrl.Width = 200
                                End If
                                If currentValue IsNot Nothing Then
                                    Try
                                        CType(ctrl, BasePickListControl).Value = currentValue
                                    Catch ex As Exception
                                    End Try
                                End If
                                'Try to get value from registry
                                If dicSavedValues.ContainsKey(dbField.DisplayName) Then
                                    ctrl.Text = dicSavedValues(dbField.DisplayName)
                                End If


                            ElseIf dbField.name = "VWT_OPPORTUNITY_STAGE_PROCESS.PROCESS" OrElse dbField.name = "VWT_OPPORTUNITY_STAGE_PROCESS.STAGE" Then

                                ' The opportunity process and stage fields are filled from the
                                ' stage manager instead of a picklist.
                                ctrl = New Windows.Forms.ComboBox
                                ctrl.Tag = dbField
                                If dbField.Name = "VWT_OPPORTUNITY_STAGE_PROCESS.PROCESS" Then
                                    Dim sProcesses() As Act.Framework.Opportunities.Process = Plugin.ACTAPPL.ActFramework.StageManager.Processes()
                                    CType(ctrl, Windows.Forms.ComboBox).Items.AddRange(sProcesses)
                                Else
                                    'add every stage in every process
                                    Dim sProcesses() As Act.Framework.Opportunities.Process = Plugin.ACTAPPL.ActFramework.StageManager.Processes()
                                    For Each p As Act.Framework.Opportunities.Process In sProcesses
                                        For Each s As Act.Framework.Opportunities.Stage In p.Stages
                                            ' Stages are wrapped in ExpoStage so that btnOK_Click
                                            ' can recognise the selection and send its StageName
                                            ' rather than the combo text.
                                            CType(ctrl, Windows.Forms.ComboBox).Items.Add(New ExpoStage(s))
                                        Next
                                    Next
                                End If
                                ' Each item, process or ExpoStage, is shown through its Name
                                ' property.
                                CType(ctrl, Windows.Forms.ComboBox).DisplayMember = "Name"
                                ctrl.Width = 200
                                If currentValue IsNot Nothing Then
                                    Try
                                        CType(ctrl, ComboBox).Text = CType(currentValue, String)
                                    Catch ex As Exception
                                    End Try
                                End If
                                'Try to get value from registry
                                If dicSavedValues.ContainsKey(dbField.DisplayName) Then
                                    ctrl.Text = dicSavedValues(dbField.DisplayName)
                                End If

                            ElseIf dbField.name.ToString.Contains("MANAGERUSERNAME") Then
                                'error getting manageruserddescriptor
                                'so make lsit of users
                                Try
                                    ' Manager user name fields list every user's display name,
                                    ' sorted, with a blank entry for no value.
                                    ctrl = New Windows.Forms.ComboBox
                                    ctrl.Tag = dbField
                                    ctrl.Width = 200
                                    CType(ctrl, ComboBox).Sorted = True
                                    CType(ctrl, Windows.Forms.ComboBox).Items.Add("")
                                    For Each user As Act.Framework.Users.User In Plugin.ACTAPPL.ActFramework.Users.Users
                                        CType(ctrl, Windows.Forms.ComboBox).Items.Add(user.DisplayName)
                                    Next
                                Catch ex As Exception
                                End Try
                            Else
                                Try

                                    ' The general case tries the standard picklist control.
                                    ' Setting FieldDescriptor throws for some picklist fields,
                                    ' which sends control to the Catch below.
                                    ctrl = New Act.UI.PickList.NuPicklistControl
                                    With CType(ctrl, Act.UI.PickList.NuPicklistControl)
                                        .FieldDescriptor = dbField
                                        .BorderStyle = BorderStyle.Fixed3D
                                        ' For full-name fields the editor's second child control
                                        ' is disabled.
                                        If TypeOf .Editor Is FullNameEditor Then
                                            .Editor.Controls(1).Enabled = False
                                        End If
                                    End With

                                    ' Date and time fields that reach this branch get a narrower
                                    ' 70-pixel box.
                                    If dbField.ACTFieldType = Act.Framework.Database.FieldDataType.Time OrElse dbField.ACTFieldType = Act.Framework.Database.FieldDataType.Date Then
                                        ctrl.Width = 70
                                    Else
                                        ctrl.Width = 200
                                    End If


                                Catch ex As Exception
                                    'picklist fields return error.
                                    'try to find nondynamic picklist
                                    Dim fieldPickList As Act.Framework.PickLists.PickList = Nothing
                                    ' Fallback order: a combo of the field's fixed picklist items
                                    ' in SortItems order, or, when no picklist is found, a bare
                                    ' BasePickListControl.
                                    Try
                                        fieldPickList = Plugin.ACTAPPL.ActFramework.PickLists.GetPickList(dbField)
                                    Catch ex2 As Exception
                                    End Try

                                    If fieldPickList IsNot Nothing Then

                                        ' Fixed picklist items become plain strings, so
                                        ' btnOK_Click reads the combo text.
                                        ctrl = New Windows.Forms.ComboBox
                                        ctrl.Tag = dbField
                                        ctrl.Width = 200
                                        For Each pli As Act.Framework.PickLists.PickListItem In fieldPickList.SortItems
                                            CType(ctrl, Windows.Forms.ComboBox).Items.Add(pli.Value)
                                        Next
                                    Else
                                        ctrl = New Act.UI.PickList.BasePickListControl
                                        CType(ctrl, BasePickListControl).DBFieldDescriptor = dbField
                                        CType(ctrl, Act.UI.PickList.BasePickListControl).BorderStyle = Windows.Forms.BorderStyle.Fixed3D
                                        ctrl.Width = 200
                                    End If

                                End Try

                                ' As in the date case, the autofill value goes through the
                                ' picklist Value property and failures are ignored.
                                If currentValue IsNot Nothing Then
                                    Try
                                        CType(ctrl, Act.UI.PickList.NuPicklistControl).Value = currentValue
                                    Catch ex As Exception
                                    End Try
                                End If


                                'Try to get value from registry
                                If dicSavedValues.ContainsKey(dbField.DisplayName) Then
                                    ctrl.Text = dicSavedValues(dbField.DisplayName)
                                End If


                            End If


                    End Select

                    ' Anchoring to both sides makes the control widen and narrow with the form, so
                    ' a restored width also widens every input.
                    ctrl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

                Else
                    'no dbField
                    ' No Tag and no dbField are set, so btnOK_Click neither parses this box as
                    ' a number nor remembers its text.
                    ctrl = New Windows.Forms.TextBox

                    ctrl.Width = 200
                    CType(ctrl, TextBox).BorderStyle = BorderStyle.FixedSingle
                End If

                'Add label and control
                Dim lbl As New Windows.Forms.Label
                ' The label reads the column's display name, then the operator's display text,
                ' then a colon.
                lbl.Text = String.Format("{0} {1}:", criteriaPair.Value.Column.DisplayName, Plugin.GetDisplayName(criteriaPair.Value.[Operator]))
                lbl.Left = 9
                lbl.Height = 17
                ' Rows are 46 pixels apart. For n = 2 the label sits at 109, the control at 126,
                ' and the form height becomes 226, which is 100 below the last control's top.
                lbl.Top = 17 + n * 46
                lbl.AutoSize = True
                lbl.ForeColor = Color.Maroon
                ctrl.Left = 10
                ctrl.Top = 34 + n * 46
                ' Tab order follows criteria order.
                ctrl.TabIndex = n
                ' Releasing Enter in any input runs the OK logic directly.
                AddHandler ctrl.KeyUp, AddressOf ctrl_keyUp
                AddHandler ctrl.Validated, AddressOf ctrl_validated

                Me.Controls.Add(lbl)
                Me.Controls.Add(ctrl)
                ' Keys come from a SortedDictionary and are therefore distinct, so this Add cannot
                ' meet a repeated key.
                dicControls.Add(criteriaPair.Key, New ExpoControl(ctrl, dbField))
                Me.Height = ctrl.Top + 100


            Next
        End If

        ' With a single criterion the panel and the Clear button are hidden.
        If dicControls.Count = 1 Then
            Panel1.Visible = False
            btnClear.Visible = False
        End If

        ' Try to get height and width stored in the registry
        Dim savedWidth As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(New ApplicationSettings.StringSetting(String.Format("{0}_width", _fileName), ""), ApplicationSettings.Location.User)

        ' A saved width is used only when it is non-empty and wider than MIN_FORM_WIDTH; otherwise
        ' the designer width stays.
        If savedWidth <> String.Empty AndAlso CInt(savedWidth) > MIN_FORM_WIDTH Then
            Me.Width = savedWidth
        End If

        ' Centres the dialog over the application window. An application at left 0 and 1200 wide
        ' with a 344-wide form puts the form at left 600 - 172 = 428.
        Me.Left = (Plugin.ACTAPPL.Left + Plugin.ACTAPPL.Width / 2) - (Me.Width / 2)
        Me.Top = (Plugin.ACTAPPL.Top + Plugin.ACTAPPL.Height / 2) - (Me.Height / 2)

        'give focus to the first control
        Me.Controls(0).Focus()


    End Sub

    ''' <summary>
    ''' Reads every control into a SkipValuePair, builds the list of texts to remember and closes
    ''' the dialog with OK. It also runs from ctrl_keyUp when Enter is released.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Save values in the registry
        Dim sRegistry As New List(Of String)

        For Each pair As KeyValuePair(Of Integer, ExpoControl) In dicControls
            Dim sv As New SkipValuePair
            Dim value As Object = Nothing
            Dim dbField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            Dim stringValue As String = Nothing
            ' Both picklist classes are read through BasePickListControl: Value gives the answer
            ' and Text gives the string to remember.
            If TypeOf (pair.Value.Control) Is Act.UI.PickList.NuPicklistControl OrElse TypeOf (pair.Value.Control) Is Act.UI.PickList.BasePickListControl Then
                value = CType(pair.Value.Control, Act.UI.PickList.BasePickListControl).Value
                stringValue = CType(pair.Value.Control, Act.UI.PickList.BasePickListControl).Text
                dbField = CType(pair.Value.Control, Act.UI.PickList.BasePickListControl).DBFieldDescriptor
                ' Nothing, DBNull or an empty string all mark the criterion as skipped; any other
                ' value is converted to text.
                If value IsNot Nothing AndAlso Not IsDBNull(value) Then

                    If TypeOf value Is String Then
                        If value = String.Empty Then
                            sv.Skip = True
                        Else
                            sv.Value = CType(value, String)
                        End If
                    Else
                        sv.Value = CType(value, String)
                    End If
                Else
                    sv.Skip = True
                End If

            ElseIf TypeOf pair.Value.Control Is ComboBox Then

                'special code to handle process/stage combo - uses expostage
                If TypeOf CType(pair.Value.Control, ComboBox).SelectedItem Is ExpoStage Then
                    ' For a stage, the stage name is sent rather than the combo's displayed text.
                    stringValue = CType(CType(pair.Value.Control, ComboBox).SelectedItem, ExpoStage).StageName

                Else
                    stringValue = CType(pair.Value.Control, ComboBox).Text
                End If

                ' An empty combo, such as one left on its blank first entry, skips the criterion.
                If stringValue = String.Empty Then
                    sv.Skip = True
                Else
                    sv.Value = stringValue
                End If

            ElseIf TypeOf pair.Value.Control Is TextBox Then

                stringValue = CType(pair.Value.Control, TextBox).Text
                If stringValue = String.Empty Then
                    sv.Skip = True
                Else
                    ' dbField is set only for tagged boxes that hold text. A cleared box is not
                    ' remembered, and the untagged box built for a missing descriptor never is.
                    If pair.Value.Control.Tag IsNot Nothing AndAlso TypeOf (pair.Value.Control.Tag) Is Act.Framework.ComponentModel.DBFieldDescriptor Then
                        dbField = CType(pair.Value.Control.Tag, Act.Framework.ComponentModel.DBFieldDescriptor)

                        If dbField.ACTFieldType = Act.Framework.Database.FieldDataType.Double Then
                            ' Currency text left by ctrl_validated is parsed back to a plain
                            ' number; in a culture using $ and comma grouping, $1,234.50 becomes
                            ' 1234.50.
                            sv.Value = Decimal.Parse(stringValue, Globalization.NumberStyles.Currency).ToString
                        Else
                            sv.Value = stringValue
                        End If

                    Else
                        sv.Value = stringValue
                    End If
                End If
            ElseIf TypeOf pair.Value.Control Is doublecheckboxes Then
                'need to convert 0, 1, 2 to true false unchecked
                stringValue = CType(pair.Value.Control, doublecheckboxes).Value
                ' The check box Value is read twice: once as text for the remembered entry and
                ' once as the enum that picks Yes, No or skip.
                dbField = pair.Value.Control.Tag

                Select Case CType(pair.Value.Control, doublecheckboxes).Value
                    Case doublecheckboxes.ValueEnum.Checked
                        sv.Value = Act.Framework.Lookups.ValueEnum.Yes

                    Case doublecheckboxes.ValueEnum.Unchecked
                        sv.Value = Act.Framework.Lookups.ValueEnum.No
                    Case doublecheckboxes.ValueEnum.NoValue
                        sv.Skip = True
                End Select
            End If
            'register value for every control, not just picklists.
            If dbField IsNot Nothing Then
                ' Entries take the form DisplayName^text. The combo box branch leaves dbField
                ' Nothing, so combo answers are not added.
                sRegistry.Add(String.Format("{0}^{1}", dbField.DisplayName, stringValue))
            End If

            ' Every control yields an entry, skipped or not, under the same key as its criterion.
            dicValues.Add(pair.Key, sv)

        Next

        ' The joined list, such as City^Paris|Item #^A1, replaces whatever was stored for this
        ' file name, so fields missing from it are forgotten.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(New ApplicationSettings.StringSetting(_fileName, ""), Join(sRegistry.ToArray, "|"), ApplicationSettings.Location.User)

        ' Setting DialogResult closes a modally shown dialog and reports OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' dicValues stays empty on Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub DateComboBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        'block all key other than numerals
        If e.KeyValue < 48 OrElse e.KeyValue > 57 Then
            e.Handled = True
            ' A key that types a letter, a space or a sign is kept out of the box; Backspace, Delete,
            ' the arrows, the number pad's digits and Ctrl shortcuts still work.
            e.SuppressKeyPress = Not e.Control AndAlso (e.KeyCode = Keys.Space OrElse (e.KeyCode >= Keys.A AndAlso e.KeyCode <= Keys.Z) OrElse
                (e.KeyCode >= Keys.Multiply AndAlso e.KeyCode <= Keys.Divide) OrElse (e.KeyCode >= Keys.Oem1 AndAlso e.KeyCode <= Keys.Oem102))
        End If

    End Sub

    Private Sub NumericTextbox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        'block all key other than numerals
        If Char.IsControl(e.KeyChar) = False AndAlso Char.IsDigit(e.KeyChar) = False AndAlso e.KeyChar <> "."c Then e.Handled = True

        'only allow one decimal
        If e.KeyChar = "."c AndAlso CType(sender, TextBox).Text.IndexOf("."c) > -1 Then
            e.Handled = True
        End If

    End Sub

    Private Sub ctrl_keyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' btnOK_Click does not use its sender or event data, so Nothing is passed.
        If e.KeyCode = Keys.Enter Then btnOK_Click(Nothing, Nothing)

    End Sub

    Private Sub ctrl_validated(ByVal sender As Object, ByVal e As EventArgs)
        'format digits

        Try
            ' sender is late-bound, and only controls tagged with a Double descriptor are
            ' reformatted.
            If sender.tag IsNot Nothing AndAlso TypeOf (sender.tag) Is Act.Framework.ComponentModel.DBFieldDescriptor Then
                If sender.text <> String.Empty Then
                    If CType(sender.tag, Act.Framework.ComponentModel.DBFieldDescriptor).ACTFieldType = Act.Framework.Database.FieldDataType.Double Then
                        ' Text becomes currency in the current culture, so 1234.5 shows as
                        ' $1,234.50 under a US culture. Text that CDbl cannot read raises, and the
                        ' empty Catch leaves it unchanged.
                        sender.text = CDbl(sender.text).ToString("C", Globalization.CultureInfo.CurrentCulture)

                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns remembered texts keyed by field display name. The dictionary is empty when
    ''' remembering is switched off in the ini file or nothing is stored for this file.
    ''' </summary>
    Private Function GetValuesStoredInRegistry() As Dictionary(Of String, String)
        Dim dicSavedValues As Dictionary(Of String, String) = New Dictionary(Of String, String)

        'Chek if we have to remember values or not
        If Plugin.iniFile.GetKeyValue("Settings", "RememberValues", "True") = "True" Then
            Dim savedValues As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(New ApplicationSettings.StringSetting(_fileName, ""), ApplicationSettings.Location.User)

            If savedValues <> String.Empty Then
                ' Entries are split at | and each entry at ^. An entry without ^ is ignored, only
                ' the text up to a second ^ is kept, and a repeated name keeps its first value.
                Dim arrFields As String() = savedValues.Split("|"c)

                If arrFields.Length > 0 Then
                    For Each field As String In arrFields
                        Dim arrField As String() = field.Split("^"c)
                        If arrField.Length > 1 Then
                            If Not dicSavedValues.ContainsKey(arrField(0)) Then
                                dicSavedValues.Add(arrField(0), arrField(1))
                            End If
                        End If

                    Next
                End If
            End If
        End If


        Return dicSavedValues
    End Function

    ''' <summary>
    ''' Clears the inputs on screen only; dicValues and the stored settings are untouched until OK.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        For Each pair As KeyValuePair(Of Integer, ExpoControl) In dicControls
            If TypeOf (pair.Value.Control) Is doublecheckboxes Then
                CType(pair.Value.Control, doublecheckboxes).chkChecked.Checked = False
                CType(pair.Value.Control, doublecheckboxes).chkUnchecked.Checked = False
            Else
                pair.Value.Control.Text = ""
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs on every close, OK or Cancel, and stores the width under the file name plus _width for
    ''' the next load.
    ''' </summary>
    Private Sub frmPromptForValues_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Save the form's width
        Plugin.ThisAddon.ApplicationSettings.SetSetting(New ApplicationSettings.StringSetting(String.Format("{0}_width", _fileName), ""), Me.Width, ApplicationSettings.Location.User)


    End Sub

    ''' <summary>
    ''' Height is left free; only the width is held at or above MIN_FORM_WIDTH.
    ''' </summary>
    Private Sub frmPromptForValues_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' Prevents the form from being resized freely
        If Me.Width < MIN_FORM_WIDTH Then Me.Width = MIN_FORM_WIDTH
    End Sub
End Class
