' Lets the user view and edit a form's save-and-resume settings. On load it fetches them from
' ServiceClient with the form's ID and API key and fills the controls; Save builds a details
' object from the controls and sends it back with the same ID and key. OK saves and closes on
' success, Apply saves and stays open, and Cancel closes without sending. Each button color has a
' picker and a text box kept in step: picker changes are written into the box, and a validated box
' is pushed back into the picker.
Imports System.Windows.Forms

Public Class frmSaveAndResume

    ''' <summary>
    ''' Supplies the ID and APIKey used both when fetching and when saving the settings.
    ''' </summary>
    Private _currentForm As AutoForms.AutoFormV2
    ''' <summary>
    ''' Holds the fetched details until Save replaces it with a new object built from the controls,
    ''' which happens even if the later send fails.
    ''' </summary>
    Private details As AutoForms.SaveAndResumeDetails
    ''' <summary>
    ''' Read by both ColorChanged handlers, which copy the picker's color into the text box only
    ''' while this is False; Load sets it False once the controls are filled.
    ''' </summary>
    Private bLoading As Boolean

    Public Sub New(ByVal currentForm As AutoForms.AutoFormV2)
        Me.InitializeComponent()
        Me._currentForm = currentForm
    End Sub

    Private Sub frmSaveAndResume_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        details = ServiceClient.GetSaveAndResumeDetails(_currentForm.ID, _currentForm.APIKey)
        If details IsNot Nothing Then
            chkAllowed.Checked = details.Allowed
            txtSaveButtonText.Text = details.ButtonText
            txtCustomUrl.Text = details.CustomUrl

            cpButtonForeColor.HTMLColor = details.ButtonForeColor
            txtForeColor.Text = details.ButtonForeColor
            cpButtonBackColor.HTMLColor = details.ButtonBackColor
            txtButtonBackColor.Text = details.ButtonBackColor
            ' Under VB string comparison a Nothing CustomUrl equals String.Empty, so the custom
            ' option stays unchecked in either case.
            rbCustom.Checked = (details.CustomUrl <> String.Empty)

            txtFromEmail.Text = details.FromEmail
            txtExplanations.Text = details.Explanations
        Else
            ' When the service returns no details, only the button text gets a default and the
            ' other controls keep their designer values.
            txtSaveButtonText.Text = "Save"
        End If
        bLoading = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Save(True)
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Me.Save(False)
    End Sub

    Private Sub Save(ByVal close As Boolean)
        ' The checks run in order, button text first and then the From email. The first blank
        ' field shows an error, takes focus and ends the save before anything is sent.
        If txtSaveButtonText.Text.Trim() = String.Empty Then
            MessageBox.Show("You need to enter a text for the Save button!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtSaveButtonText.Focus()
            Return
        End If

        If txtFromEmail.Text.Trim() = String.Empty Then
            MessageBox.Show("You need to enter a From Email address!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtFromEmail.Focus()
            Return
        End If

        details = New AutoForms.SaveAndResumeDetails
        details.Allowed = chkAllowed.Checked
        details.ButtonText = txtSaveButtonText.Text.Trim()
        details.ButtonBackColor = cpButtonBackColor.HTMLColor
        details.ButtonForeColor = cpButtonForeColor.HTMLColor
        details.FromEmail = txtFromEmail.Text.Trim()
        details.Explanations = txtExplanations.Text.Trim()
        ' With the custom option off, CustomUrl is not assigned and keeps whatever the new object
        ' starts with, so a typed URL is not sent.
        If rbCustom.Checked Then
            details.CustomUrl = txtCustomUrl.Text.Trim()
        End If


        ' If the call returns False, nothing is shown here and the dialog stays open. On success,
        ' setting DialogResult is what closes the modal dialog.
        If ServiceClient.SetSaveAndResumeDetails(_currentForm.ID, _currentForm.APIKey, details) Then
            MessageBox.Show("Your Save and Resume settings have been successfully updated on AutomaticWebForms.com server!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            If close Then Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnHTMLExplanations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dlg As New frmHTMLEditor(txtCustomUrl.Text, "Edit Explanatory Message")
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtCustomUrl.Text = dlg.ReturnedText
        End If
    End Sub

    Private Sub cpButtonForeColor_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpButtonForeColor.ColorChanged
        If Not bLoading Then
            txtForeColor.Text = sender.HTMLColor
        End If
    End Sub

    Private Sub cpButtonBackColor_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpButtonBackColor.ColorChanged
        If Not bLoading Then
            txtButtonBackColor.Text = sender.HTMLColor
        End If
    End Sub

    ''' <summary>
    ''' Accepts colors with or without a leading '#'. For "FF0000" the picker is given "#FF0000",
    ''' and the box is rewritten to "#FF0000" only after the picker accepts it. If the picker
    ''' throws, the box keeps the text as typed and regains focus. An empty box is left alone.
    ''' </summary>
    Private Sub Color_Validated(ByVal txtbox As TextBox, ByVal cp As ColorPicker)
        If txtbox.Text <> "" Then
            If Not txtbox.Text.StartsWith("#") Then
                Try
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
        End If
    End Sub

    Private Sub txtForeColor_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtForeColor.Validated
        Color_Validated(sender, cpButtonForeColor)
    End Sub

    Private Sub txtButtonBackColor_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtButtonBackColor.Validated
        Color_Validated(sender, cpButtonBackColor)
    End Sub

    Private Sub btnRestoreDefaultExplanation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtExplanations.Text = ""
    End Sub

    Private Sub btnHTMLExplanation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHTMLExplanation.Click
        ' Using disposes the editor after it closes, and the explanation text changes only when
        ' the user confirms with OK.
        Using dlg As New frmHTMLEditor(txtExplanations.Text, "Edit Save Explanations")
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtExplanations.Text = dlg.ReturnedText
            End If
        End Using
    End Sub
End Class
