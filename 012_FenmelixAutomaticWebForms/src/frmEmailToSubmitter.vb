' Edits the automatic e-mail sent to a form's submitter, in one of two modes chosen by the
' constructor. In the per-form mode the dialog lists the main window's forms, fetches the selected
' form's settings from the plugin's service client, and writes them back on OK. In the double
' opt-in mode it edits settings passed in by the caller and hands them back through
' returnedEmailSettingsData without calling the service. Subject and body cannot be typed into;
' clicking them opens frmEmailEditor. A dirty flag, set by each edit handler and cleared after
' loading or a successful save, drives the save prompt shown when the user switches forms.
Imports Fenmelix.AutomaticWebForms.AutoForms

Public Class frmEmailToSubmitter
    Private _frmMain As frmMain
    Private _emailType As EmailType
    ''' <summary>
    ''' The form whose fields fill the e-mail field combo and whose ID is used for service calls;
    ''' PopulateEmailCombo needs it to be set.
    ''' </summary>
    Private currentForm As AutoForm
    Private emailSettingsData As EmailToSubmitterData
    ''' <summary>
    ''' True while there are edits not yet saved; Save leaves it True on failure, which is how the
    ''' form-switch handler detects a failed save.
    ''' </summary>
    Private bDirty As Boolean
    Private bLoading As Boolean = True
    ''' <summary>
    ''' Set while the form-switch handler puts back the previous selection, so that its own
    ''' SelectedIndexChanged event is ignored.
    ''' </summary>
    Private bReverting As Boolean
    ''' <summary>
    ''' Holds the edited data after OK in double opt-in mode; Friend so the code that opened the
    ''' dialog can read it.
    ''' </summary>
    Friend returnedEmailSettingsData As EmailToSubmitterData

