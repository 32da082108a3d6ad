' Loads a web form's payment settings from the service when the dialog opens, shows them in
' controls built in code, and on OK writes them back. The save adds a new record if the load
' returned nothing and updates the loaded one otherwise. currentSettings is the state shared
' between Load and OK. The Stripe button is enabled only while its checkbox is ticked, and it
' opens a separate dialog for the same form.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

''' <summary>
''' The form's payment settings (PaymentSettings on the service: on or off, the payment provider,
''' test or live mode, the text before the payment and its button, the wait before the redirect);
''' the provider's own settings open in frmStripeSettings.
''' </summary>
Public Class frmPaymentSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The form whose ID goes into every service call and into the Stripe dialog.
    ''' </summary>
    Private _currentForm As AutoFormV2
    ''' <summary>
    ''' Stays Nothing until Load gets a result. btnOK uses that to choose between adding and
    ''' updating, and replaces it after a successful save.
    ''' </summary>
    Private currentSettings As PaymentSettings

    Friend WithEvents chkEnabled As New CheckBox With {.Text = "Take a payment when the form is submitted", .AutoSize = True, .Location = New Point(12, 12)}
    Friend WithEvents chkStripeEnabled As New CheckBox With {.Text = "Pay through Stripe", .AutoSize = True, .Location = New Point(12, 38)}
    Friend WithEvents btnStripeSettings As New Button With {.Text = "Stripe Settings...", .Location = New Point(200, 34), .Width = 130}
    Friend WithEvents cboMode As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(120, 66), .Width = 120}
    Friend WithEvents txtIntroText As New TextBox With {.Multiline = True, .Location = New Point(120, 96), .Size = New Size(260, 60)}
    Friend WithEvents txtButtonText As New TextBox With {.Location = New Point(120, 164), .Width = 260}
    ''' <summary>
    ''' The default Minimum of zero and this Maximum bound the seconds. Load clamps a larger stored
    ''' value down to 3600.
    ''' </summary>
    Friend WithEvents udRedirectTime As New NumericUpDown With {.Location = New Point(120, 192), .Width = 60, .Maximum = 3600}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(224, 228)}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Location = New Point(305, 228), .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal currentForm As AutoFormV2)
        _currentForm = currentForm
        Text = "Payment Settings"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False : MaximizeBox = False
        ClientSize = New Size(392, 262)
        ' The items are enum values, not strings, so SelectedItem can be set from a ModeEnum and
        ' cast back to one directly.
        cboMode.Items.AddRange({ModeEnum.Test, ModeEnum.Live})
        Controls.AddRange({chkEnabled, chkStripeEnabled, btnStripeSettings, cboMode, txtIntroText, txtButtonText, udRedirectTime, btnOK, btnCancel,
                           New Label With {.Text = "Mode:", .Location = New Point(12, 69), .AutoSize = True},
                           New Label With {.Text = "Introduction:", .Location = New Point(12, 99), .AutoSize = True},
                           New Label With {.Text = "Button text:", .Location = New Point(12, 167), .AutoSize = True},
                           New Label With {.Text = "Redirect after (s):", .Location = New Point(12, 195), .AutoSize = True}})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub frmPaymentSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' If this call throws, currentSettings stays Nothing after the connection handler
            ' runs. The dialog then shows defaults, and OK later adds a new record.
            currentSettings = Plugin.ServiceClient.GetPaymentSettings(_currentForm.ID, Plugin.CustomerUser.APIKey)
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex)
        End Try
        If currentSettings IsNot Nothing Then
            chkEnabled.Checked = currentSettings.Enabled
            chkStripeEnabled.Checked = currentSettings.StripeEnabled
            cboMode.SelectedItem = currentSettings.Mode
            txtIntroText.Text = currentSettings.IntroText
            txtButtonText.Text = currentSettings.ButtonText
            ' For example, a stored 5000 shows as 3600. Without the clamp, assigning a value above
            ' Maximum would throw.
            If currentSettings.RedirectTime.HasValue Then udRedirectTime.Value = Math.Min(currentSettings.RedirectTime.Value, udRedirectTime.Maximum)
        Else
            ' A form with no settings yet starts in test mode rather than with no mode selected.
            cboMode.SelectedItem = ModeEnum.Test
        End If
        ' Needed here because CheckedChanged fires only when the box actually changes. A box left
        ' unchecked fires nothing, and the button would stay enabled.
        btnStripeSettings.Enabled = chkStripeEnabled.Checked
    End Sub

    Private Sub chkStripeEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkStripeEnabled.CheckedChanged
        btnStripeSettings.Enabled = chkStripeEnabled.Checked
    End Sub

    Private Sub btnStripeSettings_Click(sender As Object, e As EventArgs) Handles btnStripeSettings.Click
        ' The dialog's result is ignored, so nothing on this dialog changes after it closes.
        Dim frm As New frmStripeSettings(_currentForm)
        frm.ShowDialog()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim isNew = currentSettings Is Nothing
        ' If(a, b) returns a when it is not Nothing, so a loaded object is edited in place. A new
        ' one gets its form ID and creation date only here.
        Dim settings = If(currentSettings, New PaymentSettings With {.FormId = _currentForm.ID, .CreateDate = Now})
        settings.Enabled = chkEnabled.Checked
        settings.StripeEnabled = chkStripeEnabled.Checked
        settings.Mode = CType(cboMode.SelectedItem, ModeEnum)
        settings.IntroText = txtIntroText.Text
        settings.ButtonText = txtButtonText.Text
        settings.RedirectTime = CInt(udRedirectTime.Value)
        If Not isNew Then settings.EditDate = Now
        ' The If operator evaluates only the chosen branch, so exactly one service call is made.
        Dim saved = If(isNew, Plugin.ServiceClient.AddPaymentSettings(_currentForm.ID, Plugin.CustomerUser.APIKey, settings),
                              Plugin.ServiceClient.UpdatePaymentSettings(_currentForm.ID, Plugin.CustomerUser.APIKey, settings))
        If saved Then
            currentSettings = settings
            DialogResult = DialogResult.OK
        Else
            ' DialogResult is left unset, so the dialog stays open with the user's input for
            ' another try.
            MessageBox.Show("Unable to save your changes on the AutomaticWebForms.com server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
End Class
