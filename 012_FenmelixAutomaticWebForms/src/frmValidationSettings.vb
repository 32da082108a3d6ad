' Lets the user pick one of the main window's web forms and edit its validation settings, which
' are fetched from and saved to the remote service by form ID and the customer's API key. Load
' copies the form list and selection from the main window, and the selection handler then fills
' the controls. Control change handlers flag unsaved edits. Switching forms with unsaved edits
' offers a save and keeps the old form if that save fails. OK closes the dialog only after a
' successful save.
Imports Fenmelix.ACTExpo
Imports Act.Framework.ComponentModel

Public Class frmValidationSettings

    Dim _frmMain As frmMain

    ''' <summary>
    ''' True until Load finishes, so controls filled during Load don't count as user edits.
    ''' </summary>
    Private bLoading As Boolean = True
    ''' <summary>
    ''' Set by control change handlers. Cleared after a successful save and after the controls are
    ''' refilled for a newly selected form.
    ''' </summary>
    Private bDirty As Boolean
    ''' <summary>
    ''' Form whose settings the controls currently show; Nothing until the first selection.
    ''' </summary>
    Private currentForm As AutoForms.AutoForm

    Public Sub New(ByVal frmMain As frmMain)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _frmMain = frmMain

    End Sub

    Private Sub frmValidationSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Only AutoForm entries are copied, so any other items in the main list are left out.
        For Each oItem As Object In Me._frmMain.cboForms.Items
            If TypeOf oItem Is AutoForms.AutoForm Then
                Me.cboForms.Items.Add(oItem)
            End If
        Next
        cboForms.DisplayMember = "DisplayName"
        ' Setting the selection fires cboForms_SelectedIndexChanged, which loads that form's
        ' settings while bLoading is still True.
        cboForms.SelectedItem = _frmMain.cboForms.SelectedItem

        bLoading = False

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Me.Save(True)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub cboForms_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboForms.SelectedIndexChanged

        ' Guards against reentry when the selection is reverted below, and against reselecting the
        ' same form.
        If cboForms.SelectedItem Is currentForm Then Exit Sub
        If Me.bDirty Then
            If MessageBox.Show("Do you want to save your changes?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                Me.Save(False)
                ' Save leaves bDirty True on failure, so the old form is reselected and its
                ' unsaved edits stay on screen; the reentered handler exits at the first check.
                If Me.bDirty Then
                    cboForms.SelectedItem = currentForm
                    Exit Sub
                End If
            End If
        End If

        currentForm = cboForms.SelectedItem
        Dim tableType As ACTFunctions.TableType = CType(currentForm.EntityTypeID, ACTFunctions.TableType)
        Select Case tableType
            ' Only these five entity types set the field picker's type; for any other type it
            ' keeps the previous one.
            Case ACTFunctions.TableType.Contacts, ACTFunctions.TableType.Companies, ACTFunctions.TableType.Opportunities, ACTFunctions.TableType.Groups, ACTFunctions.TableType.History
                cboValidationURLField.TypeOfField = CType(currentForm.EntityTypeID, ACTFunctions.TableType)
        End Select

        Dim validationSettings As AutoForms.ValidationSettings = Plugin.ServiceClient.GetValidationSettings(currentForm.ID, Plugin.CustomerUser.APIKey)
        ' With no server settings at all, defaults are shown, and for the supported types the
        ' form's import settings serve as a fallback source.
        If validationSettings IsNot Nothing Then
            If validationSettings.Data IsNot Nothing Then
                chkAllowSingleValidationOnly.Checked = validationSettings.Data.AllowSingleValidationOnly
                chkValidationImportDirectly.Checked = validationSettings.Data.ValidationImportDirectly
                cboValidationURLField.Populate2(Plugin.ACTAPPL, validationSettings.Data.ValidationURLField)
            Else
                chkAllowSingleValidationOnly.Checked = False
                chkValidationImportDirectly.Checked = False
                cboValidationURLField.Populate2(Plugin.ACTAPPL)
            End If
        Else
            chkAllowSingleValidationOnly.Checked = False
            chkValidationImportDirectly.Checked = False
            cboValidationURLField.Populate2(Plugin.ACTAPPL)

            Select Case tableType
                Case ACTFunctions.TableType.Contacts, ACTFunctions.TableType.Companies, ACTFunctions.TableType.Opportunities, ACTFunctions.TableType.Groups, ACTFunctions.TableType.History
                    Dim ImportSettings As AutoForms.FormImportSettings = Plugin.ServiceClient.GetImportSettings(currentForm.ID)
                    If ImportSettings IsNot Nothing Then
                        Dim validationImportSettings As ValidatedImportSettings = Plugin.GetValidatedImportSettings(ImportSettings)
                        cboValidationURLField.Populate2(Plugin.ACTAPPL, validationImportSettings.ValidationURLField)
                        chkValidationImportDirectly.Checked = validationImportSettings.ValidationImportDirectly
                        chkAllowSingleValidationOnly.Checked = currentForm.AllowSingleValidationOnly
                    End If
            End Select
        End If

        ' Filling the controls fires their change handlers, which set bDirty once loading is over,
        ' so it is cleared last.
        bDirty = False

    End Sub

    Private Sub Save(ByVal close As Boolean)

        ' There is nothing to save before a form has been selected.
        If currentForm Is Nothing Then Return

        Dim validationSettings As New AutoForms.ValidationSettings
        validationSettings.FormID = currentForm.ID

        ' With no URL field chosen, Data stays Nothing; the selection handler shows such settings
        ' as unchecked boxes and no field.
        If cboValidationURLField.SelectedItem IsNot Nothing Then
            Dim validationSettingsData As New AutoForms.ValidationSettingsData
            validationSettingsData.ValidationURLField = CType(cboValidationURLField.SelectedItem, DBFieldDescriptor).Name
            validationSettingsData.ValidationImportDirectly = chkValidationImportDirectly.Checked
            validationSettingsData.AllowSingleValidationOnly = chkAllowSingleValidationOnly.Checked
            validationSettings.Data = validationSettingsData
        End If

        ' On failure bDirty stays set and the dialog stays open, which the selection handler
        ' relies on to keep the current form.
        If Plugin.ServiceClient.SetValidationSettings(currentForm.ID, Plugin.CustomerUser.APIKey, validationSettings) Then
            bDirty = False
            MessageBox.Show("Your validation settings have been successfully updated on AutomaticWebForms.com server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            If close Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Else
            MessageBox.Show("Unable to update your validation settings on AutomaticWebForms.com server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Sub cboValidationURLField_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboValidationURLField.SelectedIndexChanged

        If cboValidationURLField.SelectedItem IsNot Nothing Then
            Dim dbFieldDesc As DBFieldDescriptor = CType(cboValidationURLField.SelectedItem, DBFieldDescriptor)
            Dim iSize As Integer = ACTFunctions.GetStringSizeAttribute(dbFieldDesc)
            ' Fields shorter than 132 characters are rejected: a 100-character field, for example,
            ' shows the message and clears the selection.
            If iSize < 132 Then
                MessageBox.Show(String.Format("This field is {0} character long. This is not enough. Either select another field or modify the field definition in ACT!", iSize), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Clearing the index fires this handler again with no item, which skips the size
                ' check.
                cboValidationURLField.SelectedIndex = -1
            End If
        End If

        If Not Me.bLoading Then
            Me.bDirty = True
        End If
    End Sub

    Private Sub chkValidationImportDirectly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkValidationImportDirectly.CheckedChanged
        If Not Me.bLoading Then
            Me.bDirty = True
        End If
    End Sub

    Private Sub chkAllowSingleValidationOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllowSingleValidationOnly.CheckedChanged
        If Not Me.bLoading Then
            Me.bDirty = True
        End If
    End Sub

End Class
