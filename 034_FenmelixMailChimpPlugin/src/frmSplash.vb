''' <summary>
''' Shown while the main window reads the account from MailChimp: the main window closes it (Yes)
''' when the reading is done; Cancel closes it before (the main window then asks whether to close).
''' </summary>
Public Class frmSplash
    Inherits System.Windows.Forms.Form

    Friend ReadOnly lbMessage As New Label With {.Name = "lbMessage", .Text = "Loading data from the MailChimp server. Please wait...", .Location = New Point(12, 15), .AutoSize = True}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(230, 45), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "MailChimp Plugin for ACT!"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ControlBox = False
        ClientSize = New Size(320, 80)
        Controls.AddRange(New Control() {lbMessage, btnCancel})
        CancelButton = btnCancel
    End Sub
End Class
