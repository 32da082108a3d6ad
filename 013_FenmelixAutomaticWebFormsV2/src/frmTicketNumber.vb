' Lets the user turn automatic ticket numbering on or off for each web form and choose its syntax,
' next number and target field. On load it copies the AutoFormV2 entries from the main window's
' form list and preselects the same form. Each selection change fetches that form from the
' service, builds the target-field list and fills the controls. Edits set bDirty, and Save
' validates the input and sends the settings back. Switching forms with unsaved edits offers to
' save first and reverts the selection if saving fails.
Imports Act.Framework.Database
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class frmTicketNumber

    Dim _frmMain As frmMain ' Saving a reference to frmMain
    Dim currentForm As AutoFormV2
    Dim bLoading As Boolean = True
    Dim bDirty As Boolean
    ''' <summary>
    ''' The form whose settings are currently shown, used to ignore re-selection of the same item
    ''' and to restore the selection after a failed save.
    ''' </summary>
    Dim prevItem As Object

    Public Sub New(form As frmMain)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        _frmMain = form
    End Sub

    Private Sub frmTicketNumber_Load(sender As Object, e As EventArgs) Handles Me.Load

        For Each oitem In _frmMain.cboForms.Items
            If TypeOf oitem Is AutoFormV2 Then
                cboForms.Items.Add(oitem)
            End If
        Next

        cboForms.DisplayMember = "DisplayName"
        cboForms.SelectedItem = _frmMain.cboForms.SelectedItem

        bLoading = False

    End Sub

    Private Sub cboForms_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboForms.SelectedIndexChanged

        ' Setting SelectedItem back to prevItem below raises this event again, and this check ends
        ' that nested call at once.
        If cboForms.SelectedItem Is prevItem Then Exit Sub
        If bDirty Then
            ' Answering No drops the pending edits and loads the new form.
            If MessageBox.Show("Do you want to save your changes?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                Save(False)
                ' Save leaves bDirty set when validation or the server call fails, so the old form
                ' stays selected with its edits intact.
                If bDirty Then
                    cboForms.SelectedItem = prevItem
                    Exit Sub
                End If
            End If
        End If

        currentForm = Plugin.ServiceClient.GetFormV2(CType(cboForms.SelectedItem, AutoFormV2).ID, Plugin.CustomerUser.APIKey)

        cboTargetField.Items.Clear()
        cboTargetField.SecondaryTables.Clear()
        cboTargetField.MainTypeOfField = CInt(currentForm.EntityTypeID)

        ' For entity type IDs other than 0 and 6, every distinct table that a form field belongs
        ' to, other than the form's main table, becomes a secondary table of the target-field
        ' list.
        If CInt(currentForm.EntityTypeID) <> 0 AndAlso CInt(currentForm.EntityTypeID) <> 6 Then

            For i = 0 To currentForm.FieldDetailsAndSchemas.Count - 1

                Dim fieldDetail = currentForm.FieldDetailsAndSchemas(i)
                If fieldDetail IsNot Nothing Then
                    Dim tableTarget = MultiTableField.GetTableNameFromDisplayName(fieldDetail.DisplayName)
                    Dim tableTargetType = ActExpo.ACTFunctions.GetTableTypeFromTableFriendlyName(tableTarget)
                    If tableTargetType <> cboTargetField.MainTypeOfField Then
                        ' Any table of the company type is added under the name "Opportunity"
                        ' instead of its own name.
                        If tableTargetType = ACTFunctions.TableType.Company Then tableTarget = "Opportunity"
                        If Not cboTargetField.SecondaryTables.Contains(tableTarget) Then
                            cboTargetField.SecondaryTables.Add(tableTarget)
                        End If
                    End If
                End If

            Next

        End If

        ' Existing settings mean numbering is already enabled; without stored data the syntax
        ' falls back to the bare placeholder "[#]".
        If currentForm.TicketNumberSettings IsNot Nothing Then
            chkTicketNumber.Checked = True
            txtNextNumber.Text = currentForm.TicketNumberSettings.NextNumber
            If currentForm.TicketNumberSettings.Data IsNot Nothing Then
                txtSyntax.Text = currentForm.TicketNumberSettings.Data.Syntax
            Else
                txtSyntax.Text = "[#]"
            End If
            If currentForm.TicketNumberSettings.Data IsNot Nothing AndAlso currentForm.TicketNumberSettings.Data.TargetField IsNot Nothing Then
                ' Passing the stored field's real name lets the list preselect the current target.
                cboTargetField.Populate2(Plugin.ACTAPPL, currentForm.TicketNumberSettings.Data.TargetField.RealName)
            Else
                cboTargetField.Populate2(Plugin.ACTAPPL)
            End If
        Else
            chkTicketNumber.Checked = False
            txtNextNumber.Text = ""
            txtSyntax.Text = "[#]"
            cboTargetField.Populate2(Plugin.ACTAPPL)
        End If

        ' Filling the controls above raises their change handlers, which set bDirty, so it is
        ' cleared only after all of them are filled.
        bDirty = False
        prevItem = cboForms.SelectedItem

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Save(True)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' With close False the dialog stays open, which is how the save prompt in the form selection
    ''' handler uses it.
    ''' </summary>
    Private Sub Save(ByVal close As Boolean)

        ' The placeholder check also applies when numbering is being turned off.
        If txtSyntax.Text.IndexOf("[#]") = -1 Then
            MessageBox.Show("You need to include the placeholder [#] in your syntax!", Plugin.ThisAddon.Name, MessageBoxButtons.OK)
            txtSyntax.Focus()
            Exit Sub
        End If

        ' When the box is unchecked, only NextNumber is set, to an empty string, before the object
        ' is sent.
        Dim ticketSettings As New TicketNumberSettings 'The idea here is that we send an empty object to tell the server that we want to clear the data

        If chkTicketNumber.Checked Then

            If cboTargetField.SelectedItem Is Nothing Then
                MessageBox.Show("You need to select a target field!", Plugin.ThisAddon.Name, MessageBoxButtons.OK)
                cboTargetField.Focus()
                Exit Sub
            End If

            Dim targetField As MultiTableField = CType(cboTargetField.SelectedItem, MultiTableField)

            ' For field type 7 the syntax without "[#]" must be empty or numeric: "10[#]" leaves
            ' "10" and passes, while "T-[#]" leaves "T-" and is rejected.
            If targetField.FieldDescriptor.ACTFieldType = 7 Then

                If txtSyntax.Text.Replace("[#]", "") <> String.Empty AndAlso Not IsNumeric(txtSyntax.Text.Replace("[#]", "")) Then
                    MessageBox.Show("You selected a numeric field but your syntax includes characters that are not numeric!", Plugin.ThisAddon.Name, MessageBoxButtons.OK)
                    cboTargetField.Focus()
                    Exit Sub
                End If

            End If

            ticketSettings.FormID = currentForm.ID
            ticketSettings.NextNumber = txtNextNumber.Text

            Dim ticketData As New TicketNumberData
            ticketData.Syntax = txtSyntax.Text
            Dim multiTableField = targetField
            ticketData.TargetField = New FieldSchemaData With {.RealName = targetField.Name, .DisplayName = multiTableField.DisplayName}
            ticketSettings.Data = ticketData
        Else
            ticketSettings.NextNumber = String.Empty
        End If

        ' bDirty is cleared only when the service reports success, and the dialog closes only when
        ' called from OK.
        If Plugin.ServiceClient.SetTicketNumberSettings(currentForm.ID, Plugin.CustomerUser.APIKey, ticketSettings) Then
            bDirty = False
            MessageBox.Show("Your ticket number settings have been successfully updated on ticketing.example server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)

            If close Then
                Me.DialogResult = DialogResult.OK
            End If

        Else
            MessageBox.Show("Unable to update your ticket number settings on ticketing.example server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub
    
    Private Sub cboTargetField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTargetField.SelectedIndexChanged
        bDirty = True
    End Sub

    Private Sub txtSyntax_TextChanged(sender As Object, e As EventArgs) Handles txtSyntax.TextChanged
        bDirty = True
    End Sub

    Private Sub txtNextNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNextNumber.KeyPress
        ' Only digits and control keys such as Backspace can be typed into the next number box.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtNextNumber_TextChanged(sender As Object, e As EventArgs) Handles txtNextNumber.TextChanged
        bDirty = True
    End Sub

    ''' <summary>
    ''' Disabling the other inputs when the box is unchecked keeps them visible but not editable
    ''' until numbering is enabled again.
    ''' </summary>
    Private Sub chkTicketNumber_CheckedChanged(sender As Object, e As EventArgs) Handles chkTicketNumber.CheckedChanged
        cboTargetField.Enabled = chkTicketNumber.Checked
        txtNextNumber.Enabled = chkTicketNumber.Checked
        txtSyntax.Enabled = chkTicketNumber.Checked
        bDirty = True
    End Sub

End Class
