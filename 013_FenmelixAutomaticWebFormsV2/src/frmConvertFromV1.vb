' Lets the user pick an old-version form, give it a new name, and save a new-version copy through
' the web service. The OK handler checks the input, then calls ConvertFormToV2. That method copies
' the form settings, turns each old size into a column span or scaled font size, rebuilds the
' field list, rewrites field tokens in the emails with ConvertHtml, and saves the form before its
' settings. The dialog shares the result through returnedForm and checks names against the main
' window's form list.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class frmConvertFromV1

    Private _oldForms As List(Of AutoForm)

    ''' <summary>
    ''' Set only after a conversion returns a form, so the caller can read it once the dialog closes
    ''' with OK.
    ''' </summary>
    Friend returnedForm As AutoFormV2 = Nothing

    ''' <summary>
    ''' Used only by NameAlreadyExists, to read the main window's list of new-version forms.
    ''' </summary>
    Private _frmMain As frmMain

    Sub New(ByVal oldForms As List(Of AutoForm), ByVal frmMain As frmMain)
        ' This call is required by the designer.
        InitializeComponent()

        _oldForms = oldForms

        _frmMain = frmMain

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub frmConvertFromV1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Add items to combo box
        cboOldForms.Items.AddRange(_oldForms.ToArray)
        ' Makes the combo box show each form's Name property instead of the object's type name.
        cboOldForms.DisplayMember = "Name"
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Checks run in order and stop at the first failure: a form must be selected, the trimmed
        ' name must not be empty, and the name must be unused.
        If cboOldForms.SelectedItem Is Nothing Then
            MessageBox.Show("Please select a form!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf txtNewName.Text.Trim = String.Empty Then
            MessageBox.Show("Please enter a name for the converted form!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf NameAlreadyExists(txtNewName.Text.Trim) Then
            MessageBox.Show("This name is already in use. Please choose another name.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim oldForm As AutoForms.AutoForm = CType(cboOldForms.SelectedItem, AutoForms.AutoForm)

            returnedForm = ConvertFormToV2(oldForm)

            If returnedForm IsNot Nothing Then
                MessageBox.Show(String.Format("The form has been converted. Its name is '{0}'. You may want to edit its style to take advantage of the new features like the ability to have multiple fields on the same line.", returnedForm.Name), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Setting DialogResult on a modal dialog closes it. When the conversion returns
                ' Nothing, the dialog stays open so the user can try again.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Function ConvertFormToV2(ByVal oldForm As AutoForms.AutoForm) As AutoFormV2
        Dim newForm As New AutoFormV2

        ' Form
        newForm.Name = txtNewName.Text.Trim
        ' Top-level settings are assigned directly, so objects such as Pages are shared by
        ' reference with the old form.
        newForm.APIKey = oldForm.APIKey
        newForm.CustomTableInfo = oldForm.CustomTableInfo
        newForm.DatabaseName = oldForm.DatabaseName
        newForm.DoubleOptinSettings = oldForm.DoubleOptinSettings
        newForm.EntityTypeID = oldForm.EntityTypeID
        newForm.StyleID = oldForm.StyleID
        newForm.Pages = oldForm.Pages
        newForm.ReturnURLSettings = oldForm.ReturnURLSettings
        newForm.isPrivateAccess = oldForm.isPrivateAccess
        newForm.UseCredentialFrom = oldForm.UseCredentialFrom

        ' Form data
        newForm.Data = New AutoFormDataV2

        ' Maps the old pixel width to a column span in steps of 200. For example, 550 is not below
        ' 400 but is below 600, so it gives 5. Widths of 1000 or more give 8.
        If oldForm.Data.FormWidth < 400 Then
            newForm.Data.FormColumnSpan = 4
        ElseIf oldForm.Data.FormWidth < 600 Then
            newForm.Data.FormColumnSpan = 5
        ElseIf oldForm.Data.FormWidth < 800 Then
            newForm.Data.FormColumnSpan = 6
        ElseIf oldForm.Data.FormWidth < 1000 Then
            newForm.Data.FormColumnSpan = 7
        Else
            newForm.Data.FormColumnSpan = 8
        End If

        newForm.Data.DisplayGroupingsAsGroup = oldForm.Data.DisplayGroupingsAsGroup
        newForm.Data.DoNotCenter = oldForm.Data.DoNotCenter
        newForm.Data.DropShadowLength = oldForm.Data.DropShadowLength
        newForm.Data.ErrorHighlightBackColor = oldForm.Data.ErrorHighlightBackColor

        ' Scales each font size by 100/16. For example, 12 becomes 75 and 16 becomes 100. The same
        ' formula is used for the group title, introductory text, label and title sizes below.
        newForm.Data.FieldFontSize = (100 * oldForm.Data.FieldFontSize) / 16
        newForm.Data.FieldRoundCornerRadius = oldForm.Data.FieldRoundCornerRadius

        newForm.Data.FontFamily = oldForm.Data.FontFamily
        newForm.Data.FormBackColor = oldForm.Data.FormBackColor
        newForm.Data.FormBackColor2 = oldForm.Data.FormBackColor2
        newForm.Data.FormBorderColor = oldForm.Data.FormBorderColor
        newForm.Data.FormBorderThickness = oldForm.Data.FormBorderThickness
        newForm.Data.FormBorderType = oldForm.Data.FormBorderType
        newForm.Data.FormColor = oldForm.Data.FormColor
        newForm.Data.FormColor2 = oldForm.Data.FormColor2
        newForm.Data.FormRoundCornerRadius = oldForm.Data.FormRoundCornerRadius
        newForm.Data.GoogleParameters = oldForm.Data.GoogleParameters
        newForm.Data.GroupBackgroundColor = oldForm.Data.GroupBackgroundColor
        newForm.Data.GroupTitleFontSize = (100 * oldForm.Data.GroupTitleFontSize) / 16
        newForm.Data.GroupUseBorders = oldForm.Data.GroupUseBorders
        newForm.Data.HideLogo = oldForm.Data.HideLogo
        newForm.Data.IntroductoryText = oldForm.Data.IntroductoryText
        newForm.Data.IntroductoryTextFontSize = (100 * oldForm.Data.IntroductoryTextFontSize) / 16
        newForm.Data.LabelFontSize = (100 * oldForm.Data.LabelFontSize) / 16
        newForm.Data.ReturnUrl = oldForm.Data.ReturnUrl
        newForm.Data.ReturnUrlDescription = oldForm.Data.ReturnUrlDescription
        newForm.Data.ReturnUrlTarget = oldForm.Data.ReturnUrlTarget
        newForm.Data.SubmitButtonText = oldForm.Data.SubmitButtonText
        newForm.Data.TextboxBackColor = oldForm.Data.TextboxBackColor
        newForm.Data.TextboxBorderColor = oldForm.Data.TextboxBorderColor
        newForm.Data.TextboxForeColor = oldForm.Data.TextboxForeColor
        newForm.Data.TextColor = oldForm.Data.TextColor
        newForm.Data.TextInGroupColor = oldForm.Data.TextInGroupColor
        newForm.Data.ThankYouMessage = oldForm.Data.ThankYouMessage
        newForm.Data.Title = oldForm.Data.Title
        newForm.Data.TitleFontSize = (100 * oldForm.Data.TitleFontSize) / 16

        ' Field Details & Schema
        newForm.FieldDetailsAndSchemas = New List(Of FieldDetailsAndSchema)

        Dim afOldAttachments As FieldDetailsAndSchema = Nothing
        ' The field named exactly "Attachments" is held back rather than copied, because it only
        ' supplies Mandatory and Label for the attachment fields built later. The "act note" match
        ' ignores case.
        For Each fieldDetailsAndSchema In oldForm.FieldDetailsAndSchemas
            If fieldDetailsAndSchema.DisplayName = "Attachments" Then
                afOldAttachments = fieldDetailsAndSchema
            ElseIf fieldDetailsAndSchema.DisplayName.ToLower = "act note" Then
                ' Replaces the old note field with a new memo field that keeps its label,
                ' mandatory flag, default value and hidden flag.
                Dim newFieldDetailsAndSchema As New FieldDetailsAndSchema
                newFieldDetailsAndSchema.RealName = "NoteText"
                newFieldDetailsAndSchema.DisplayName = "Note | Regarding" ' LEAVE THIS IN ENGLISH: note is an entity
                newFieldDetailsAndSchema.FieldType = TypeOfField.Memo
                newFieldDetailsAndSchema.Label = fieldDetailsAndSchema.Label
                newFieldDetailsAndSchema.Mandatory = fieldDetailsAndSchema.Mandatory
                newFieldDetailsAndSchema.DefaultValue = fieldDetailsAndSchema.DefaultValue
                newFieldDetailsAndSchema.Hidden = fieldDetailsAndSchema.Hidden
                newFieldDetailsAndSchema.LayoutData = New FieldLayoutData
                newFieldDetailsAndSchema.LayoutData.ColumnSpan = 12
                newForm.FieldDetailsAndSchemas.Add(newFieldDetailsAndSchema)
            Else
                ' The old field object itself is added and then given new layout data, so the old
                ' form's list now holds that same changed object.
                newForm.FieldDetailsAndSchemas.Add(fieldDetailsAndSchema)

                fieldDetailsAndSchema.LayoutData = New FieldLayoutData
                fieldDetailsAndSchema.LayoutData.ColumnSpan = 12
            End If
        Next

        ' Casting the numeric entity type to the TableType enum and calling ToString gives the
        ' member name, which is used as the table prefix in field names and tokens.
        Dim entityName As String = CType(oldForm.EntityTypeID, ACTExpo.ACTFunctions.TableType).ToString

        ' Attachment fields are built only when the old form has attachment details, a list of
        ' attachments and an "Attachments" field. Otherwise no attachment field is carried over.
        If oldForm.AttachmentDetails IsNot Nothing AndAlso oldForm.AttachmentDetails.FormAttachments IsNot Nothing AndAlso afOldAttachments IsNot Nothing Then
            Dim attachmentNumber As Integer = Nothing
            For Each formAttachment In oldForm.AttachmentDetails.FormAttachments
                ' The counter starts at zero, so the first attachment's display name has no number
                ' and later ones end in 2, 3 and so on. All of them share the same RealName.
                attachmentNumber = attachmentNumber + 1

                Dim newFieldDetailsAndSchema As New FieldDetailsAndSchema
                newFieldDetailsAndSchema.RealName = String.Format("{0}.{1}", entityName, ATTACHMENT)
                newFieldDetailsAndSchema.DisplayName = String.Format("{0}{1}{2}{3}", entityName, " | ", ATTACHMENT, IIf(attachmentNumber > 1, CStr(attachmentNumber), String.Empty))
                newFieldDetailsAndSchema.FieldType = TypeOfField.Attachment
                newFieldDetailsAndSchema.Mandatory = afOldAttachments.Mandatory
                newFieldDetailsAndSchema.Label = afOldAttachments.Label
                newFieldDetailsAndSchema.AttachmentDetails = New FieldAttachmentDetails
                newFieldDetailsAndSchema.AttachmentDetails.FileDescription = formAttachment.Description
                newFieldDetailsAndSchema.AttachmentDetails.AllowedExtensions = formAttachment.AllowedExtensions
                ' The size limit comes from the form-wide attachment details, while the
                ' description and extensions come from each attachment.
                newFieldDetailsAndSchema.AttachmentDetails.MaxAllowedFileSize = oldForm.AttachmentDetails.MaxAllowedFileSize
                newForm.FieldDetailsAndSchemas.Add(newFieldDetailsAndSchema)
            Next
        End If

        ' Email to submitter settings
        Dim emailToSubmitter As EmailToSubmitterSettings = ServiceClient.GetEmailToSubmitterSettings(oldForm.ID, Plugin.CustomerUser.APIKey)
        If emailToSubmitter IsNot Nothing AndAlso emailToSubmitter.Data IsNot Nothing AndAlso emailToSubmitter.Data IsNot Nothing Then
            Dim subject As String = emailToSubmitter.Data.Subject
            Dim body As String = emailToSubmitter.Data.Body

            ' Tokens are rewritten using the old field list, so they match the display names the
            ' old emails were written with, including the note field that was renamed in the new
            ' form.
            emailToSubmitter.Data.Subject = ConvertHtml(subject, oldForm.FieldDetailsAndSchemas, entityName)
            emailToSubmitter.Data.Body = ConvertHtml(body, oldForm.FieldDetailsAndSchemas, entityName)
        End If

        ' Declared as Object, so the Data and EmailToSubmitterData members are resolved at run
        ' time. It is cast to DoubleOptInSettings only when it is saved.
        Dim doubleOptIn As Object = ServiceClient.GetDoubleOptInSettings(oldForm.ID, Plugin.CustomerUser.APIKey)
        If doubleOptIn IsNot Nothing AndAlso doubleOptIn.Data IsNot Nothing AndAlso doubleOptIn.Data.EmailToSubmitterData IsNot Nothing Then
            Dim subject As String = doubleOptIn.Data.EmailToSubmitterData.Subject
            Dim body As String = doubleOptIn.Data.EmailToSubmitterData.Body
            doubleOptIn.Data.EmailToSubmitterData.Subject = ConvertHtml(subject, oldForm.FieldDetailsAndSchemas, entityName)
            doubleOptIn.Data.EmailToSubmitterData.Body = ConvertHtml(body, oldForm.FieldDetailsAndSchemas, entityName)
        End If

        ' Ticket number settings
        Dim ticketNumberSettings As TicketNumberSettings = oldForm.TicketNumberSettings

        ' Form Email notifications
        Dim formEmailNotifications As EmailNotification = ServiceClient.GetEmailNotification(oldForm.ID, Plugin.CustomerUser.APIKey)

        ' The form must be added first, because every settings call that follows needs the ID the
        ' service gives the new form.
        Try
            ' And save everything!
            newForm = ServiceClient.AddFormV2(Plugin.CustomerUser.CustomerID, Plugin.CustomerUser.APIKey, newForm)

            If emailToSubmitter IsNot Nothing Then
                ServiceClient.SetEmailToSubmitterSettings(newForm.ID, Plugin.CustomerUser.APIKey, emailToSubmitter)
            End If

            If doubleOptIn IsNot Nothing Then
                ' The double opt-in settings fetched for the old form are saved under the new
                ' form's ID, with their subject and body rewritten above.
                ServiceClient.SetDoubleOptInSettings(newForm.ID, Plugin.CustomerUser.APIKey, CType(doubleOptIn, DoubleOptInSettings))
            End If

            If ticketNumberSettings IsNot Nothing Then
                ' The ticket settings come from the old form object itself, not from a service
                ' call.
                ServiceClient.SetTicketNumberSettings(newForm.ID, Plugin.CustomerUser.APIKey, ticketNumberSettings)
            End If

            If formEmailNotifications IsNot Nothing Then
                ServiceClient.SetEmailNotification(newForm.ID, Plugin.CustomerUser.APIKey, formEmailNotifications)
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("Error saving the new form: {0}", ex.Message), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' A form the service added is still returned, so the main window lists it.
            If newForm Is Nothing OrElse newForm.ID = String.Empty Then Return Nothing
        End Try

        Return newForm
    End Function

    Private Function ConvertHtml(ByVal html As String, ByVal oldFormFields As List(Of FieldDetailsAndSchema), ByVal tableName As String) As String
        ' Existing pipe characters are changed to "~" before any token is rewritten. This keeps
        ' them apart from the " | " separator that the new tokens use.
        Dim htmlCopy As String = html.Replace("|", "~")

        For Each field In oldFormFields
            ' Each old token has the form [DisplayName]. For example, "[Phone]" with table name
            ' "Tbl" becomes "[Tbl | Phone]".
            Dim oldToken As String = String.Format("[{0}]", field.DisplayName)
            If htmlCopy.Contains(oldToken) Then
                Dim newToken As String = String.Format("[{0}{1}{2}]", tableName, " | ", field.DisplayName)
                htmlCopy = htmlCopy.Replace(oldToken, newToken)
            End If
        Next

        Return htmlCopy
    End Function

    ''' <summary>
    ''' Compares names without regard to case against the new-version forms in the main window and
    ''' the old forms in this dialog. Items of any other type are skipped.
    ''' </summary>
    Private Function NameAlreadyExists(ByVal name As String) As Boolean

        For Each form In _frmMain.cboForms.Items
            If TypeOf form Is AutoFormV2 Then
                ' Name is looked up at run time on the loosely typed list item. The caller has
                ' already trimmed the name.
                If form.Name.ToLower = name.ToLower Then
                    Return True
                End If
            End If
        Next
        For Each form In cboOldForms.Items
            If TypeOf form Is AutoForm Then
                If form.Name.ToLower = name.ToLower Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function
End Class
