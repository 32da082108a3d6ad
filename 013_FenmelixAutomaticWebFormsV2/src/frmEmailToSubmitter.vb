' Edits the e-mail sent to whoever submits a web form, in one of two modes fixed by the
' constructor. The frmMain constructor works against the server: it copies the form list from the
' main window, loads the selected form's settings through the service client, and Save writes them
' back. The other constructor edits double opt-in invite settings supplied by the caller, and Save
' hands the validated result back through returnedEmailSettingsData without any server call.
' Control edits set bDirty, which the form-selection handler checks before switching forms, and
' body text is stored with line breaks replaced by "~".
Imports System.Collections.Generic
Imports Act.Shared.Collections
Imports System.Drawing
''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
'- This window displays the e-mail Setting to be sent to the Form Submitter (if any)
''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
Public Class frmEmailToSubmitter

#Region "Private variables"
    ''' <summary>
    ''' Set only by the server-mode constructor and read only in the server-mode branch of Load, so
    ''' in invite mode it stays Nothing without being dereferenced.
    ''' </summary>
    Private _frmMain As frmMain
    Private _emailType As EmailType
    ''' <summary>
    ''' Supplies the fields listed in the e-mail combo and the ID used in server calls; in server
    ''' mode it stays Nothing until cboForms raises its selection event, and PopulateEmailCombo
    ''' dereferences it.
    ''' </summary>
    Private currentForm As AutoForms.AutoFormV2
    ''' <summary>
    ''' Settings last loaded for currentForm, or the caller's data in invite mode; Nothing means the
    ''' form had no e-mail settings, which lets Save skip the server write when the feature stays
    ''' off.
    ''' </summary>
    Private emailSettingsData As AutoForms.EmailToSubmitterData
    ''' <summary>
    ''' Set by control-change events and cleared only after a fresh load or a successful save; it
    ''' decides whether switching forms prompts to save.
    ''' </summary>
    Private bDirty As Boolean
    Private bLoading As Boolean = True
    ''' <summary>
    ''' True only while the selection handler puts the previous form back, so the
    ''' SelectedIndexChanged it raises neither prompts again nor reloads.
    ''' </summary>
    Private bReverting As Boolean
#End Region

#Region "Public variable"
    ''' <summary>
    ''' Filled only by Save in invite mode; the caller reads it after ShowDialog returns OK.
    ''' </summary>
    Friend returnedEmailSettingsData As AutoForms.EmailToSubmitterData
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Server mode; the window size comes from stored settings that FormClosing writes back.
    ''' </summary>
    Public Sub New(frm As frmMain)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _frmMain = frm
        _emailType = EmailType.EmailToSubmitter

        'Populate form size
        Me.Width = CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EMAILTOSUBMITTER_WINDOW_WIDTH))
        Me.Height = CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EMAILTOSUBMITTER_WINDOW_HEIGHT))

    End Sub

    ''' <summary>
    ''' Invite mode; emailToSubmitterData may be Nothing, in which case Load fills in a default
    ''' subject and body.
    ''' </summary>
    Public Sub New(ByVal form As AutoForms.AutoFormV2, ByVal emailToSubmitterData As AutoForms.EmailToSubmitterData)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        currentForm = form
        _emailType = EmailType.DoubleOptinInviteEmail
        emailSettingsData = emailToSubmitterData
    End Sub

#End Region

