''' <summary>
''' A dialog that edits how a checkbox field is displayed: either as a single checkbox, or as
''' individual items labelled True/False, Yes/No or with custom text. Load copies the settings from
''' the passed DropdownDetails into the controls. OK builds new settings in ReturnedDDD instead of
''' changing the passed object, and the caller reads ReturnedDDD once the dialog returns OK. The
''' checkbox decides whether the label options can be edited.
''' </summary>
Public Class frmCheckboxSettings
    Private _currentField As Act.Framework.ComponentModel.DBFieldDescriptor
    Private _ddd As DropdownDetails
    ''' <summary>
    ''' Created fresh, so OK writes into a separate object and the caller's _ddd is only read.
    ''' </summary>
    Friend ReturnedDDD As New DropdownDetails

    Public Sub New(ByVal f As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal ddd As DropdownDetails)
        MyBase.New()
        Me.InitializeComponent()
        _currentField = f
        _ddd = ddd
    End Sub

    Private Sub frmCheckboxSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.chkDisplayAsRadioButtons.Checked = _ddd.IndividualItemsDetails.DisplayAsIndividualItems

        ' With no saved checkbox details, no option button is set here.
        If _ddd.IndividualItemsDetails.CheckboxDisplayDetails IsNot Nothing Then
            Select Case _ddd.IndividualItemsDetails.CheckboxDisplayDetails.DisplayType
                Case AutoForms.DisplayTypeEnum.TrueFalse
                    Me.rbTrueFalse.Checked = True
                Case AutoForms.DisplayTypeEnum.YesNo
                    Me.rbYesNo.Checked = True
                Case AutoForms.DisplayTypeEnum.Custom
                    Me.rbCustom.Checked = True
                    ' Custom labels are loaded only in the Custom case; for other types the text
                    ' boxes keep their designer text.
                    Me.txtTrue.Text = _ddd.IndividualItemsDetails.CheckboxDisplayDetails.LabelForTrue
                    Me.txtFalse.Text = _ddd.IndividualItemsDetails.CheckboxDisplayDetails.LabelForFalse
            End Select

        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.ReturnedDDD.IndividualItemsDetails.DisplayAsIndividualItems = Me.chkDisplayAsRadioButtons.Checked
        ' When unchecked, CheckboxDisplayDetails is not assigned, so it stays as the new
        ' DropdownDetails left it.
        If Me.chkDisplayAsRadioButtons.Checked Then
            Me.ReturnedDDD.IndividualItemsDetails.CheckboxDisplayDetails = New AutoForms.CheckboxDisplayDetails
            ' If no option is checked, the new details keep their default DisplayType.
            If Me.rbTrueFalse.Checked Then
                Me.ReturnedDDD.IndividualItemsDetails.CheckboxDisplayDetails.DisplayType = AutoForms.DisplayTypeEnum.TrueFalse
            ElseIf Me.rbYesNo.Checked Then
                Me.ReturnedDDD.IndividualItemsDetails.CheckboxDisplayDetails.DisplayType = AutoForms.DisplayTypeEnum.YesNo
            ElseIf Me.rbCustom.Checked Then
                Me.ReturnedDDD.IndividualItemsDetails.CheckboxDisplayDetails.DisplayType = AutoForms.DisplayTypeEnum.Custom
                ' Trimmed, so " Si " is stored as "Si"; all-blank text becomes an empty string.
                Me.ReturnedDDD.IndividualItemsDetails.CheckboxDisplayDetails.LabelForTrue = Me.txtTrue.Text.Trim
                Me.ReturnedDDD.IndividualItemsDetails.CheckboxDisplayDetails.LabelForFalse = Me.txtFalse.Text.Trim
            End If
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub chkDisplayAsRadioButtons_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisplayAsRadioButtons.CheckedChanged
        ' Disabled controls keep their values, but OK reads them only while the box is checked.
        Me.rbTrueFalse.Enabled = chkDisplayAsRadioButtons.Checked
        Me.rbYesNo.Enabled = chkDisplayAsRadioButtons.Checked
        Me.rbCustom.Enabled = chkDisplayAsRadioButtons.Checked
        Me.txtTrue.Enabled = chkDisplayAsRadioButtons.Checked
        Me.txtFalse.Enabled = chkDisplayAsRadioButtons.Checked
    End Sub
End Class
