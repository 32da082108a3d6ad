''' <summary>
''' The About window of the add-on (frmMain's Help menu): its name and version.
''' </summary>
Public Class FormAboutReg
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTitle As New Label With {.Name = "lblTitle", .Location = New Point(12, 16), .AutoSize = True, .Font = New Font("Microsoft Sans Serif", 10.0!, FontStyle.Bold)}
    Friend WithEvents lblVersion As New Label With {.Name = "lblVersion", .Location = New Point(12, 44), .AutoSize = True}
    ''' <summary>
    ''' Its DialogResult closes the dialog and returns OK without any click handler.
    ''' </summary>
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(196, 76), .DialogResult = DialogResult.OK}

    Public Sub New(ByVal AddonTitle As String, ByVal AddonVersion As String)
        Text = "About " & AddonTitle
        FormBorderStyle = FormBorderStyle.FixedDialog
        ' CenterParent only takes effect when the window is shown with an owner, as ShowDialog
        ' from the Help menu does.
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False : MinimizeBox = False
        ClientSize = New Size(284, 112)
        lblTitle.Text = AddonTitle
        lblVersion.Text = "Version " & AddonVersion
        Controls.AddRange(New Control() {lblTitle, lblVersion, btnOK})
        ' Enter then presses OK.
        AcceptButton = btnOK
    End Sub
End Class
