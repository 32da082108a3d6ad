' Edits one form's remote-support integration settings and saves them through
' Plugin.ServiceClient. On Load it fetches any stored settings by form ID and API key, fills the
' form-field combos from the form's field schemas, and fills the database-field combos through
' Populate2. Saved values are preselected where settings exist. OK validates the inputs, builds a
' fresh settings object with GetEditedSettings, and then either updates or adds it. Whether the
' load returned Nothing is what chooses between update and add. The cboAnswerFields array must be
' built in Load before PopulateFields or btnOK use it.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms


Public Class frmBeyondTrust

    ''' <summary>
    ''' Supplies the ID that keys every service call and the FieldDetailsAndSchemas list that
    ''' PopulateCombo shows.
    ''' </summary>
    Private _currentForm As AutoFormV2

    ''' <summary>
    ''' Stays Nothing when the service returned no stored settings. In that case nothing is
    ''' preselected, and OK adds the settings instead of updating them.
    ''' </summary>
    Private currentBeyondTrustSettings As AutoForms.BeyondTrustSettings

    ''' <summary>
    ''' Friend so the caller can read the saved result after the dialog closes. It is replaced only
    ''' after validation passes on OK.
    ''' </summary>
    Friend newSettings As New AutoForms.BeyondTrustSettings

    ''' <summary>
    ''' The five survey answer combos in a fixed order. Index i matches position i in the
    ''' comma-joined ImportRepSurveyConcatenatedFieldNames string.
    ''' </summary>
    Private cboAnswerFields As Fenmelix.ACTExpo.Controls.CboACTFields() = Nothing


    ''' <summary>
    ''' Only stores the form. All loading waits for the Load event, so InitializeComponent has
    ''' already created the controls.
    ''' </summary>
    Public Sub New(ByVal form As AutoFormV2)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._currentForm = form

    End Sub

    Private Sub frmBeyondTrust_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'Load the current settings if there are any

        currentBeyondTrustSettings = Plugin.ServiceClient.GetBeyondTrustSettings(_currentForm.ID, Plugin.CustomerUser.APIKey)

        ' Built here before PopulateFields, which indexes this array. A Nothing array would fail
        ' there and in btnOK.
        cboAnswerFields = New Fenmelix.ACTExpo.Controls.CboACTFields() {cboRepSurveyAnswerField1, cboRepSurveyAnswerField2, cboRepSurveyAnswerField3, cboRepSurveyAnswerField4, cboRepSurveyAnswerField5}

        PopulateFields()

    End Sub

    Private Sub PopulateFields()
        'Populate the dropdown box with all the fields

        PopulateCombo(cboFieldIssues)
        PopulateCombo(cboFieldName)
        PopulateCombo(cboFieldCompany)
        PopulateCombo(cboFieldProblemDescription)
        PopulateCombo(cboFieldRepresentatives)
        PopulateCombo(cboFieldSessionId)
        PopulateCombo(cboFieldSessionDate)

        ' Text boxes and combos are filled from saved values only when settings exist. Either way
        ' the answer and import combos still get populated.
        If currentBeyondTrustSettings IsNot Nothing Then
            Me.chkEnabled.Checked = currentBeyondTrustSettings.Enabled
            Me.txtClientId.Text = currentBeyondTrustSettings.ClientId
            Me.txtSecretKey.Text = currentBeyondTrustSettings.ClientSecret
            Me.txtCustomUrl.Text = currentBeyondTrustSettings.CustomUrl

            SelectField(cboFieldIssues, currentBeyondTrustSettings.IssuesField)
            SelectField(cboFieldName, currentBeyondTrustSettings.NameField)
            SelectField(cboFieldCompany, currentBeyondTrustSettings.CompanyField)
            SelectField(cboFieldProblemDescription, currentBeyondTrustSettings.ProblemField)
            SelectField(cboFieldRepresentatives, currentBeyondTrustSettings.RepresentativeField)
            SelectField(cboFieldSessionId, currentBeyondTrustSettings.SessionIdField)
            SelectField(cboFieldSessionDate, currentBeyondTrustSettings.SessionDateField)
            txtTeamId.Text = currentBeyondTrustSettings.TeamId
            Dim fields() As String = Nothing

            ' An empty string gives no names, so every answer combo is filled without a
            ' preselected name. For example, "A,,B" splits into A, "", B: combos 0 to 2 get those
            ' names, and combos 3 and 4 fall through to the two-argument Populate2 below.
            If currentBeyondTrustSettings.ImportRepSurveyConcatenatedFieldNames <> String.Empty Then
                fields = currentBeyondTrustSettings.ImportRepSurveyConcatenatedFieldNames.Split(","c)
            End If

            If fields IsNot Nothing Then
                For i As Integer = 0 To fields.GetUpperBound(0)
                    cboAnswerFields(i).Populate2(Plugin.ACTAPPL, fields(i), True)
                Next

                ' Runs only when fewer names were saved than there are combos, so every combo gets
                ' populated either way.
                If cboAnswerFields.GetUpperBound(0) > fields.GetUpperBound(0) Then
                    For i As Integer = (fields.GetUpperBound(0) + 1) To cboAnswerFields.GetUpperBound(0)
                        cboAnswerFields(i).Populate2(Plugin.ACTAPPL, True)
                    Next
                End If

            Else
                InitAnswerFieldsWithoutSelection()
            End If


        Else
            InitAnswerFieldsWithoutSelection()
        End If

        LoadRepImportedFields()


    End Sub

    ''' <summary>
    ''' Fills the four representative-import combos and the session-duration combo. Stored field
    ''' names are passed only when settings were loaded.
    ''' </summary>
    Private Sub LoadRepImportedFields()

        If currentBeyondTrustSettings Is Nothing Then
            cboImportRepRepresentativeField.Populate2(Plugin.ACTAPPL, True)
            cboImportRepImportedField.Populate2(Plugin.ACTAPPL, True)
            cboImportRepAbandonedField.Populate2(Plugin.ACTAPPL, True)
            cboImportSecondaryRepresentativeField.Populate2(Plugin.ACTAPPL, True)
            cboFieldSessionDuration.Populate2(Plugin.ACTAPPL, True)
            Exit Sub
        End If

        cboImportRepRepresentativeField.Populate2(Plugin.ACTAPPL, currentBeyondTrustSettings.ImportRepresentativeField, True)
        cboImportRepImportedField.Populate2(Plugin.ACTAPPL, currentBeyondTrustSettings.ImportRepImportedField, True)
        cboImportRepAbandonedField.Populate2(Plugin.ACTAPPL, currentBeyondTrustSettings.ImportAbandonedField, True)
        cboImportSecondaryRepresentativeField.Populate2(Plugin.ACTAPPL, currentBeyondTrustSettings.ImportSecondaryRepresentativeField, True)
        cboFieldSessionDuration.Populate2(Plugin.ACTAPPL, currentBeyondTrustSettings.ImportSessionDurationField, True)

    End Sub


    ''' <summary>
    ''' Populates every answer combo without a saved name, for when there are no settings or no
    ''' stored names.
    ''' </summary>
    Private Sub InitAnswerFieldsWithoutSelection()

        For i As Integer = 0 To cboAnswerFields.GetUpperBound(0)
            cboAnswerFields(i).Populate2(Plugin.ACTAPPL, True)
        Next

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click

        ' Setting DialogResult closes a form shown with ShowDialog, and the caller sees Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The checks run in order and stop at the first failure, showing a message and focusing the
    ''' control. DialogResult stays unset, so the dialog remains open for correction.
    ''' </summary>
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        'Perform some simple validation
        If txtClientId.Text.Trim = String.Empty OrElse txtClientId.Text.Trim = String.Empty Then
            MessageBox.Show("You need to enter your Client Id!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtClientId.Focus()

        ElseIf txtSecretKey.Text.Trim = String.Empty OrElse txtSecretKey.Text.Trim = String.Empty Then
            MessageBox.Show("You need to enter your Secret Key!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtSecretKey.Focus()

        ElseIf txtCustomUrl.Text.Trim = String.Empty OrElse txtCustomUrl.Text.Trim = String.Empty Then
            MessageBox.Show("You need to enter your Custom Url!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtCustomUrl.Focus()

        ElseIf txtTeamId.Text.Trim = String.Empty OrElse txtSecretKey.Text.Trim = String.Empty Then
            MessageBox.Show("You need to enter a Team Id!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtTeamId.Focus()

        ElseIf cboFieldSessionDate.Text = String.Empty Then
            ' A session date and a session id field are required because GetEditedSettings casts
            ' their selected items to FieldDetailsAndSchema. The "" placeholder at index 0 has
            ' empty Text and is caught here.
            MessageBox.Show("You need to select a 'Session Date' field!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboFieldSessionDate.Focus()

        ElseIf cboFieldSessionId.Text = String.Empty Then
            MessageBox.Show("You need to select a 'Session Id' field!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboFieldSessionId.Focus()

        Else

            ' The Imported and Abandoned fields become mandatory once a representative import
            ' field or any survey answer field is chosen. A null or string item counts as no
            ' selection, since real choices are non-string items.
            If Not (cboImportRepRepresentativeField.SelectedItem Is Nothing OrElse TypeOf (cboImportRepRepresentativeField.SelectedItem) Is String) OrElse IsAnswerFieldSelected() Then

                If cboImportRepImportedField.SelectedItem Is Nothing OrElse TypeOf (cboImportRepImportedField.SelectedItem) Is String Then
                    MessageBox.Show("You need to select an 'Imported' field!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cboImportRepImportedField.Focus()
                    ' Switches to TabPage3 so the focused combo is visible to the user.
                    Me.TabControl1.SelectedTab = Me.TabPage3
                    Return

                ElseIf cboImportRepAbandonedField.SelectedItem Is Nothing OrElse TypeOf (cboImportRepAbandonedField.SelectedItem) Is String Then
                    MessageBox.Show("You need to select an 'Abandoned' field!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cboImportRepAbandonedField.Focus()
                    Me.TabControl1.SelectedTab = Me.TabPage3
                    Return

                End If

            End If

            ' Built only after every check has passed, because GetEditedSettings assumes the
            ' session combos hold real selections.
            newSettings = GetEditedSettings()

            ' Uses the state captured at load: settings that existed are updated, otherwise they
            ' are added. The dialog closes with OK only when the service reports success.
            If currentBeyondTrustSettings IsNot Nothing Then
                Dim success As Boolean = Plugin.ServiceClient.UpdateBeyondTrustSettings(Me._currentForm.ID, Plugin.CustomerUser.APIKey, newSettings)
                If success Then
                    MessageBox.Show("Your BeyondTrust settings have been updated successfully on AutomaticWebForms.com.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    MessageBox.Show("Unable to update your BeyondTrust settings on AutomaticWebForms.com", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                Dim success As Boolean = Plugin.ServiceClient.AddBeyondTrustSettings(Me._currentForm.ID, Plugin.CustomerUser.APIKey, newSettings)
                If success Then
                    MessageBox.Show("Your BeyondTrust settings have been added successfully to AutomaticWebForms.com.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    MessageBox.Show("Unable to add your BeyondTrust settings to AutomaticWebForms.com", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

        End If


    End Sub


    ''' <summary>
    ''' Returns True as soon as one answer combo holds a non-string item, meaning a real field
    ''' rather than a placeholder or nothing. Returns False when none do.
    ''' </summary>
    Private Function IsAnswerFieldSelected() As Boolean

        For i As Integer = 0 To cboAnswerFields.GetUpperBound(0)
            If cboAnswerFields(i).SelectedItem IsNot Nothing AndAlso Not TypeOf (cboAnswerFields(i).SelectedItem) Is String Then
                Return True
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' Builds a new settings object from the controls. Optional import fields left at index 0 stay
    ''' unset on the new object.
    ''' </summary>
    Private Function GetEditedSettings() As AutoForms.BeyondTrustSettings

        'Get all the settings from the form
        Dim settings As New AutoForms.BeyondTrustSettings
        settings.Enabled = chkEnabled.Checked
        settings.ClientId = txtClientId.Text.Trim
        settings.ClientSecret = txtSecretKey.Text.Trim

        'Strip the "https://" from the custom URL

        If txtCustomUrl.Text.StartsWith("http") Then
            Dim index As Integer = txtCustomUrl.Text.IndexOf("//")
            settings.CustomUrl = txtCustomUrl.Text.Trim.Substring(index + 2)
        Else
            settings.CustomUrl = txtCustomUrl.Text.Trim
        End If

        settings.IssuesField = Me.cboFieldIssues.Text
        settings.NameField = Me.cboFieldName.Text
        settings.CompanyField = Me.cboFieldCompany.Text
        settings.ProblemField = Me.cboFieldProblemDescription.Text
        settings.RepresentativeField = Me.cboFieldRepresentatives.Text
        settings.SessionIdField = Me.cboFieldSessionId.Text
        ' The display text goes into SessionIdField and the schema's RealName into
        ' ImportSessionIdField. The cast relies on the non-empty check in btnOK.
        Dim fieldDetails = DirectCast(cboFieldSessionId.SelectedItem, AutoForms.FieldDetailsAndSchema)
        settings.ImportSessionIdField = fieldDetails.RealName
        Dim fieldDetailsDate = DirectCast(cboFieldSessionDate.SelectedItem, AutoForms.FieldDetailsAndSchema)
        settings.ImportSessionDateField = fieldDetailsDate.RealName
        settings.SessionDateField = Me.cboFieldSessionDate.Text

        settings.TeamId = Me.txtTeamId.Text
        ' Index 0 is the placeholder entry, so only later indices are cast to a database field
        ' descriptor and their Name stored.
        If cboImportRepRepresentativeField.SelectedIndex > 0 Then
            settings.ImportRepresentativeField = DirectCast(cboImportRepRepresentativeField.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor).Name
        End If
        If cboImportRepImportedField.SelectedIndex > 0 Then
            settings.ImportRepImportedField = DirectCast(cboImportRepImportedField.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor).Name
        End If
        If cboImportRepAbandonedField.SelectedIndex > 0 Then
            settings.ImportAbandonedField = DirectCast(cboImportRepAbandonedField.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor).Name
        End If
        If cboImportSecondaryRepresentativeField.SelectedIndex > 0 Then
            settings.ImportSecondaryRepresentativeField = DirectCast(cboImportSecondaryRepresentativeField.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor).Name
        End If
        If cboFieldSessionDuration.SelectedIndex > 0 Then
            settings.ImportSessionDurationField = DirectCast(cboFieldSessionDuration.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor).Name
        End If

        'Combine the rep survey fields into a comma delimited list to be stored in database
        Dim fields As New List(Of String)

        ' Always adds one entry per combo, using "" for unselected ones so positions are
        ' preserved. For example, choosing only combos 0 and 2 with fields A and B yields
        ' "A,,B,,", which PopulateFields splits back to the same positions.
        For i As Integer = 0 To cboAnswerFields.GetUpperBound(0)

            If cboAnswerFields(i).SelectedIndex > 0 Then
                fields.Add(DirectCast(cboAnswerFields(i).SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor).Name)
            Else
                fields.Add("")
            End If
        Next

        settings.ImportRepSurveyConcatenatedFieldNames = Join(fields.ToArray, ",")

        Return settings

    End Function

    ''' <summary>
    ''' Index 0 holds a "" string as the blank choice, followed by the form's fields shown by
    ''' DisplayName. SelectField and the empty-Text checks depend on this layout.
    ''' </summary>
    Public Sub PopulateCombo(ByVal cbo As System.Windows.Forms.ComboBox)
        'Fill the combobox with each field in the form
        cbo.Items.Clear()
        cbo.Items.Add("")

        For Each fieldDetails As FieldDetailsAndSchema In _currentForm.FieldDetailsAndSchemas
            cbo.Items.Add(fieldDetails)
        Next

        cbo.DisplayMember = "DisplayName"
    End Sub

    ''' <summary>
    ''' An empty name leaves the combo unchanged. Otherwise the first item whose DisplayName equals
    ''' the name is selected, and no match leaves the selection as it was.
    ''' </summary>
    Public Sub SelectField(ByVal cbo As System.Windows.Forms.ComboBox, ByVal fieldName As String)
        'Select the current setting in the appropriate combobox to display the current setting
        If fieldName = String.Empty Then
            Exit Sub
        End If

        ' Starts at 1 to skip the "" string item, which the DirectCast to FieldDetailsAndSchema
        ' would reject.
        For i As Integer = 1 To cbo.Items.Count - 1
            If DirectCast(cbo.Items(i), FieldDetailsAndSchema).DisplayName = fieldName Then
                cbo.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

End Class
