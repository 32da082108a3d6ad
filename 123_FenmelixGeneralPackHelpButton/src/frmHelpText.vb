''' <summary>
''' The designer's editor of a HelpButton's help text: the text in a multiline box, OK to keep it,
''' Cancel to leave it.
''' </summary>
Public Class frmHelpText
    Inherits Form

    Public WithEvents txtHelpText As New TextBox With {.Name = "txtHelpText", .Multiline = True, .ScrollBars = ScrollBars.Vertical, .AcceptsReturn = True, .Location = New Point(12, 12), .Size = New Size(360, 180)}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(216, 202)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(297, 202)}

    Public Sub New(ByVal HelpText As String)
        Text = "Help Text"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(384, 237)
        txtHelpText.Text = HelpText
        Controls.AddRange(New Control() {txtHelpText, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub
End Class
