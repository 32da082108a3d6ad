''' <summary>
''' The look of a favorite in the organize window: its colour and whether it is bold, set on its
''' node (the organize window saves them with the favorite).
''' </summary>
Public Class frmProperties
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The node being edited; its colour and font change only when OK is clicked.
    ''' </summary>
    Private ReadOnly _node As TreeNode
    Friend WithEvents chkBold As New CheckBox With {.Name = "chkBold", .Text = "Bold", .Location = New Point(12, 12), .AutoSize = True}
    Friend WithEvents btnColor As New Button With {.Name = "btnColor", .Text = "Colour...", .Location = New Point(12, 40)}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(120, 80)}
    ''' <summary>
    ''' Cancel closes through its DialogResult alone and leaves the node unchanged.
    ''' </summary>
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(200, 80), .DialogResult = DialogResult.Cancel}
    Friend ReadOnly ColorDialog1 As New ColorDialog

    Public Sub New(ByVal node As TreeNode)
        _node = node
        Text = "Properties - " & node.Text
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(290, 115)
        Controls.AddRange(New Control() {chkBold, btnColor, btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
        ' A node without its own font counts as not bold.
        chkBold.Checked = node.NodeFont IsNot Nothing AndAlso node.NodeFont.Bold
        ' Seeding the dialog with the node's colour keeps that colour when OK is clicked without a
        ' new pick.
        ColorDialog1.Color = node.ForeColor
    End Sub

    Private Sub btnColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnColor.Click
        ColorDialog1.ShowDialog(Me)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        _node.ForeColor = ColorDialog1.Color
        ' The font comes from the tree, or the system default when the node is in no tree, so only
        ' the style changes.
        _node.NodeFont = New Font(If(_node.TreeView IsNot Nothing, _node.TreeView.Font, SystemFonts.DefaultFont), If(chkBold.Checked, FontStyle.Bold, FontStyle.Regular))
        ' Setting DialogResult closes the modal form and reports OK to the caller.
        DialogResult = DialogResult.OK
    End Sub
End Class
