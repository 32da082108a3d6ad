' Edits the settings of one template through a modal dialog. The constructor wraps the given
' template file in a TemplateSettings object, the Load handler copies its values into the
' controls, and btnOK_Click copies the control values back and returns OK. Cancel returns without
' writing anything back, so the settings object changes only on OK. The naming convention can also
' be edited in frmSyntaxEditor, and its text replaces the box only when that editor closes with
' OK.
Imports Fenmelix.ActExpo.Framework

Public Class frmTemplateSettings
    ''' <summary>
    ''' Created once in the constructor and shared by the load and OK handlers.
    ''' </summary>
    Private _templateSettings As TemplateSettings
    Sub New(ByVal template As IO.FileInfo)

        InitializeComponent()

        _templateSettings = New TemplateSettings(template)

    End Sub

    Private Sub frmTemplateSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        txtTemplateName.Text = _templateSettings.TemplateName
        txtNamingConvention.Text = _templateSettings.NamingConvention
        txtReplacementCharacter.Text = _templateSettings.ReplacementCharacter

        ' If the stored type matches none of the four cases, no radio button is checked, and OK
        ' then leaves AttachmentType as it was.
        Select Case _templateSettings.AttachmentType
            Case TemplateSettings.TypeOfAttachment.HistoryTabAsFile
                rbHistoryFile.Checked = True
            Case TemplateSettings.TypeOfAttachment.HistoryTabAsShortcut
                rbHistoryShortcut.Checked = True
            Case TemplateSettings.TypeOfAttachment.DocumentAsFile
                rbDocumentFile.Checked = True
            Case TemplateSettings.TypeOfAttachment.DocumentsTabAsShortcut
                rbDocumentShortcut.Checked = True
        End Select

        chkDeleteBlankLines.Checked = _templateSettings.DeleteBlankLines

        Populate_AutoNumberList(cboAutoNumber, _templateSettings.DefaultAutoNumber)
        ' The product field list is filled here so the saved sort field can be selected by its
        ' display name.
        Populate_ProductFieldList(_templateSettings.DefaultProductSort)
        ' The sort order is kept as a list position, not text. OK stores SelectedIndex back, which
        ' is -1 if nothing is chosen.
        cboSortOrder.SelectedIndex = _templateSettings.DefaultProductSortOrder
        cboFileFormat.Text = _templateSettings.DefaultFileFormat

    End Sub
    Private Sub Populate_ProductFieldList(ByVal fieldName As String)

        cboProductFields.Items.Clear()

        For Each F As Act.Framework.CustomEntities.CustomEntityFieldDescriptor In Plugin.ACTAPPL.ActFramework.Products.OpportunityProductManager.GetCustomEntityFieldDescriptors
            ' Fields without a display name are skipped, since the combo shows and matches items
            ' by DisplayName.
            If F.DisplayName <> String.Empty Then cboProductFields.Items.Add(F)
        Next

        cboProductFields.Sorted = True
        cboProductFields.DisplayMember = "DisplayName"

        ' This runs after sorting, so if two fields share a display name, the first in sorted
        ' order is selected. With no match, nothing is selected and OK saves an empty sort field.
        For Each Field As Act.Framework.CustomEntities.CustomEntityFieldDescriptor In cboProductFields.Items
            If Field.DisplayName = fieldName Then
                cboProductFields.SelectedItem = Field
                Exit For
            End If
        Next

    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        _templateSettings.NamingConvention = txtNamingConvention.Text
        _templateSettings.ReplacementCharacter = txtReplacementCharacter.Text

        If rbHistoryFile.Checked Then
            _templateSettings.AttachmentType = TemplateSettings.TypeOfAttachment.HistoryTabAsFile
        ElseIf rbHistoryShortcut.Checked Then
            _templateSettings.AttachmentType = TemplateSettings.TypeOfAttachment.HistoryTabAsShortcut
        ElseIf rbDocumentFile.Checked Then
            _templateSettings.AttachmentType = TemplateSettings.TypeOfAttachment.DocumentAsFile
        ElseIf rbDocumentShortcut.Checked Then
            _templateSettings.AttachmentType = TemplateSettings.TypeOfAttachment.DocumentsTabAsShortcut
        End If

        _templateSettings.DeleteBlankLines = chkDeleteBlankLines.Checked
        ' Only an Autonumber item yields a name. Any other selection, or none, saves an empty
        ' string.
        If TypeOf cboAutoNumber.SelectedItem Is Autonumber Then
            _templateSettings.DefaultAutoNumber = DirectCast(cboAutoNumber.SelectedItem, Autonumber).Name
        Else
            _templateSettings.DefaultAutoNumber = ""
        End If

        If cboProductFields.SelectedItem IsNot Nothing Then
            _templateSettings.DefaultProductSort = DirectCast(cboProductFields.SelectedItem, Act.Framework.CustomEntities.CustomEntityFieldDescriptor).DisplayName
        Else
            _templateSettings.DefaultProductSort = ""
        End If

        _templateSettings.DefaultFileFormat = cboFileFormat.Text
        _templateSettings.DefaultProductSortOrder = cboSortOrder.SelectedIndex

        ' Setting DialogResult closes the modal form and tells the caller to keep the changes.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnEditor_Click(sender As Object, e As EventArgs) Handles btnEditor.Click

        Using SyntaxEditor As New frmSyntaxEditor(txtNamingConvention.Text)
            SyntaxEditor.rtbSyntax.Text = txtNamingConvention.Text

            If SyntaxEditor.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtNamingConvention.Text = SyntaxEditor.rtbSyntax.Text
            End If
        End Using

    End Sub

    Private Sub txtTemplateName_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTemplateName.KeyDown
        ' Every key down on the template name box is marked handled. The name is also never copied
        ' back on OK.
        e.Handled = True
    End Sub

End Class
