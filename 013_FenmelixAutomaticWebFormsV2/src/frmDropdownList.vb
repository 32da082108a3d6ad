' A modal dialog for editing how one database field is shown as a drop-down list. The constructor
' stores the field descriptor and its current DropdownDetails, and the Load handler copies them
' into the controls. The CheckedChanged handlers keep dependent options consistent while the user
' edits. The OK handler builds a separate ReturnedDDD from the controls and sets DialogResult, so
' the caller should read ReturnedDDD only after OK.
Imports System.Windows.Forms
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Public Class frmDropdownList
    Inherits Form
     
    ''' <summary>
    ''' A fresh object, separate from the details passed in, that only the OK handler fills in.
    ''' </summary>
    Friend ReturnedDDD As New DropdownDetails

    Dim _currentField As DBFieldDescriptor
    Dim _ddd As DropdownDetails

    Public Sub New(ByVal f As DBFieldDescriptor, ByVal ddd As DropdownDetails)

        InitializeComponent()
        _currentField = f
        _ddd = ddd
    End Sub

    Private Sub frmDropdownList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        If _currentField IsNot Nothing Then
            Me.Text = String.Format("{0} drop-down list settings", _currentField.DisplayName)
        End If

        If _ddd IsNot Nothing Then
            ' The do-not-show type disables the whole attributes group, so no other stored setting
            ' is loaded into the controls.
            If _ddd.FieldType = AutoForms.TypeOfField.DropdownDoNotShowList Then
                rbDoNotShow.Checked = True
                gbAttributes.Enabled = False
            Else
                rbShowDescriptions.Checked = _ddd.ShowDescriptionsInsteadOfItems
                chkDoNotSortDescriptions.Checked = _ddd.DoNotSortDropdownItemsWhenDescriptions
                ' Checking chkLimitToList fires its handler, which enables multi-select,
                ' radio-button display and the column count.
                If _ddd.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Text OrElse _
                     _ddd.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Decimal OrElse _
                     _ddd.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Numeric OrElse _
                     _ddd.FieldType = AutoForms.TypeOfField.MultiselectDropdownLimitedToList Then
                    chkLimitToList.Checked = True
                End If
                ' Checking multi-select fires its handler, which also forces limit-to-list on and
                ' locks it.
                If _ddd.FieldType = AutoForms.TypeOfField.MultiselectDropdownLimitedToList OrElse _
                   _ddd.FieldType = AutoForms.TypeOfField.MultiselectDropdown Then
                    chkAllowMultiSelect.Checked = True
                End If
                chkDisplayAsRadioButtons.Checked = _ddd.IndividualItemsDetails.DisplayAsIndividualItems
                ' NumericUpDown throws if ColumnCount lies outside its Minimum and Maximum.
                NumericUpDown1.Value = _ddd.IndividualItemsDetails.ColumnCount
            End If
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' With do-not-show, only FieldType is set, and the other ReturnedDDD properties keep their
        ' defaults.
        If rbDoNotShow.Checked Then
            ReturnedDDD.FieldType = AutoForms.TypeOfField.DropdownDoNotShowList
        Else
            ' For example, multi-select plus limit-to-list gives MultiselectDropdownLimitedToList.
            ' The multi-select handler keeps limit-to-list checked whenever multi-select is
            ' checked.
            If chkAllowMultiSelect.Checked Then
                If chkLimitToList.Checked Then
                    ReturnedDDD.FieldType = AutoForms.TypeOfField.MultiselectDropdownLimitedToList
                Else
                    ReturnedDDD.FieldType = AutoForms.TypeOfField.MultiselectDropdown
                End If
            Else
                If chkLimitToList.Checked Then
                    ' The field's data type picks the suffix. For example, a Number_Integer field
                    ' gives DropdownLimitedToList_Numeric, and every other non-numeric type falls
                    ' through to _Text.
                    If _currentField.ACTFieldType = FieldDataType.Number_Float OrElse _currentField.ACTFieldType = FieldDataType.Number_Decimal Then
                        ReturnedDDD.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Decimal
                    ElseIf _currentField.ACTFieldType = FieldDataType.Number_Integer Then
                        ReturnedDDD.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Numeric
                    Else
                        ReturnedDDD.FieldType = AutoForms.TypeOfField.DropdownLimitedToList_Text
                    End If
                Else
                    If _currentField.ACTFieldType = FieldDataType.Number_Float OrElse _currentField.ACTFieldType = FieldDataType.Number_Decimal Then
                        ReturnedDDD.FieldType = AutoForms.TypeOfField.Dropdown_Decimal
                    ElseIf _currentField.ACTFieldType = FieldDataType.Number_Integer Then
                        ReturnedDDD.FieldType = AutoForms.TypeOfField.Dropdown_Numeric
                    Else
                        ReturnedDDD.FieldType = AutoForms.TypeOfField.Dropdown_Text
                    End If
                End If
            End If

            ReturnedDDD.ShowDescriptionsInsteadOfItems = rbShowDescriptions.Checked
            ReturnedDDD.DoNotSortDropdownItemsWhenDescriptions = chkDoNotSortDescriptions.Checked
            ReturnedDDD.IndividualItemsDetails.DisplayAsIndividualItems = chkDisplayAsRadioButtons.Checked
            ' Converts NumericUpDown's Decimal value to the Integer the details store.
            ReturnedDDD.IndividualItemsDetails.ColumnCount = Convert.ToInt32(NumericUpDown1.Value)

        End If

        ' Setting DialogResult on a form shown modally closes it.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub chkAllowMultiSelect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowMultiSelect.CheckedChanged
        ' Multi-select needs limit-to-list, so it is forced on and cannot be cleared while
        ' multi-select is on.
        If chkAllowMultiSelect.Checked Then
            chkLimitToList.Checked = True
            chkLimitToList.Enabled = False
        Else
            chkLimitToList.Enabled = True
        End If
    End Sub

    Private Sub chkLimitToList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLimitToList.CheckedChanged
        ' Turning limit-to-list off disables the options that depend on it and clears the
        ' radio-button display option.
        If chkLimitToList.Checked Then
            chkAllowMultiSelect.Enabled = True
            chkDisplayAsRadioButtons.Enabled = True
            Label2.Enabled = True
            NumericUpDown1.Enabled = True
        Else
            chkAllowMultiSelect.Enabled = False
            chkDisplayAsRadioButtons.Enabled = False
            chkDisplayAsRadioButtons.Checked = False
            Label2.Enabled = False
            NumericUpDown1.Enabled = False
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDemo.CheckedChanged
        ' Any change snaps the demo radio button back to checked, so it stays a fixed sample.
        rbDemo.Checked = True
    End Sub

    Private Sub rbDoNotShow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDoNotShow.CheckedChanged
        ' This only disables the group. Re-enabling it is left to the show-items and
        ' show-descriptions handler.
        If rbDoNotShow.Checked Then
            gbAttributes.Enabled = False
        End If
    End Sub
    Private Sub rbShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbShowItems.CheckedChanged, rbShowDescriptions.CheckedChanged
        ' This handler runs when either button is checked or unchecked, so it acts only when one
        ' of them is on.
        If rbShowItems.Checked OrElse rbShowDescriptions.Checked Then

            gbAttributes.Enabled = True
            ' A disabled multi-select means limit-to-list is off, so any leftover multi-select
            ' tick is cleared.
            If chkAllowMultiSelect.Enabled = False Then
                chkAllowMultiSelect.Checked = False
            End If
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDemo.CheckedChanged
        ' The demo checkbox is kept checked the same way as the demo radio button.
        chkDemo.Checked = True
    End Sub
End Class