#Region "Window initialization"
    ''' <summary>
    ''' Initialize Window
    ''' </summary>
    ''' <param name="sender">The sender object</param>
    ''' <param name="e">Arguments for this event</param>
    ''' <remarks>No Remark</remarks>
    Private Sub frmEmailToSubmitter_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Invite mode hides the form picker, its label and the active checkbox, then moves the
        ' e-mail group up and shrinks the window by the same 40 pixels to close the gap.
        If Me._emailType = EmailType.DoubleOptinInviteEmail Then
            cboEmailField.Enabled = True
            txtFrom.Enabled = True

            'Reduce size of this window, so it's smaller
            lbFormName.Visible = False
            cboForms.Visible = False
            chkEmailActive.Visible = False
            gpEmail.Top -= 40
            Me.Height -= 40
            Me.Text = "Email Settings"

            If emailSettingsData IsNot Nothing Then

                txtFrom.Text = emailSettingsData.FromAddress

                txtCC.Text = emailSettingsData.CC
                txtBCC.Text = emailSettingsData.BCC

                txtSubject.Text = emailSettingsData.Subject
                ' Stored bodies use "~" for line breaks, so "Hi~Bye" shows as two lines; a literal
                ' "~" saved earlier also comes back as a line break.
                txtBody.Text = emailSettingsData.Body.Replace("~", ControlChars.NewLine)
                PopulateEmailCombo(emailSettingsData.EmailField)
            Else
                PopulateEmailCombo(Nothing)
                txtSubject.Text = "Please confirm your subscription"
                ' {0} is the line break, {1} and {2} the current user's first and last name, and
                ' {3} the confirmation-link placeholder, which the message editor receives as
                ' restricted in this mode.
                txtBody.Text = String.Format("Hi [First Name],{0}{0}We received a request to sign you up for our newletter. We just want to make sure it is coming from you.{0}{0}If you submitted this request, simply click {3} to confirm it to us. If not, simply ignore this message.{0}{0}Best regards,{0}{0}{1} {2}{0}Your company name", ControlChars.NewLine, Plugin.CustomerUser.FirstName, Plugin.CustomerUser.LastName, "[ConfirmationLink]")
            End If

        Else
            cboEmailField.Enabled = False
            txtFrom.Enabled = False

            ' Only AutoFormV2 entries are copied; setting SelectedItem below raises
            ' cboForms_SelectedIndexChanged_1, which loads that form's settings when the main
            ' selection is among the copied items.
            For Each o As Object In _frmMain.cboForms.Items
                If TypeOf o Is AutoForms.AutoFormV2 Then
                    Me.cboForms.Items.Add(o)
                End If
            Next

            Me.cboForms.DisplayMember = "DisplayName"
            Me.cboForms.SelectedItem = _frmMain.cboForms.SelectedItem
            txtFrom.Focus()
        End If
        bLoading = False
    End Sub
#End Region

