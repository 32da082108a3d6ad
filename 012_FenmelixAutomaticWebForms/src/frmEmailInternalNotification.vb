' Lets the user pick one of the main window's web forms and view or change its e-mail notification
' settings: the recipient address and whether submitted data is included. Choosing a form fetches
' its settings from the service client into the controls. Edits to those controls raise a dirty
' flag, and switching forms while dirty offers to save the previous form first. Save sends the
' controls back to the service for curForm and, on success, sets the dialog result to OK, which
' closes the dialog unless it is reset afterwards.
Imports Fenmelix.AutomaticWebForms.AutoForms
Public Class frmEmailInternalNotification

    ''' <summary>
    ''' The form whose settings the controls show and which Save writes to; it changes only after
    ''' any pending edits have been saved or discarded.
    ''' </summary>
    Dim curForm As Fenmelix.AutomaticWebForms.AutoForms.AutoForm
    Dim emNotification As Fenmelix.AutomaticWebForms.AutoForms.EmailNotification
    Private _frmMain As frmMain
    ''' <summary>
    ''' Set by control edits and cleared after a load or a successful save, so a failed save leaves
    ''' it set.
    ''' </summary>
    Dim bDirty As Boolean
    ''' <summary>
    ''' Stays True until Load ends, so filling the controls for the first selection does not count
    ''' as an edit.
    ''' </summary>
    Dim bLoading As Boolean = True

    Sub New(ByVal frm As frmMain)
        InitializeComponent()
        _frmMain = frm
    End Sub

    Private Sub frmEmailNotification_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Fills the combobox with the same information than the main window form's combo.
        For Each o As Object In _frmMain.cboForms.Items
            If TypeOf o Is Fenmelix.AutomaticWebForms.AutoForms.AutoForm Then
                cboForms.Items.Add(o)
            End If
        Next
        cboForms.DisplayMember = "DisplayName"
        ' Setting the selection fires cboForms_SelectedIndexChanged_1, which loads that form's
        ' settings while bLoading is still True.
        cboForms.SelectedItem = _frmMain.cboForms.SelectedItem
        bLoading = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Save()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cboForms_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboForms.SelectedIndexChanged
        ' Reselecting the current form, as the revert below does, returns here without reloading
        ' or asking again.
        If cboForms.SelectedItem Is curForm Then Exit Sub
        If bDirty Then
            If MessageBox.Show("Do you want to save your changes?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                Save()
                If bDirty Then
                    ' A failed save keeps the edits: the combo goes back to the previous form, and
                    ' the event this raises stops at the check above.
                    cboForms.SelectedItem = curForm
                    Exit Sub
                End If
                ' Saving here only stores the previous form's settings; the dialog stays open.
                Me.DialogResult = Windows.Forms.DialogResult.None
            End If
        End If
        curForm = CType(cboForms.SelectedItem, AutoForm)
        Try
            emNotification = Plugin.ServiceClient.GetEmailNotification(CType(cboForms.SelectedItem, AutoForm).ID, Plugin.CustomerUser.APIKey)
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex)
            emNotification = Nothing
        End Try
        If Not emNotification Is Nothing Then
            txtEmail.Text = emNotification.Email
            rbSendWithData.Checked = emNotification.WithData
            rbSendWithoutData.Checked = Not emNotification.WithData
        Else
            txtEmail.Text = ""
            rbSendWithoutData.Checked = True
        End If
        ' Filling the text box and radio buttons above fires their change handlers and sets
        ' bDirty, so it is cleared last.
        bDirty = False
    End Sub

    Private Sub Save()
        If curForm Is Nothing Then Return
        ' A new object is built from the controls each time rather than editing the fetched one.
        emNotification = New EmailNotification
        emNotification.Email = txtEmail.Text
        emNotification.WithData = rbSendWithData.Checked
        ' Stays False if the call throws, so a connection failure also ends in the error message
        ' below.
        Dim Success As Boolean
        Try
            Success = Plugin.ServiceClient.SetEmailNotification(curForm.ID, Plugin.CustomerUser.APIKey, emNotification)
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex)
        End Try
        If Success Then
            bDirty = False
            MessageBox.Show("Your e-mail notification settings have been successfully updated on formhost.example server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Unable to update your e-mail notification settings on formhost.example server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub txtEmail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmail.TextChanged
        If bLoading Then Exit Sub
        bDirty = True
    End Sub

    ''' <summary>
    ''' Toggling the radio pair fires both CheckedChanged handlers, and either one is enough to mark
    ''' the dialog dirty.
    ''' </summary>
    Private Sub rbSendWithoutData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSendWithoutData.CheckedChanged
        If bLoading Then Exit Sub
        bDirty = True
    End Sub

    Private Sub rbSendWithData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSendWithData.CheckedChanged
        If bLoading Then Exit Sub
        bDirty = True
    End Sub
End Class
