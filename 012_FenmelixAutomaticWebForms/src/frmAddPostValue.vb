''' <summary>
''' A value the next page receives and the POST variable it is sent as: a new row, or the row of the list it edits.
''' </summary>
Public Class frmAddPostValue
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtValue As New TextBox With {.Name = "txtValue", .Location = New Point(110, 12), .Size = New Size(220, 20)}
    Friend WithEvents txtVariable As New TextBox With {.Name = "txtVariable", .Location = New Point(110, 40), .Size = New Size(220, 20)}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(174, 72), .Size = New Size(75, 25)}
    ''' <summary>
    ''' Cancel closes the dialog through its DialogResult alone, but OK has none, so the dialog
    ''' stays open until btnOK_Click passes validation.
    ''' </summary>
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(255, 72), .Size = New Size(75, 25), .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' The list row being edited. It stays Nothing with the parameterless constructor, so OK then
    ''' writes nothing back and the entered text stays in the two boxes.
    ''' </summary>
    Private ReadOnly _item As ListViewItem

    Public Sub New()
        Text = "POST Value"
        Controls.Add(New Label With {.Text = "Value:", .Location = New Point(12, 15), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Variable name:", .Location = New Point(12, 43), .AutoSize = True})
        Controls.AddRange({txtValue, txtVariable, btnOK, btnCancel})
        AcceptButton = btnOK : CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog : MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(342, 108)
    End Sub

    Public Sub New(ByVal item As ListViewItem)
        ' The parameterless constructor runs first, so the text boxes exist before they are
        ' filled.
        Me.New()
        _item = item
        txtValue.Text = item.SubItems(0).Text
        ' A row with a single subitem leaves the variable box empty.
        If item.SubItems.Count > 1 Then txtVariable.Text = item.SubItems(1).Text
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Only the variable name is required, and whitespace alone counts as empty. An empty value
        ' is accepted.
        If Trim(txtVariable.Text) = String.Empty Then
            MessageBox.Show("You need to enter a POST Variable Name.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If _item IsNot Nothing Then
            _item.SubItems(0).Text = Trim(txtValue.Text)
            ' Adds a second column to rows created with only one, so index 1 exists before it is
            ' written.
            If _item.SubItems.Count < 2 Then _item.SubItems.Add("")
            _item.SubItems(1).Text = Trim(txtVariable.Text)
        End If
        DialogResult = DialogResult.OK
    End Sub
End Class
