''' <summary>
''' Asked when a duplicate result that other results post to is not imported
''' (from frmDuplicateManagement): OK drops it with its sub-results, Cancel goes back to pick
''' the existing record that replaces it.
''' </summary>
Public Class frmIdentifyParentRecord
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "Do not import", .Location = New Point(150, 86), .Size = New Size(110, 25), .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Identify the record", .Location = New Point(266, 86), .Size = New Size(130, 25), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Identify the Parent Record"
        Controls.Add(New Label With {.Location = New Point(12, 12), .Size = New Size(384, 66), .Text = "Other form results are sub-records of this one. If it is not imported, they will not be imported either. " &
            "To import them under an existing record, identify that record in the list of duplicates as this result's replacement."})
        Controls.AddRange({btnOK, btnCancel})
        AcceptButton = btnCancel : CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog : MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(408, 122)
    End Sub
End Class
