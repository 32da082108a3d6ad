''' <summary>
''' The name of a duplicated or renamed form or series: refused
''' when empty or when another form (or series) of the account already has it.
''' </summary>
Public Class frmNewName
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The trimmed name is checked, so leading and trailing spaces do not count against the 100
    ''' characters.
    ''' </summary>
    Friend WithEvents txtName As New TextBox With {.Name = "txtName", .Location = New Point(12, 32), .Size = New Size(300, 20), .MaxLength = 100}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(156, 64), .Size = New Size(75, 25)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(237, 64), .Size = New Size(75, 25), .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' Only used to read cboForms, whose items are the names the new one must not clash with.
    ''' </summary>
    Private ReadOnly _frmMain As frmMain
    Private ReadOnly _isForm As Boolean
    ''' <summary>
    ''' A name equal to this one, ignoring case, is accepted, so a rename that keeps the name or
    ''' changes only its case passes.
    ''' </summary>
    Private ReadOnly _currentName As String

    Public Sub New(ByVal frm As frmMain, ByVal isForm As Boolean, ByVal isRename As Boolean, ByVal currentName As String)
        _frmMain = frm : _isForm = isForm : _currentName = currentName
        Text = String.Format("{0} {1}", If(isRename, "Rename", "Duplicate"), If(isForm, "Form", "Form Series"))
        Controls.Add(New Label With {.Text = "New name:", .Location = New Point(12, 12), .AutoSize = True})
        Controls.AddRange({txtName, btnOK, btnCancel})
        txtName.Text = currentName
        AcceptButton = btnOK : CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog : MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(324, 100)
    End Sub

    ''' <summary>
    ''' btnOK has no DialogResult of its own, so the dialog stays open after an error message and
    ''' closes only when the last line sets the result.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim name = txtName.Text.Trim
        Dim kind = If(_isForm, "form", "series")
        If name = String.Empty Then
            MessageBox.Show(String.Format("You need to give the {0} a name!", kind), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        For Each item In _frmMain.cboForms.Items
            ' The left test keeps forms compared with forms and series with series: with _isForm
            ' True, a FormSeries item gives False, which is not equal to True, so it is skipped.
            ' For example, "leads" clashes with an existing "Leads".
            If (TypeOf item IsNot AutoForms.FormSeries) = _isForm AndAlso String.Equals(item.Name, name, StringComparison.OrdinalIgnoreCase) AndAlso Not String.Equals(name, _currentName, StringComparison.OrdinalIgnoreCase) Then
                MessageBox.Show(String.Format("A {0} with this name already exists. Please choose another name.", kind), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next
        ' Writes the trimmed name back, so the caller reading txtName.Text gets it without spaces.
        txtName.Text = name
        DialogResult = DialogResult.OK
    End Sub
End Class
