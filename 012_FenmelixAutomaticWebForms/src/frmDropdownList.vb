''' <summary>
''' Dialog that edits how one field's drop-down list behaves and hands back the result as a new
''' DropdownDetails. The constructor stores the field and its current settings. Load copies those
''' settings onto the radio buttons and check boxes. OK turns the chosen controls back into a
''' TypeOfField value in ReturnedDDD. The CheckedChanged handlers keep the controls consistent while
''' the user edits: radio-button display is offered only for a single-select list limited to its
''' items, and multi-select only when items are shown. The caller reads ReturnedDDD after the dialog
''' returns OK, and Cancel leaves it unchanged.
''' </summary>
Public Class frmDropdownList
    ''' <summary>
    ''' The returned Dropdown Details
    ''' </summary>
    Friend ReturnedDDD As New DropdownDetails

    ''' <summary>
    ''' Field whose settings are edited; on OK its ACTFieldType picks the Decimal, Numeric or Text
    ''' variant of a single-select type.
    ''' </summary>
    Private _currentField As Act.Framework.ComponentModel.DBFieldDescriptor
    ''' <summary>
    ''' Incoming settings, only read in Load, so the caller's object is not altered here.
    ''' </summary>
    Private _ddd As DropdownDetails

    Public Sub New(ByVal f As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal ddd As DropdownDetails)
        InitializeComponent()
        _currentField = f
        _ddd = ddd
    End Sub

    Private Sub frmDropdownList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Either argument may be Nothing, in which case the designer's title or control defaults
        ' stay.
        If _currentField IsNot Nothing Then
            Me.Text = String.Format("{0} drop-down list settings", _currentField.DisplayName)
        End If

        If _ddd IsNot Nothing Then
            ' With "do not show", the attribute group is greyed out and none of the other stored
            ' flags are loaded.
            If _ddd.FieldType = AutoForms.TypeOfField.DropdownDoNotShowList Then
                Me.rbDoNotShow.Checked = True
                Me.gbAttributes.Enabled = False
            Else
                Me.rbShowDescriptions.Checked = _ddd.ShowDescriptionsInsteadOfItems
                ' Any of the four limited-to-list types ticks the box, whatever its data-type
                ' suffix.
                If _ddd.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Text OrElse _
                         _ddd.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Decimal OrElse _
                         _ddd.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Numeric OrElse _
                         _ddd.FieldType = AutoForms.TypeOfField.MultiselectDropdownLimitedToList Then
                    Me.chkLimitToList.Checked = True
                End If
                If _ddd.FieldType = AutoForms.TypeOfField.MultiselectDropdownLimitedToList OrElse _
                         _ddd.FieldType = AutoForms.TypeOfField.MultiselectDropdown Then
                    Me.chkAllowMultiSelect.Checked = True
                End If
                ' This is set last because ticking multi-select fires a handler that clears this
                ' box, which would undo an earlier restore.
                Me.chkDisplayAsRadioButtons.Checked = _ddd.DisplayAsRadioButtons
            End If
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Here only FieldType is written, so ShowDescriptionsInsteadOfItems and
        ' DisplayAsRadioButtons keep ReturnedDDD's initial values.
        If rbDoNotShow.Checked Then
            Me.ReturnedDDD.FieldType = AutoForms.TypeOfField.DropdownDoNotShowList
        Else
            If chkAllowMultiSelect.Checked Then
                If chkLimitToList.Checked Then
                    Me.ReturnedDDD.FieldType = AutoForms.TypeOfField.MultiselectDropdownLimitedToList
                Else
                    Me.ReturnedDDD.FieldType = AutoForms.TypeOfField.MultiselectDropdown
                End If
            Else
                If chkLimitToList.Checked Then
                    ' The data type is checked only for single-select lists. For example, a
                    ' single-select Currency field limited to its list becomes
                    ' DropdownLimitedToList_Decimal, while multi-select ignores the type.
                    If _currentField.ACTFieldType = Act.Framework.Database.FieldDataType.Decimal OrElse _
                                _currentField.ACTFieldType = Act.Framework.Database.FieldDataType.Currency Then
                        Me.ReturnedDDD.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Decimal
                    ElseIf _currentField.ACTFieldType = Act.Framework.Database.FieldDataType.Numeric Then
                        Me.ReturnedDDD.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Numeric
                    Else
                        Me.ReturnedDDD.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Text
                    End If
                Else
                    If _currentField.ACTFieldType = Act.Framework.Database.FieldDataType.Decimal OrElse _
                               _currentField.ACTFieldType = Act.Framework.Database.FieldDataType.Currency Then
                        Me.ReturnedDDD.FieldType = AutoForms.TypeOfField.Dropdown_Decimal
                    ElseIf _currentField.ACTFieldType = Act.Framework.Database.FieldDataType.Numeric Then
                        Me.ReturnedDDD.FieldType = AutoForms.TypeOfField.Dropdown_Numeric
                    Else
                        Me.ReturnedDDD.FieldType = AutoForms.TypeOfField.Dropdown_Text
                    End If
                End If
            End If
            Me.ReturnedDDD.ShowDescriptionsInsteadOfItems = Me.rbShowDescriptions.Checked
            Me.ReturnedDDD.DisplayAsRadioButtons = Me.chkDisplayAsRadioButtons.Checked
        End If
        ' Assigning DialogResult closes the modally shown form and returns this value to the
        ' caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub chkAllowMultiSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllowMultiSelect.CheckedChanged
        ' Radio-button display needs limit-to-list and no multi-select. With limit ticked and
        ' multi-select unticked it is enabled, and ticking multi-select then disables and clears
        ' it.
        Me.chkDisplayAsRadioButtons.Enabled = Me.chkLimitToList.Checked AndAlso Not Me.chkAllowMultiSelect.Checked
        If Me.chkAllowMultiSelect.Checked Then Me.chkDisplayAsRadioButtons.Checked = False
    End Sub

    Private Sub chkLimitToList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLimitToList.CheckedChanged
        ' Same rule as the multi-select handler, so the result does not depend on which box
        ' changed last.
        Me.chkDisplayAsRadioButtons.Enabled = Me.chkLimitToList.Checked AndAlso Not Me.chkAllowMultiSelect.Checked
        If Not Me.chkLimitToList.Checked Then Me.chkDisplayAsRadioButtons.Checked = False
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        Me.RadioButton1.Checked = True
    End Sub

    Private Sub rbDoNotShow_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbDoNotShow.CheckedChanged
        ' Only the show handlers below re-enable the group, once either show option is selected.
        If Me.rbDoNotShow.Checked Then Me.gbAttributes.Enabled = False
    End Sub

    ''' <summary>
    ''' Showing descriptions forces single-select: multi-select is disabled and unticked, which in
    ''' turn re-runs its own handler.
    ''' </summary>
    Private Sub rbShow_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbShowDescriptions.CheckedChanged, rbShowItems.CheckedChanged
        If Me.rbShowItems.Checked OrElse Me.rbShowDescriptions.Checked Then
            Me.gbAttributes.Enabled = True

            ' Show Descriptions instead of items

            Me.chkAllowMultiSelect.Enabled = Me.rbShowItems.Checked
            If Me.chkAllowMultiSelect.Enabled = False Then Me.chkAllowMultiSelect.Checked = False

        End If
    End Sub
End Class
