' Prepares the basic-details wizard when the window loads. It fills the table list, then either
' sets defaults for a new web form or copies an existing form's settings into the controls and
' locks its name and entity type. It then builds the wizard controls, lists linked forms that
' match the reference field's type, and opens the first tab. The type radio buttons and the table
' list share one change handler, which rebuilds the wizard controls unless bSkip is set.
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports Fenmelix.ACTExpo.Controls
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions

Partial Public Class frmAddEditFormBasicDetails
    Inherits System.Windows.Forms.Form

    Private WithEvents Label18 As System.Windows.Forms.Label
    Private WithEvents Label19 As System.Windows.Forms.Label


    Private Sub frmAddForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The four built-in tables are always listed, and the application's custom tables are
        ' appended after them.
        Me.cboOtherTables.Items.AddRange(New Object() {NOTE, HISTORY, [ACTIVITY], OPPORTUNITY})

        'We get the list of the Custom Tables
        Dim lstCustomTables As List(Of CustomTable) = CustomTables.GetCustomTables(Plugin.ACTAPPL)
        ' DisplayMember and sorting are set only when custom tables exist, so with no custom
        ' tables the built-in entries keep their insertion order.
        If lstCustomTables.Count > 0 Then
            Me.cboOtherTables.Items.AddRange(lstCustomTables.ToArray())
            Me.cboOtherTables.DisplayMember = "Name"
            Me.cboOtherTables.Sorted = True
        End If

        ' No form to edit means a new one, so default submit and thank-you texts are filled in and
        ' field changes are allowed.
        If Me._curForm Is Nothing = True Then
            Me.txtSubmitText.Text = "Send Request"
            Me.txtThankYouMessage.Text = "Thank you! Your request has been recorded successfully."
            Me._AllowChangesInField = True
        Else
            Me.txtName.Text = Me._curForm.Name
            Me.txtName.Enabled = False
            Me.rbPrivateAccess.Checked = Me._curForm.isPrivateAccess
            ' An existing form's entity type is shown by checking its radio button. Custom, note,
            ' activity and history forms check rbOther and set the matching entry in
            ' cboOtherTables; a custom table also checks the radio for its parent table type.
            Select Case CType(CInt(Me._curForm.EntityTypeID), TableType)
                Case TableType.Contact : Me.rbContact.Checked = True
                Case TableType.Company : Me.rbCompany.Checked = True
                Case TableType.Group : Me.rbGroup.Checked = True
                Case TableType.Opportunity : Me.rbOpportunity.Checked = True
                Case TableType.CustomTable
                    Me.rbOther.Checked = True
                    Select Case Data.GetFormParentTableType(_curForm)
                        Case TableType.Contact : Me.rbParentContact.Checked = True
                        Case TableType.Company : Me.rbParentCompany.Checked = True
                        Case TableType.Group : Me.rbParentGroup.Checked = True
                        Case TableType.Opportunity : Me.rbParentOpportunity.Checked = True
                    End Select
                    Me.cboOtherTables.Text = Me._curForm.CustomTableInfo.CustomTableName
                Case TableType.Note : Me.rbOther.Checked = True : Me.cboOtherTables.Text = NOTE 'NOTES
                Case TableType.Activity : Me.rbOther.Checked = True : Me.cboOtherTables.Text = [ACTIVITY] 'ACTIVITIES
                Case TableType.History : Me.rbOther.Checked = True : Me.cboOtherTables.Text = HISTORY 'HISTORY
                Case TableType.None : Me.rbOther.Checked = True : Me.cboOtherTables.Text = OPPORTUNITY 'OPPORTUNITY
            End Select
            ' Once a form exists, its entity type can no longer be changed.
            Me.gbType.Enabled = False

            Me.txtTitle.Text = Me._curForm.Data.Title
            Me.txtIntroduction.Text = Me._curForm.Data.IntroductoryText
            Me.txtReturnURL.Text = Me._curForm.Data.ReturnUrl
            Me.txtReturnURLDescription.Text = Me._curForm.Data.ReturnUrlDescription
            Me.txtSubmitText.Text = Me._curForm.Data.SubmitButtonText
            Me.txtThankYouMessage.Text = Me._curForm.Data.ThankYouMessage

            Me.returnURLSettings = Me._curForm.ReturnURLSettings
            Me.attachmentDetails = Me._curForm.AttachmentDetails

            Me.temporaryReturnUrlTarget = Me._curForm.Data.ReturnUrlTarget

            ' A non-empty StyleID shows a modal warning before editing continues.
            If Me._curForm.StyleID <> String.Empty Then
                'This form has a Style
                Dim warningWindow As New frmWarningChanges()
                warningWindow.ShowDialog()
            End If
        End If

        Me.InitializeWizardControls()

        Me.cboLinkedForm.DisplayMember = "Name"
        Me.cboLinkedForm.Sorted = True
        ' Only forms whose entity type ID numerically equals the reference field's type are
        ' offered. For example, a form with EntityTypeID 2 is listed only when TypeOfField
        ' converts to 2.
        If Me._lstForms Is Nothing = False Then
            For Each frm As AutoForm In Me._lstForms
                If CDbl(frm.EntityTypeID) = CInt(Me.cboReferenceField.TypeOfField) Then
                    Me.cboLinkedForm.Items.Add(frm)
                End If
            Next
        End If

        ' The type handler is called directly once, so the wizard controls reflect the selected
        ' type.
        Me.rbType_CheckedChanged(Nothing, Nothing)
        Me.SelectTab(TabPageIndex.P1_Start)

        Me.txtName.Select()

        Me.bSkip = False
    End Sub

    Private Sub rbType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        rbCompany.CheckedChanged, rbGroup.CheckedChanged, rbOpportunity.CheckedChanged, rbContact.CheckedChanged, cboOtherTables.SelectedIndexChanged, rbOther.CheckedChanged
        ' While bSkip is True, the handler does nothing, so the Checked and Text settings made in
        ' code do not each trigger a rebuild. Load clears bSkip at its end.
        If Me.bSkip = True Then Return

        Me.InitializeWizardControls()
    End Sub

End Class
