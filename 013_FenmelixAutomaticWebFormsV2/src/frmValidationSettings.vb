' Shows and edits the validation settings that a remote service holds for each AutoFormV2 listed
' in the main window. Selecting a form fetches its settings into two check boxes and a URL field
' picker. Edits made after loading mark the dialog dirty, and switching forms first offers to save
' them. Save sends the control values for the current form and closes only on OK with success.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Act.Framework.ComponentModel

Public Class frmValidationSettings
    Private _frmMain As frmMain
    ''' <summary>
    ''' Stays True until Load ends, so control changes made while filling the dialog are not counted
    ''' as edits.
    ''' </summary>
    Private bLoading As Boolean = True
    Private bDirty As Boolean

    ''' <summary>
    ''' Save sends its settings to this form's ID.
    ''' </summary>
    Dim currentForm As AutoFormV2

    Public Sub New(frmMain As frmMain)
        InitializeComponent()
        _frmMain = frmMain
    End Sub

    Private Sub frmValidationSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Only AutoFormV2 entries are copied; other items in the main list are skipped.
        For Each Form As Object In _frmMain.cboForms.Items
            If TypeOf (Form) Is AutoFormV2 Then
                cboForms.Items.Add(Form)
            End If
        Next

        cboForms.DisplayMember = "DisplayName"

        ' This raises cboForms_SelectedIndexChanged, which loads the form's settings while
        ' bLoading is still True.
        cboForms.SelectedItem = _frmMain.cboForms.SelectedItem

        bLoading = False
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Save(True)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cboForms_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboForms.SelectedIndexChanged
        If bDirty Then
            If MessageBox.Show("Do you want to save your changes?", ThisAddon.Name,
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                ' This runs before currentForm is reassigned below, so pending edits go to the
                ' previously shown form.
                Save(False)
            End If
        End If

        currentForm = CType(cboForms.SelectedItem, AutoFormV2)

        ' The picker's field type changes only when the entity type value is 4 or less; otherwise
        ' it keeps its previous type.
        Select Case CType(CInt(currentForm.EntityTypeID), ACTExpo.ACTFunctions.TableType)
            Case Is <= 4
                Me.cboValidationURLField.TypeOfField = CType(CInt(currentForm.EntityTypeID), ACTExpo.ACTFunctions.TableType)
        End Select

        Dim ValidationSettings As ValidationSettings = ServiceClient.GetValidationSettings(currentForm.ID, Plugin.CustomerUser.APIKey)

        ' A null response or null Data both clear the check boxes and fill the picker with nothing
        ' preselected.
        If ValidationSettings IsNot Nothing Then
            If ValidationSettings.Data IsNot Nothing Then
                chkAllowSingleValidationOnly.Checked = ValidationSettings.Data.AllowSingleValidationOnly
                chkValidationImportDirectly.Checked = ValidationSettings.Data.ValidationImportDirectly
                cboValidationURLField.Populate2(ACTAPPL, ValidationSettings.Data.ValidationURLField)
            Else
                chkAllowSingleValidationOnly.Checked = False
                chkValidationImportDirectly.Checked = False
                cboValidationURLField.Populate2(ACTAPPL)
            End If
        Else
            chkAllowSingleValidationOnly.Checked = False
            chkValidationImportDirectly.Checked = False
            cboValidationURLField.Populate2(ACTAPPL)
        End If

        ' Filling the controls above fires their change handlers and sets bDirty, so it is cleared
        ' last.
        bDirty = False
    End Sub

    ''' <summary>
    ''' close is True from OK; the prompt on form change passes False so the dialog stays open.
    ''' </summary>
    Private Sub Save(close As Boolean)
        If currentForm Is Nothing Then Return
        Dim ValidationSettings As New ValidationSettings
        ValidationSettings.FormID = currentForm.ID

        ' With no URL field chosen, Data stays unset and only FormID is sent.
        If cboValidationURLField.SelectedItem IsNot Nothing Then
            Dim vsd As New ValidationSettingsData
            vsd.ValidationURLField = CType(cboValidationURLField.SelectedItem, DBFieldDescriptor).Name
            vsd.ValidationImportDirectly = chkValidationImportDirectly.Checked
            vsd.AllowSingleValidationOnly = chkAllowSingleValidationOnly.Checked
            ValidationSettings.Data = vsd
        End If

        If ServiceClient.SetValidationSettings(currentForm.ID, Plugin.CustomerUser.APIKey, ValidationSettings) Then
            MessageBox.Show("Your validation settings have been successfully updated on submitserver.example server!",
                            ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' On failure DialogResult is unchanged, so the dialog stays open.
            If close Then
                Me.DialogResult = DialogResult.OK
            End If
        Else
            MessageBox.Show("Unable to update your validation settings on submitserver.example server!",
                            ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub cboValidationURLField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboValidationURLField.SelectedIndexChanged
        If cboValidationURLField.SelectedItem IsNot Nothing Then
            Dim dbfd As DBFieldDescriptor = CType(cboValidationURLField.SelectedItem, DBFieldDescriptor)
            Dim MaxLength As Integer = GetStringSizeAttribute(dbfd)

            ' For example, a field of size 40 shows this message and clears the selection.
            If MaxLength < 43 Then
                MessageBox.Show($"This field is {MaxLength} character long. This is not enough. Either select another field or modify the field definition in Act!",
                                ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

                ' This raises the handler again with no selected item, so the size check is
                ' skipped and only bDirty is set.
                cboValidationURLField.SelectedIndex = -1
            End If
        End If

        If Not bLoading Then
            bDirty = True
        End If
    End Sub

    Private Sub chkValidationImportDirectly_CheckedChanged(sender As Object, e As EventArgs) Handles chkValidationImportDirectly.CheckedChanged
        If Not bLoading Then
            bDirty = True
        End If
    End Sub

    Private Sub chkAllowSingleValidationOnly_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllowSingleValidationOnly.CheckedChanged
        If Not bLoading Then
            bDirty = True
        End If
    End Sub
End Class
