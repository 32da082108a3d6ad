' Presents the settings of one template file in a dialog and writes the user's edits back into
' them. The constructor builds a TemplateSettings from the file, the Load handler copies its
' values into the controls, and the OK handler validates the input and then copies the control
' values back. The AutoNumber transfer field combo and the save checkbox are linked, because
' choosing a field ticks the box.
Imports Fenmelix.ACTExpo

Public Class frmTemplateSettings

    Private _templateSettings As TemplateSettings

    Private Sub frmTemplateSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lbTemplateName.Text = _templateSettings.TemplateName
        txtNamingConvention.Text = _templateSettings.NamingConvention
        txtReplacementCharacter.Text = _templateSettings.ReplacementCharacter

        ' If the stored attachment type matches no case, no radio button is checked.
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
        cboFileFormat.Text = _templateSettings.DefaultFileFormat
        cboAutonumberTransferField.TypeOfField = ACTFunctions.GetTableFromView(Plugin.ACTAPPL)


        Dim oValue As String = _templateSettings.AutoNumberTransferField
        ' The blank first entry is what a user picks for no transfer field. It is not a
        ' DBFieldDescriptor, so the OK check rejects it while the save box is ticked.
        cboAutonumberTransferField.Items.Add("")
        cboAutonumberTransferField.Populate2(Plugin.ACTAPPL, oValue)
        ' This is assigned after population, so the stored value decides the box, not any
        ' selection-change handler fired while populating.
        chkSaveAutoNumber.Checked = oValue <> String.Empty

    End Sub

    Sub New(template As System.IO.FileInfo)
        InitializeComponent()
        ' This must run before Load, which reads every field of _templateSettings.
        _templateSettings = New TemplateSettings(template)
    End Sub


    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click


        ' Returning here leaves DialogResult unset, so the dialog stays open and nothing has been
        ' written back yet.
        If chkSaveAutoNumber.Checked AndAlso Not TypeOf cboAutonumberTransferField.SelectedItem Is Act.Framework.ComponentModel.DBFieldDescriptor Then
            MessageBox.Show("Please select a field for the AutoNumber or uncheck the Save the AutoNumber checkbox!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            cboAutonumberTransferField.Focus()
            Exit Sub
        End If


        _templateSettings.NamingConvention = txtNamingConvention.Text
        _templateSettings.ReplacementCharacter = txtReplacementCharacter.Text


        ' If no radio button is checked, AttachmentType keeps its previous value.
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
        ' If the selection is empty or not an Autonumber, the stored default becomes an empty
        ' string.
        If TypeOf cboAutoNumber.SelectedItem Is Autonumber Then
            _templateSettings.DefaultAutoNumber = CType(cboAutoNumber.SelectedItem, Autonumber).Name
        Else
            _templateSettings.DefaultAutoNumber = ""
        End If
        _templateSettings.DefaultFileFormat = cboFileFormat.Text

        If (chkSaveAutoNumber.Checked) Then
            ' This cast relies on the type check at the top of this handler.
            _templateSettings.AutoNumberTransferField = CType(cboAutonumberTransferField.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor).Name
        Else
            _templateSettings.AutoNumberTransferField = ""
        End If

        ' Setting DialogResult closes the modal dialog.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnEditor_Click(sender As Object, e As EventArgs) Handles btnEditor.Click
        Using oForm As New frmSyntaxEditor(txtNamingConvention.Text)
            oForm.rtbSyntax.Text = txtNamingConvention.Text
            ' Any other result discards the editor's changes.
            If oForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                txtNamingConvention.Text = oForm.rtbSyntax.Text
            End If
        End Using
    End Sub

    Private Sub cboAutonumberTransferField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAutonumberTransferField.SelectedIndexChanged
        ' This fires for every selection, including the blank entry, so the OK validation is what
        ' catches a blank choice.
        chkSaveAutoNumber.Checked = True
    End Sub
End Class
