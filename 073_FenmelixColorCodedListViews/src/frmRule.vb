' Dialog that creates or edits one color rule for a grid group. On load it reads the group's grid
' columns into two lookups keyed by caption, one giving the column name and one giving the data
' type, and fills the field list from them; in edit mode it then copies the stored rule into the
' controls. Choosing a field fills the operator list for that field's type, and choosing an
' operator reshapes the value box, so field, operator and value must be set in that order. Each of
' the three colors has a text box and a picker that keep each other in step. OK validates the
' inputs, checks for a name clash, builds newRule from the controls and saves it through the
' plugin's rule store, handling a rename in edit mode.
Imports Act.Framework.Lookups

Public Class frmRule

    ''' <summary>
    ''' Rule being edited. Nothing means new-rule mode, and this field also drives the name-clash
    ''' check and the rename handling in btnOK_Click.
    ''' </summary>
    Private _currentRule As Rule
    Private _currentGroup As GridGroup
    ''' <summary>
    ''' Column Name, not caption, of the field to preselect for a new rule.
    ''' </summary>
    Private _currentField As String

    ''' <summary>
    ''' Maps column caption to column Name. Being sorted, it makes the field list appear in caption
    ''' order. It is filled once by InitializeCombos and read back when a rule is saved.
    ''' </summary>
    Private dicColumnName_FieldName As New SortedDictionary(Of String, String)
    ''' <summary>
    ''' Maps column caption to the data type's full name, such as "System.Int32", which picks the
    ''' operator set and the value box behavior.
    ''' </summary>
    Private dicColumnName_FieldType As New SortedDictionary(Of String, String)
    ''' <summary>
    ''' Columns with these captions are never offered as rule fields.
    ''' </summary>
    Private columnToSkipCaptions As New List(Of String) From {"HISTORYID"}


    Friend newRule As Rule = Nothing 'When a rule is created or edited, the new rule returned to the calling object (grid group)

    Public Sub New(ByVal rule As Rule, ByVal group As GridGroup, Optional ByVal column As String = Nothing)
        InitializeComponent()
        _currentRule = rule
        _currentGroup = group
        _currentField = column
    End Sub

    ''' <summary>
    ''' The combos must be filled before LoadRule or SetFieldDefault runs, because both select items
    ''' that already exist in cboField.
    ''' </summary>
    Public Sub frmFieldColoringRule_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        InitializeCombos()

        If Not _currentRule Is Nothing Then
            'Edit mode
            LoadRule(_currentRule)
            Me.Text = "Edit Rule"
        Else
            'New rule mode
            cpBackColor1Html.Color = System.Drawing.Color.Red
            cpForeColor1Html.Color = System.Drawing.Color.White
            cpLinkForeColor1Html.Color = System.Drawing.Color.White

            ' The <> comparison treats Nothing as an empty string, so when no column was passed
            ' in, no field is preselected.
            If _currentField <> String.Empty Then
                SetFieldDefault(_currentField)
                ' Selecting the field has already fired the field, operator and value handlers in
                ' turn; this call rebuilds the value box once more.
                If cboField.SelectedIndex > 0 Then PopulateValueBox()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Index 0 of cboField is a blank entry, and every other handler treats a SelectedIndex below 1
    ''' as no field chosen. When the grid has no data source, only the blank entry is offered.
    ''' </summary>
    Private Sub InitializeCombos()
        cboField.Items.Clear()
        cboField.Items.Add("")

        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = _currentGroup.Grid

        If Not grid.DataSource Is Nothing Then
            For index As Integer = 0 To grid.Cols.Count - 1
                If Not columnToSkipCaptions.Contains(grid.Cols(index).Caption) Then
                    ' If two columns share a caption, the first one keeps its entry and later ones
                    ' are ignored.
                    If Not dicColumnName_FieldName.ContainsKey(grid.Cols(index).Caption) Then dicColumnName_FieldName.Add(grid.Cols(index).Caption, grid.Cols(index).Name)
                    If Not dicColumnName_FieldType.ContainsKey(grid.Cols(index).Caption) Then
                        If Not grid.Cols(index).DataType Is Nothing Then
                            dicColumnName_FieldType.Add(grid.Cols(index).Caption, grid.Cols(index).DataType.ToString)
                        Else
                            ' A column with no data type is treated as a string, so it gets the
                            ' string operators.
                            dicColumnName_FieldType.Add(grid.Cols(index).Caption, "System.String")
                        End If
                    End If
                End If
            Next

            For Each kvp As KeyValuePair(Of String, String) In dicColumnName_FieldName
                cboField.Items.Add(kvp.Key)
            Next
        End If

        cboField.DisplayMember = "DisplayName"
    End Sub

    ''' <summary>
    ''' Turns a column Name back into its caption, then selects that caption in cboField. The
    ''' selection fires cboField_SelectedIndexChanged, which fills the operator list.
    ''' </summary>
    Private Sub SetFieldDefault(ByVal fieldName As String)
        Dim defaultfieldDisplayText As String = Nothing
        For Each kvp As KeyValuePair(Of String, String) In dicColumnName_FieldName
            If kvp.Value = fieldName Then
                defaultfieldDisplayText = kvp.Key
                Exit For
            End If
        Next

        For index As Integer = 1 To cboField.Items.Count - 1 'skip the first one which is blank
            If cboField.Items(index) = defaultfieldDisplayText Then
                cboField.SelectedIndex = index
            End If
        Next

        ' Reached when the rule's column is not among the grid's columns, so the selection is
        ' still -1 and the operator and value boxes stay empty.
        If cboField.SelectedIndex = -1 Then
            MessageBox.Show("The field of this rule is not currently displayed in the view!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' SetFieldDefault must run before the operator is matched, because selecting the field fills
    ''' cboOperator. Selecting the operator then builds the value box, which sets the DropDownStyle
    ''' tested below.
    ''' </summary>
    Private Sub LoadRule(ByVal rule As Rule)

        txtName.Text = rule.Name

        SetFieldDefault(rule.FieldDescriptorName)

        For Each CriteriaOperator As CriteriaOperator In cboOperator.Items
            If CriteriaOperator.Operator = rule.FieldOperator Then
                cboOperator.SelectedItem = CriteriaOperator
                Exit For
            End If
        Next


        ' A Simple box takes free text. List styles hold numbers or True/False, so the stored
        ' value is matched by its text; for example, "7" selects the item 7 in the day or month
        ' list.
        If cboValue.DropDownStyle = ComboBoxStyle.Simple Then
            cboValue.Text = rule.CriteriaValue
        Else
            For index As Integer = 0 To cboValue.Items.Count - 1
                If cboValue.Items(index).ToString = rule.CriteriaValue Then
                    cboValue.SelectedIndex = index
                    Exit For
                End If
            Next
        End If

        ' The text box is filled first, then the picker. The picker's ColorChanged handler writes
        ' its own HTMLColor back into the text box.
        txtBackColor1Html.Text = rule.BackColorHtml
        cpBackColor1Html.HTMLColor = rule.BackColorHtml
        txtForeColor1Html.Text = rule.ForeColorHtml
        cpForeColor1Html.HTMLColor = rule.ForeColorHtml
        txtLinkForeColor1Html.Text = rule.LinkForeColorHtml
        cpLinkForeColor1Html.HTMLColor = rule.LinkForeColorHtml

        'Rule scope
        If rule.Scope = Rule.ScopeEnum.Cell Then
            rbCell.Checked = True
        Else
            rbRow.Checked = True
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        ' The table type comes from the grid group. It both scopes the name-clash check and is
        ' stored in the new rule.
        Dim tableType = RuleManager.GetTableFromGridGroup(_currentGroup)

        ' Checks run in order: name, field, operator, and value only while the value box is
        ' enabled. The first failure shows a message, moves focus and leaves the dialog open.
        If txtName.Text.Trim = String.Empty Then
            MessageBox.Show("You need to give a name to the rule!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Text = ""
            txtName.Focus()
        ElseIf cboField.SelectedIndex < 1 Then 'first element is blank
            MessageBox.Show("You need to select a field!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboField.Focus()
        ElseIf cboOperator.SelectedItem Is Nothing Then
            MessageBox.Show("No operator is available for this field!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboField.Focus()
        ElseIf cboValue.Enabled AndAlso cboValue.Text.Trim = String.Empty Then
            MessageBox.Show("You need to enter a value!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboValue.Focus()
        Else
            ' New rules and renamed rules are checked for a name clash. The overwrite prompt defaults to No.
            If _currentRule Is Nothing OrElse _currentRule.Name.ToLower <> txtName.Text.Trim.ToLower Then
                If Plugin.databaseRules.RuleExists(txtName.Text.Trim, tableType) Then
                    If MessageBox.Show("A rule with the same name already exists! Do you want overwrite it?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        txtName.Focus()
                        Exit Sub
                    End If
                End If
            End If

            ' A fresh Rule is built even in edit mode; _currentRule itself is not modified here.
            newRule = New Rule(txtName.Text.Trim, tableType)
            ' Saves the column Name rather than the caption, which is what SetFieldDefault turns
            ' back into a caption when the rule is edited.
            newRule.FieldDescriptorName = dicColumnName_FieldName.Item(cboField.SelectedItem)
            newRule.FieldOperator = cboOperator.SelectedItem.Operator
            newRule.CriteriaValue = cboValue.Text.Trim
            newRule.BackColorHtml = txtBackColor1Html.Text
            newRule.ForeColorHtml = txtForeColor1Html.Text
            newRule.LinkForeColorHtml = txtLinkForeColor1Html.Text
            newRule.BackColorHtml = txtBackColor1Html.Text
            ' Only Row scope is set here; otherwise the scope is whatever the Rule constructor
            ' leaves.
            If rbRow.Checked Then
                newRule.Scope = Rule.ScopeEnum.Row
            End If

            If Not Plugin.databaseRules.AddRule(newRule) Then
                MessageBox.Show("Unable to save the rule to the data folder. Please check that the data folder exists as set under Options>Preferences and that you have read/write permissions to it.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                If Not _currentRule Is Nothing Then
                    'edit mode: if the name has changed then delete the old rule and udpate the rule sets
                    ManagePotentialNameChange()
                End If
            End If

            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Runs only after AddRule has succeeded, so the rule under its new name already exists when
    ''' the old one is deleted. A change of letter case alone does not count as a rename.
    ''' </summary>
    Private Sub ManagePotentialNameChange()
        If Not _currentRule Is Nothing AndAlso _currentRule.Name.ToLower <> newRule.Name.ToLower Then 'edit mode and the name has changed
            'delete old rule
            Plugin.databaseRules.DeleteRule(_currentRule)
            'update potential rule sets
            Plugin.databaseRules.UpdateRuleSetsAfterRuleRenaming(newRule, _currentRule.Name)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

#Region "Color..."
    Private Sub txtForeColor1Html_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtForeColor1Html.Validated
        Color_Validated(sender, cpForeColor1Html)
    End Sub

    Private Sub txtBackColor1Html_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtBackColor1Html.Validated
        Color_Validated(sender, cpBackColor1Html)
    End Sub


    Private Sub txtLinkForeColor1Html_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtLinkForeColor1Html.Validated
        Color_Validated(sender, cpLinkForeColor1Html)
    End Sub

    ''' <summary>
    ''' Shared by the three color text boxes. A value without a leading "#" gets one, so "FF0000"
    ''' becomes "#FF0000". An empty box resets its picker to that picker's default color.
    ''' </summary>
    Private Sub Color_Validated(ByVal txtbox As TextBox, ByVal cp As ColorPicker)
        If txtbox.Text <> "" Then

            If Not txtbox.Text.StartsWith("#") Then
                Try
                    ' The picker is set before the text box, so an invalid color throws before the
                    ' text is changed and the user's entry stays for correction.
                    cp.HTMLColor = String.Format("#{0}", txtbox.Text)
                    txtbox.Text = String.Format("#{0}", txtbox.Text)
                Catch ex As Exception
                    MessageBox.Show("Invalid color", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtbox.Focus()
                End Try

            Else
                Try
                    cp.HTMLColor = txtbox.Text
                Catch ex As Exception
                    MessageBox.Show("Invalid color", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtbox.Focus()
                End Try
            End If

        Else
            ' Empty text restores Red, White or Blue depending on which picker was passed. The
            ' picker's ColorChanged handler then refills the text box.
            If cp Is cpBackColor1Html Then
                cp.HTMLColor = "Red"
            ElseIf cp Is cpForeColor1Html Then
                cp.HTMLColor = "White"
            ElseIf cp Is cpLinkForeColor1Html Then
                cp.HTMLColor = "Blue"
            End If
        End If
    End Sub

    Private Sub cpBackColor1Html_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cpBackColor1Html.ColorChanged
        ' HTMLColor is read late-bound from the sender, which is the picker that raised the event.
        txtBackColor1Html.Text = sender.HTMLColor
    End Sub

    Private Sub cpForeColor1Html_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cpForeColor1Html.ColorChanged
        txtForeColor1Html.Text = sender.HTMLColor
    End Sub

    Private Sub cpLinkForeColor1Html_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cpLinkForeColor1Html.ColorChanged
        txtLinkForeColor1Html.Text = sender.HTMLColor
    End Sub

#End Region

#Region "Operator/Value"

    Private Sub cboField_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboField.SelectedIndexChanged
        If cboField.SelectedIndex < 1 Then 'blank entry: no field type to look up
            cboOperator.Items.Clear()
            Exit Sub
        End If
        ' Looks up the type by the selected caption.
        PopulateOperatorCombo(dicColumnName_FieldType.Item(cboField.SelectedItem))
    End Sub

    ''' <summary>
    ''' The type name is kept in cboOperator.Tag, and the operators listed depend on that type.
    ''' </summary>
    Private Sub PopulateOperatorCombo(ByVal fieldType As String)
        cboOperator.Items.Clear()
        cboOperator.Tag = fieldType 'save the fieldtype for how the value combobox should behave
        cboOperator.DisplayMember = "DisplayName"

        ' Type names come from Type.ToString. Any type not listed below gets no operators, so
        ' btnOK_Click rejects the rule with the no-operator message.
        Select Case fieldType
            Case "System.Boolean", "System.Drawing.Image"
                cboOperator.Items.Add(New CriteriaOperator(CType(3, OperatorEnum)))

            Case "System.String"
                cboOperator.Items.Add(New CriteriaOperator(CType(0, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(100, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(14, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(101, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(2, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(3, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(5, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(6, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(7, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(8, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(4, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(1, OperatorEnum)))

            Case "System.DateTime" 'The DateTime operators
                cboOperator.Items.Add(New CriteriaOperator(CType(100, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(18, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(101, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(3, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(17, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(4, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(10, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(11, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(12, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(13, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(19, OperatorEnum)))

            Case "System.Decimal", "System.Int32"
                cboOperator.Items.Add(New CriteriaOperator(CType(100, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(101, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(3, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(5, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(6, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(7, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(8, OperatorEnum)))
                cboOperator.Items.Add(New CriteriaOperator(CType(4, OperatorEnum)))

        End Select
        ' Selecting the first operator fires cboOperator_SelectedIndexChanged, which builds the
        ' value box for it.
        If cboOperator.Items.Count > 0 Then cboOperator.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Returns the value box to a plain enabled text box with the default label before
    ''' PopulateValueBox reshapes it, so nothing left over from the previous operator remains.
    ''' </summary>
    Private Sub cboOperator_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboOperator.SelectedIndexChanged
        Dim fieldType As String = cboOperator.Tag
        cboValue.Items.Clear()
        cboValue.DropDownStyle = ComboBoxStyle.Simple 'reset
        ' The numeric key filter is detached before PopulateValueBox may attach it again;
        ' detaching does nothing when it is not attached.
        RemoveHandler cboValue.KeyDown, AddressOf cboValueLimitedToNumeric_KeyDown
        cboValue.Enabled = True
        lbValue.Text = "Value:"
        PopulateValueBox()
    End Sub

    ''' <summary>
    ''' Relies on cboOperator_SelectedIndexChanged having reset the box, since it only clears the
    ''' items. With no operator selected, the box is left as it is.
    ''' </summary>
    Private Sub PopulateValueBox()
        cboValue.Items.Clear()
        Dim fieldType As String = dicColumnName_FieldType.Item(cboField.SelectedItem)
        Dim currentOperator As CriteriaOperator = cboOperator.SelectedItem
        If currentOperator Is Nothing Then Exit Sub
        ' VB Select Case does not fall through, so each empty Case leaves the reset text box as it
        ' is. For example, operator 11 keeps the "Value:" label and free text, and only 12 and 13
        ' get the days label and the digit filter.
        Select Case currentOperator.Operator
            Case CType(0, OperatorEnum), CType(14, OperatorEnum) 'no change of value box
            Case CType(18, OperatorEnum)
                lbValue.Text = "Day (1 to 31):"
                cboValue.DropDownStyle = ComboBoxStyle.DropDownList
                For I As Integer = 1 To 31
                    cboValue.Items.Add(I)
                Next

            Case CType(2, OperatorEnum)
            Case CType(3, OperatorEnum)
                ' The True/False list appears only for Boolean and Image fields; with operator 3
                ' on strings or numbers the free-text box stays.
                If fieldType = "System.Boolean" OrElse fieldType = "System.Drawing.Image" Then
                    cboValue.DropDownStyle = ComboBoxStyle.DropDownList
                    cboValue.Items.Add("False")
                    cboValue.Items.Add("True")
                End If

            Case CType(5, OperatorEnum)
            Case CType(6, OperatorEnum)
            Case CType(7, OperatorEnum)
            Case CType(8, OperatorEnum)
            Case CType(17, OperatorEnum)
                lbValue.Text = "Month (1 to 12):"
                cboValue.DropDownStyle = ComboBoxStyle.DropDownList
                For I As Integer = 1 To 12
                    cboValue.Items.Add(I)
                Next

            Case CType(4, OperatorEnum)
            Case CType(15, OperatorEnum)
            Case CType(10, OperatorEnum)
            Case CType(11, OperatorEnum)
            Case CType(1, OperatorEnum)
            Case CType(12, OperatorEnum), CType(13, OperatorEnum)
                lbValue.Text = "Days (number):"
                AddHandler cboValue.KeyDown, AddressOf cboValueLimitedToNumeric_KeyDown

            Case CType(19, OperatorEnum)
                lbValue.Text = "Year (number):"
                AddHandler cboValue.KeyDown, AddressOf cboValueLimitedToNumeric_KeyDown
                cboValue.DropDownStyle = ComboBoxStyle.DropDownList
                ' Fills 131 year items, from 1900 to 2030.
                For I As Integer = 1900 To 2030
                    cboValue.Items.Add(I)
                Next
                cboValue.Text = Year(Now)

            Case CType(9, OperatorEnum)
            Case CType(16, OperatorEnum)
            ' The value box is disabled here, so the value check in btnOK_Click is skipped and
            ' CriteriaValue is saved from whatever text the box holds, trimmed.
            Case CType(100, OperatorEnum), CType(101, OperatorEnum)
                lbValue.Text = ""
                cboValue.Enabled = False

        End Select
    End Sub

    ''' <summary>
    ''' Filters keys while the value box expects a number. For example, the letter A (65) lies above
    ''' D9 (57) and below NumPad0 (96) and is not Back or Delete, so the key press is suppressed;
    ''' NumPad5 (101) passes.
    ''' </summary>
    Private Sub cboValueLimitedToNumeric_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Only the digit keys D0 to D9, numeric keypad digits, Backspace and Delete pass.
        If (e.KeyValue > Keys.D9 OrElse e.KeyValue < Keys.D0) AndAlso (e.KeyValue > Keys.NumPad9 OrElse e.KeyValue < Keys.NumPad0) AndAlso e.KeyValue <> Keys.Back AndAlso e.KeyValue <> Keys.Delete Then e.SuppressKeyPress = True
    End Sub

#End Region

End Class