#Region "Buttons, Combos & Checkbox Events handling"
    ''' <summary>
    ''' The dialog closes only when validation and the save both succeed.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Save(True)
    End Sub

    ''' <summary>
    ''' Cancel and close window.
    ''' </summary>
    ''' <param name="sender">The sender object</param>
    ''' <param name="e">Arguments for this event</param>
    ''' <remarks>No Remark</remarks>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Setting DialogResult on a modal form closes it.
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Populate the window with the e-mail settings of the selected form
    ''' </summary>
    ''' <param name="sender">The sender object</param>
    ''' <param name="e">Arguments for this event</param>
    ''' <remarks>No Remark</remarks>
    Private Sub cboForms_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cboForms.SelectedIndexChanged

        If bReverting Then Exit Sub
        ' Answering No discards the previous form's edits; answering Yes runs Save(False), and a
        ' failed validation or server update leaves bDirty True.
        If bDirty Then
            'Ask to save since the user changed form selection.
            If MessageBox.Show("Do you want to save your changes?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                Save(False)
                If bDirty Then
                    ' The save did not go through, so the previous form and its edits stay.
                    bReverting = True
                    ' currentForm still holds the previous form here, and the nested event this
                    ' assignment raises returns at once because bReverting is set.
                    cboForms.SelectedItem = currentForm
                    bReverting = False
                    Exit Sub
                End If
            End If
        End If

        'The user selected a form
        currentForm = CType(cboForms.SelectedItem, AutoForms.AutoFormV2)
        Dim result As AutoForms.EmailToSubmitterSettings = Nothing

        Try
            ' On a connection failure TreatConnectionIssues reports it and result stays Nothing,
            ' so the form is shown as having no e-mail settings.
            result = Plugin.ServiceClient.GetEmailToSubmitterSettings(currentForm.ID, Plugin.CustomerUser.APIKey)
        Catch exp As Exception
            Plugin.TreatConnectionIssues(exp, False)
        End Try

        If result IsNot Nothing Then
            'We have an e-mail notification to sent to the Form Submitter for this form
            emailSettingsData = result.Data
            PopulateEmailCombo(emailSettingsData.EmailField)

            chkEmailActive.Checked = True
            ' From is enabled only when PopulateEmailCombo selected a field, either because there
            ' was a single candidate or because the stored name matched.
            txtFrom.Enabled = cboEmailField.SelectedIndex > -1
            txtFrom.Text = emailSettingsData.FromAddress

            txtCC.Text = emailSettingsData.CC
            txtBCC.Text = emailSettingsData.BCC

            txtSubject.Text = emailSettingsData.Subject
            txtBody.Text = emailSettingsData.Body.Replace("~", ControlChars.NewLine)
        Else
            'We do NOT have any e-mail notification to sent to the Form Submitter for this form
            emailSettingsData = Nothing

            PopulateEmailCombo(Nothing)

            chkEmailActive.Checked = False
            txtFrom.Text = ""

            txtCC.Text = ""
            txtBCC.Text = ""

            txtSubject.Text = ""
            txtBody.Text = ""
        End If

        ' Filling the controls raised change events that set bDirty, so clearing it last makes a
        ' freshly loaded form count as unchanged.
        bDirty = False
    End Sub
#End Region


#Region "Encoding/Decoding values Function"

    ''' <summary>
    ''' Validation runs in a fixed order (field, From present, "@" in From, subject, body); the
    ''' first failure shows a message and returns without touching bDirty or DialogResult.
    ''' </summary>
    Private Sub Save(close As Boolean)

        Dim data As New AutoForms.EmailToSubmitterSettings

        ' Invite mode always requires a complete e-mail; server mode requires one only while the
        ' active box is checked.
        If Me._emailType = EmailType.DoubleOptinInviteEmail OrElse chkEmailActive.Checked Then
            If cboEmailField.SelectedIndex = -1 Then
                MessageBox.Show("Unable to save the settings. No e-mail field selected!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            ElseIf txtFrom.Text = String.Empty Then
                MessageBox.Show("You need to enter an e-mail address in the From box!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtFrom.Focus()
                Exit Sub
            ElseIf txtFrom.Text.IndexOf("@") = -1 Then
                MessageBox.Show("The From address does not seem to be valid. Please make sure it is a valid address.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtFrom.Focus()
                Exit Sub
            ElseIf txtSubject.Text = String.Empty Then
                MessageBox.Show("You need a subject for the e-mail!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                btnEditSubject.Focus()
                Exit Sub
            ElseIf txtBody.Text = String.Empty Then
                MessageBox.Show("You need a message for the e-mail!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                btnEditMessage.Focus()
                Exit Sub
            Else
                Dim emailData As New AutoForms.EmailToSubmitterData
                emailData.FromAddress = txtFrom.Text
                emailData.CC = txtCC.Text
                emailData.BCC = txtBCC.Text
                emailData.Subject = txtSubject.Text
                ' Reverses the "~" conversion done when loading.
                emailData.Body = txtBody.Text.Replace(ControlChars.NewLine, "~")
                ' Only the display name is stored, and PopulateEmailCombo matches it back by name.
                emailData.EmailField = CType(cboEmailField.SelectedItem, AutoForms.FieldDetailsAndSchema).DisplayName

                data.Data = emailData
            End If
        Else
            ' When this branch falls through, data goes to the server with Data left unset.
            If emailSettingsData IsNot Nothing Then
                'We need to finish update's on the server (to remove the e-mail notifcation for this form).
            Else
                'Do nothing, since all settings were previously blank (not set for this form), we still don't want any data saved.
                bDirty = False
                ' Nothing to send, so OK simply closes.
                If close Then DialogResult = DialogResult.OK
                Exit Sub
            End If
        End If

        Select Case Me._emailType
            Case EmailType.EmailToSubmitter
                Dim result As Boolean
                Try
                    ' If the call throws, result keeps its default False and the failure message
                    ' below is shown too.
                    result = Plugin.ServiceClient.SetEmailToSubmitterSettings(currentForm.ID, Plugin.CustomerUser.APIKey, data)
                Catch exp As Exception
                    Plugin.TreatConnectionIssues(exp, False)
                End Try
                If result Then
                    bDirty = False
                    MessageBox.Show("Your e-mail to subscriber settings have been successfully updated on forms-host.example server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    If close Then
                        DialogResult = DialogResult.OK
                    End If
                Else
                    MessageBox.Show("Unable to update your e-mail to subscriber settings on forms-host.example server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

                End If
            ' Validation always runs in invite mode, so data.Data is set by the time it is handed
            ' back.
            Case EmailType.DoubleOptinInviteEmail
                'We are configuring the invite to second opt-in e-mail
                Me.returnedEmailSettingsData = data.Data
                DialogResult = DialogResult.OK
        End Select
    End Sub

#End Region

#Region "Checbox active/not-active"
    ''' <summary>
    ''' Disable/Enable e-mail notification for the selected form
    ''' </summary>
    ''' <param name="sender">The sender object</param>
    ''' <param name="e">Arguments for this event</param>
    ''' <remarks>No Remark</remarks>
    Private Sub chkEmailActive_CheckedChanged(sender As Object, e As EventArgs) Handles chkEmailActive.CheckedChanged

        ' Unchecking here re-enters this handler with Checked False, which takes the Else path and
        ' disables the field controls; bDirty is set on every pass, including changes made while
        ' loading.
        If cboEmailField.Items.Count = 0 AndAlso chkEmailActive.Checked = True Then
            MessageBox.Show("You don't have any e-mail field in this form!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            chkEmailActive.Checked = False
        Else
            cboEmailField.Enabled = chkEmailActive.Checked
            txtFrom.Enabled = chkEmailActive.Checked
        End If
        bDirty = True
    End Sub
#End Region

#Region "Edition of the e-mail subject and body"
    Private Sub btnEditMessage_Click(sender As Object, e As EventArgs) Handles btnEditMessage.Click
        ' These placeholders are passed to the editor as restricted only in invite mode.
        Dim restrictedFields As New List(Of String)
        restrictedFields.AddRange(New String() {"[ConfirmationURL]", "[ConfirmationLink]"})

        ' IIf evaluates both branches and returns Object, hence the CType back to List(Of String);
        ' server mode passes Nothing, and the last argument is True only in server mode.
        Using f As New frmEmailEditor(txtBody.Text, currentForm, frmEmailEditor.EmailPart.Message, CType(IIf(Me._emailType = EmailType.DoubleOptinInviteEmail, restrictedFields, Nothing), List(Of String)), Me._emailType <> EmailType.DoubleOptinInviteEmail)
            If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Each bare line feed from the editor becomes CRLF before the text is shown.
                txtBody.Text = f.txtSyntax.Text.Replace(ControlChars.Lf, ControlChars.NewLine)
                bDirty = True
            End If
        End Using
    End Sub

    Private Sub btnEditSubject_Click(sender As Object, e As EventArgs) Handles btnEditSubject.Click
        Using f As New frmEmailEditor(txtSubject.Text, currentForm, frmEmailEditor.EmailPart.Subject, Nothing, Me._emailType <> EmailType.DoubleOptinInviteEmail)
            If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtSubject.Text = f.txtSyntax.Text
                bDirty = True
            End If
        End Using
    End Sub
#End Region

#Region "Form Email control changes events handling"
    Private Sub cboEmailField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboEmailField.SelectedIndexChanged
        bDirty = True
    End Sub

    Private Sub txtFrom_TextChanged(sender As Object, e As EventArgs) Handles txtFrom.TextChanged, txtCC.TextChanged, txtBCC.TextChanged
        bDirty = True
    End Sub

#End Region

#Region "Method to populate the email drop down list"
    ''' <summary>
    ''' Rebuilds the combo from currentForm's Email-type fields plus the custom table's reference
    ''' field when that is Email-typed. A single candidate is always auto-selected; otherwise the
    ''' name is matched only if emailSettingsData is set, and no match leaves the index at -1, which
    ''' Save rejects.
    ''' </summary>
    Private Sub PopulateEmailCombo(selectedField As String)

        cboEmailField.Items.Clear()
        cboEmailField.DisplayMember = "DisplayName"

        Dim i As Integer

        'Populate the combobox dropdown list with the email drop fields allowed
        For i = 0 To currentForm.FieldDetailsAndSchemas.Count - 1
            Dim field As AutoForms.FieldDetailsAndSchema = currentForm.FieldDetailsAndSchemas(i)
            ' Nothing entries in the field list are skipped.
            If field IsNot Nothing Then
                If field.FieldType = AutoForms.TypeOfField.Email Then
                    cboEmailField.Items.Add(field)
                End If
            End If
        Next

        'The reference field email type will correspond to the primary key value of the table being updated
        If currentForm.CustomTableInfo IsNot Nothing AndAlso currentForm.CustomTableInfo.MainTableReferenceFieldSchema IsNot Nothing Then
            If currentForm.CustomTableInfo.MainTableReferenceFieldSchema.FieldType = AutoForms.TypeOfField.Email Then
                cboEmailField.Items.Add(currentForm.CustomTableInfo.MainTableReferenceFieldSchema)
            End If
        End If

        'Select the email field. 
        If cboEmailField.Items.Count = 1 Then
            ' Changing the selection raises cboEmailField_SelectedIndexChanged, which sets bDirty.
            cboEmailField.SelectedIndex = 0
        ElseIf emailSettingsData IsNot Nothing Then
            For i = 0 To cboEmailField.Items.Count - 1
                If CType(cboEmailField.Items(i), AutoForms.FieldDetailsAndSchema).DisplayName = selectedField Then
                    cboEmailField.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Clicking the body box opens the message editor; passing Nothing arguments works because the
    ''' handler does not read them.
    ''' </summary>
    Private Sub txtBody_Click(sender As Object, e As EventArgs) Handles txtBody.Click
        btnEditMessage.Focus()
        btnEditMessage_Click(Nothing, Nothing)
    End Sub

    Private Sub txtSubject_Click(sender As Object, e As EventArgs) Handles txtSubject.Click
        btnEditSubject.Focus()
        btnEditSubject_Click(Nothing, Nothing)
    End Sub

    ' **************************************************
    ' The next two events are a trick to transform the 
    ' "text boxes" into "text area".
    ' **************************************************
    Private Sub txtSubject_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSubject.KeyPress
        ' Typed characters are discarded, so text changes arrive only through the editor dialogs.
        e.Handled = True
    End Sub

    Private Sub txtBody_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtBody.KeyPress
        e.Handled = True
    End Sub

    Private Sub frmEmailToSubmitter_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'Save this form size; the invite window neither reads it nor keeps it.
        If Me._emailType = EmailType.EmailToSubmitter Then
            ' Written to the roaming location as strings; the server-mode constructor reads them
            ' back through GetSettingFromAllLocations.
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EMAILTOSUBMITTER_WINDOW_WIDTH, CStr(Me.Width), Fenmelix.ACTExpo.ApplicationSettings.Location.Roaming)
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EMAILTOSUBMITTER_WINDOW_HEIGHT, CStr(Me.Height), Fenmelix.ACTExpo.ApplicationSettings.Location.Roaming)
        End If
    End Sub

    ''' <summary>
    ''' Fixed by whichever constructor runs, and checked by Load, Save, the editor buttons and
    ''' FormClosing.
    ''' </summary>
    Public Enum EmailType
        EmailToSubmitter
        DoubleOptinInviteEmail
    End Enum
End Class