#Region "Constructors"
    ''' <summary>
    ''' Per-form mode: the form list and the current selection are taken from the given main window
    ''' at load time.
    ''' </summary>
    Public Sub New(ByVal frm As frmMain)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._frmMain = frm
        Me._emailType = EmailType.EmailToSubmitter

    End Sub

    ''' <summary>
    ''' Double opt-in mode: edits the given data for one form and never contacts the service.
    ''' </summary>
    Public Sub New(ByVal form As AutoForm, ByVal emailToSubmitterData As EmailToSubmitterData)
        ' This call is required by the designer.
        InitializeComponent()

        Me.currentForm = form
        Me._emailType = EmailType.DoubleOptinInviteEmail
        Me.emailSettingsData = emailToSubmitterData
        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region "Handles"
    Private Sub frmEmailToSubmitter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me._emailType = EmailType.DoubleOptinInviteEmail Then
            Me.cboEmailField.Enabled = True
            Me.txtFrom.Enabled = True
            Me.lbFormName.Visible = False
            Me.cboForms.Visible = False
            Me.chkEmailActive.Visible = False
            With Me.gpEmail
                ' Moves the e-mail group up 40 pixels to fill the space of the hidden form picker
                ' and checkbox, and shrinks the window by the same amount.
                .Top -= 40
            End With
            Me.Height -= 40
            Me.Text = "Email Settings"
            If Me.emailSettingsData IsNot Nothing Then
                Me.txtFrom.Text = Me.emailSettingsData.FromAddress
                Me.txtSubject.Text = Me.emailSettingsData.Subject
                ' Bodies are stored with "|" in place of line breaks; Save reverses this, so a "|"
                ' typed by the user also comes back as a line break.
                Me.txtBody.Text = Me.emailSettingsData.Body.Replace("|", vbNewLine)
                Me.PopulateEmailCombo(Me.emailSettingsData.EmailField)
            Else
                Me.PopulateEmailCombo(Nothing)
                Me.txtSubject.Text = "Please confirm your subscription"
                ' Default invitation with placeholders: {0} is the line break, {1} and {2} are the
                ' current user's first and last name, and {3} inserts the confirmation link
                ' placeholder.
                Me.txtBody.Text = String.Format("Hi [First Name],{0}{0}We received a request to sign you up for our newletter. We just want to make sure it is coming from you.{0}{0}If you submitted this request, simply click {3} to confirm it to us. If not, simply ignore this message.{0}{0}{1} {2}{0}Your company name", vbNewLine, Plugin.CustomerUser.FirstName, Plugin.CustomerUser.LastName, "[ConfirmationLink]")
            End If
        Else
            Me.cboEmailField.Enabled = False
            Me.txtFrom.Enabled = False
            ' Only AutoForm entries are copied, which skips any other items the main window's
            ' combo holds.
            For Each formObj As Object In Me._frmMain.cboForms.Items
                If TypeOf formObj Is AutoForm Then
                    Me.cboForms.Items.Add(formObj)
                End If
            Next
            Me.cboForms.DisplayMember = "DisplayName"
            ' Setting the selection raises SelectedIndexChanged, which loads that form's settings
            ' from the service.
            Me.cboForms.SelectedItem = Me._frmMain.cboForms.SelectedItem
            Me.txtFrom.Focus()
        End If
        Me.bLoading = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Save(True)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cboForms_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboForms.SelectedIndexChanged
        If Me.bReverting Then Exit Sub
        If Me.bDirty Then
            ' Choosing No discards the edits and goes on to load the newly selected form.
            If MessageBox.Show("Do you want to save your changes?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                Me.Save(False)
                If Me.bDirty Then
                    ' The save did not go through, so the previous form and its edits stay.
                    Me.bReverting = True
                    Me.cboForms.SelectedItem = Me.currentForm
                    Me.bReverting = False
                    Exit Sub
                End If
            End If
        End If

        ' Loading happens only after any save prompt, so currentForm still points to the previous
        ' form during Save(False).
        Me.currentForm = DirectCast(Me.cboForms.SelectedItem, AutoForm)
        Dim retrievedSettings As EmailToSubmitterSettings = Nothing
        Try
            retrievedSettings = Plugin.ServiceClient.GetEmailToSubmitterSettings(Me.currentForm.ID, Plugin.CustomerUser.APIKey)
        Catch ex As Exception
            ' A failed fetch leaves retrievedSettings as Nothing, so the form is shown as having
            ' no active e-mail.
            Plugin.TreatConnectionIssues(ex)
        End Try
        If retrievedSettings IsNot Nothing Then
            Me.emailSettingsData = retrievedSettings.Data
            Me.PopulateEmailCombo(Me.emailSettingsData.EmailField)
            ' Existing settings on the service are what mark the e-mail as active; the form has no
            ' separate on/off flag.
            Me.chkEmailActive.Checked = True
            ' The From box is enabled only when PopulateEmailCombo was able to select an e-mail
            ' field.
            Me.txtFrom.Enabled = Me.cboEmailField.SelectedIndex > -1
            Me.txtFrom.Text = Me.emailSettingsData.FromAddress
            Me.txtSubject.Text = Me.emailSettingsData.Subject
            Me.txtBody.Text = Me.emailSettingsData.Body.Replace("|", vbNewLine)
        Else
            Me.emailSettingsData = Nothing
            Me.PopulateEmailCombo(Nothing)
            Me.chkEmailActive.Checked = False
            Me.txtFrom.Text = ""
            Me.txtSubject.Text = ""
            Me.txtBody.Text = ""
        End If

        ' Cleared last because setting the checkbox and the From text above raises handlers that
        ' set bDirty.
        Me.bDirty = False
    End Sub
#End Region

#Region "Public methods"
    ''' <summary>
    ''' When close is True and the save succeeds, setting DialogResult closes the modal dialog. When
    ''' close is False the dialog stays open and the caller checks bDirty to see whether the save
    ''' worked.
    ''' </summary>
    Private Sub Save(ByVal close As Boolean)
        Dim newSettings As New EmailToSubmitterSettings
        ' Fields are checked only when an e-mail is to be sent; in double opt-in mode that is
        ' every time.
        If Me._emailType = EmailType.DoubleOptinInviteEmail OrElse chkEmailActive.Checked Then
            If Me.cboEmailField.SelectedIndex = -1 Then
                MessageBox.Show("Unable to save the settings. No e-mail field selected!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            If txtFrom.Text = String.Empty Then
                MessageBox.Show("You need to enter an e-mail address in the From box!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtFrom.Focus()
                Exit Sub
            End If
            ' Only checks that an "@" is present: "a@b" passes and "ab" fails.
            If txtFrom.Text.IndexOf("@") = -1 Then
                MessageBox.Show("The From address does not seem to be valid. Please make sure it is a valid address.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtFrom.Focus()
                Exit Sub
            End If
            If txtSubject.Text = String.Empty Then
                MessageBox.Show("You need a subject for the e-mail!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.btnEditSubject.Focus()
                Exit Sub
            End If

            If txtBody.Text = String.Empty Then
                MessageBox.Show("You need a message for the e-mail!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                btnEditMessage.Focus()
                Exit Sub
            End If

            Dim newEmailData As New EmailToSubmitterData
            newEmailData.FromAddress = Me.txtFrom.Text
            newEmailData.Subject = Me.txtSubject.Text
            newEmailData.Body = Me.txtBody.Text.Replace(vbNewLine, "|")
            newEmailData.EmailField = DirectCast(Me.cboEmailField.SelectedItem, FieldDetailsAndSchema).DisplayName
            newSettings.Data = newEmailData
        Else
            ' Inactive, with nothing stored before: there is nothing to send, so this counts as a
            ' successful save.
            If Me.emailSettingsData Is Nothing Then
                Me.bDirty = False
                If close Then Me.DialogResult = DialogResult.OK
                Exit Sub
            End If
        End If
        Select Case Me._emailType
            Case EmailType.EmailToSubmitter
                Dim saveOK As Boolean
                Try
                    ' If the call throws, saveOK keeps its default False and the failure message
                    ' is shown.
                    saveOK = Plugin.ServiceClient.SetEmailToSubmitterSettings(Me.currentForm.ID, Plugin.CustomerUser.APIKey, newSettings)
                Catch ex As Exception
                    Plugin.TreatConnectionIssues(ex)
                End Try
                If saveOK Then
                    MessageBox.Show("Your e-mail to subscriber settings have been successfully updated on service.example server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.bDirty = False
                    If close Then Me.DialogResult = DialogResult.OK
                Else
                    MessageBox.Show("Unable to update your e-mail to subscriber settings on service.example server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Case EmailType.DoubleOptinInviteEmail
                ' In the inactive branch Data stays Nothing, but that branch is only reached in
                ' per-form mode.
                Me.returnedEmailSettingsData = newSettings.Data
                Me.DialogResult = DialogResult.OK
        End Select
    End Sub
#End Region

#Region "Private Methods"
    Private Sub chkEmailActive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEmailActive.CheckedChanged
        ' Stops the e-mail being switched on for a form that has no e-mail field. Unchecking here
        ' raises this handler again, which then disables the controls through the Else branch.
        If Me.cboEmailField.Items.Count = 0 AndAlso chkEmailActive.Checked Then
            MessageBox.Show("You don't have any e-mail field in this form!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.chkEmailActive.Checked = False
        Else
            Me.cboEmailField.Enabled = Me.chkEmailActive.Checked
            Me.txtFrom.Enabled = Me.chkEmailActive.Checked
        End If
        Me.bDirty = True
    End Sub

    Private Sub btnEditMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditMessage.Click
        Dim tmpList As New List(Of String)
        tmpList.AddRange(New String() {"[ConfirmationURL]", "[ConfirmationLink]"})
        ' The confirmation placeholders are offered only for double opt-in e-mails; the last
        ' argument is True in per-form mode.
        Dim dialog As New frmEmailEditor(Me.txtBody.Text, Me.currentForm, frmEmailEditor.EmailPart.Message, IIf(Me._emailType = EmailType.DoubleOptinInviteEmail, tmpList, Nothing), Me._emailType <> EmailType.DoubleOptinInviteEmail)
        If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Converts line feeds to the form's newline so that Save's newline-to-"|" encoding
            ' catches every line break.
            Me.txtBody.Text = dialog.txtSyntax.Text.Replace(vbLf, vbNewLine)
            Me.bDirty = True
        End If
    End Sub

    Private Sub btnEditSubject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditSubject.Click
        Dim dialog As New frmEmailEditor(Me.txtSubject.Text, Me.currentForm, frmEmailEditor.EmailPart.Subject, Nothing, Me._emailType <> EmailType.DoubleOptinInviteEmail)
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtSubject.Text = dialog.txtSyntax.Text
            Me.bDirty = True
        End If
    End Sub

    Private Sub cboEmailField_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEmailField.SelectedIndexChanged
        Me.bDirty = True
    End Sub

    Private Sub txtFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFrom.TextChanged
        Me.bDirty = True
    End Sub

    ''' <summary>
    ''' Lists the form's e-mail fields, plus the custom table's main reference field when it is an
    ''' e-mail field. A single candidate is always selected. Otherwise, if settings exist, the entry
    ''' whose DisplayName equals selectedField is chosen; with no match the selection stays at -1
    ''' after Clear. For example, with three e-mail fields and a saved "Work Email" at position 2,
    ''' index 2 is selected.
    ''' </summary>
    Private Sub PopulateEmailCombo(ByVal selectedField As String)
        Me.cboEmailField.Items.Clear()
        Me.cboEmailField.DisplayMember = "DisplayName"
        Dim i As Integer
        For i = 0 To Me.currentForm.FieldDetailsAndSchemas.Count - 1
            Dim fdSchema As FieldDetailsAndSchema = Me.currentForm.FieldDetailsAndSchemas.Item(i)
            If fdSchema IsNot Nothing AndAlso fdSchema.FieldType = TypeOfField.Email Then
                Me.cboEmailField.Items.Add(fdSchema)
            End If
        Next

        If Me.currentForm.CustomTableInfo IsNot Nothing AndAlso Me.currentForm.CustomTableInfo.MainTableReferenceFieldSchema IsNot Nothing Then
            If Me.currentForm.CustomTableInfo.MainTableReferenceFieldSchema.FieldType = TypeOfField.Email Then
                Me.cboEmailField.Items.Add(Me.currentForm.CustomTableInfo.MainTableReferenceFieldSchema)
            End If
        End If

        If Me.cboEmailField.Items.Count = 1 Then
            Me.cboEmailField.SelectedIndex = 0
        Else
            If Me.emailSettingsData IsNot Nothing Then
                For i = 0 To Me.cboEmailField.Items.Count - 1
                    If DirectCast(Me.cboEmailField.Items.Item(i), FieldDetailsAndSchema).DisplayName = selectedField Then
                        Me.cboEmailField.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking the body opens the editor instead of allowing direct edits.
    ''' </summary>
    Private Sub txtBody_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBody.Click
        Me.btnEditMessage.Focus()
        Me.btnEditMessage_Click(Nothing, Nothing)
    End Sub

    Private Sub txtSubject_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtSubject.Click
        Me.btnEditSubject.Focus()
        Me.btnEditSubject_Click(Nothing, Nothing)
    End Sub

    Private Sub txtSubject_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtSubject.KeyPress
        ' Swallows every key press so the subject can only be changed through the editor.
        e.Handled = True
    End Sub

    Private Sub txtBody_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBody.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Chosen by the constructor; selects between the per-form service mode and the double opt-in
    ''' mode.
    ''' </summary>
    Enum EmailType
        EmailToSubmitter
        DoubleOptinInviteEmail
    End Enum
#End Region
End Class
