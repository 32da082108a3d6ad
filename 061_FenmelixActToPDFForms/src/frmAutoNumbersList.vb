''' <summary>
''' The AutoNumbers window of Options > AutoNumbers...: the numbering schemes of Autonumbers.ini, added,
''' edited (frmAutoNumbersEdit) and deleted.
''' </summary>
Friend Class frmAutoNumbersList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DisplayMember makes the list show each Autonumber by its Name property.
    ''' </summary>
    Friend WithEvents lstAutoNumbers As New ListBox With {.Name = "lstAutoNumbers", .DisplayMember = "Name", .Bounds = New Rectangle(12, 12, 220, 160)}
    Friend WithEvents btnAdd As New Button With {.Name = "btnAdd", .Text = "Add...", .Bounds = New Rectangle(242, 12, 75, 23)}
    Friend WithEvents btnEdit As New Button With {.Name = "btnEdit", .Text = "Edit...", .Bounds = New Rectangle(242, 41, 75, 23)}
    Friend WithEvents btnDelete As New Button With {.Name = "btnDelete", .Text = "Delete", .Bounds = New Rectangle(242, 70, 75, 23)}
    ''' <summary>
    ''' Clicking Close ends the dialog with OK through its DialogResult, and AcceptButton lets Enter
    ''' do the same.
    ''' </summary>
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Close", .DialogResult = System.Windows.Forms.DialogResult.OK, .Bounds = New Rectangle(242, 149, 75, 23)}

    Public Sub New()
        Text = "AutoNumbers"
        ClientSize = New Size(329, 184)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange(New Control() {lstAutoNumbers, btnAdd, btnEdit, btnDelete, btnClose})
        AcceptButton = btnClose
        Populate_List(Nothing)
    End Sub

    ' Selects the scheme of that name again after the list is read anew, else the first one.
    Private Sub Populate_List(ByVal selectedName As String)
        lstAutoNumbers.Items.Clear()
        For Each an As Autonumber In AutonumberManager.GetAutonumbers()
            lstAutoNumbers.Items.Add(an)
            ' If two schemes share a name, the later one ends up selected.
            If an.Name = selectedName Then lstAutoNumbers.SelectedItem = an
        Next
        ' An empty list leaves nothing selected, and ToggleButtons then disables Edit and Delete.
        If lstAutoNumbers.SelectedIndex = -1 AndAlso lstAutoNumbers.Items.Count > 0 Then lstAutoNumbers.SelectedIndex = 0
        ToggleButtons()
    End Sub

    ''' <summary>
    ''' This also runs directly after each refill, so the buttons match the selection even when
    ''' SelectedIndexChanged does not fire.
    ''' </summary>
    Private Sub ToggleButtons() Handles lstAutoNumbers.SelectedIndexChanged
        btnEdit.Enabled = lstAutoNumbers.SelectedItem IsNot Nothing
        btnDelete.Enabled = lstAutoNumbers.SelectedItem IsNot Nothing
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        ' Add and Edit share EditScheme; Add passes no scheme.
        EditScheme(Nothing)
    End Sub

    ''' <summary>
    ''' A double-click on the list also edits, and the guard ignores a double-click while nothing is
    ''' selected.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click, lstAutoNumbers.DoubleClick
        If lstAutoNumbers.SelectedItem IsNot Nothing Then EditScheme(CType(lstAutoNumbers.SelectedItem, Autonumber))
    End Sub

    Private Sub EditScheme(ByVal an As Autonumber)
        Dim frmEdit As New frmAutoNumbersEdit(an)
        ' The list is read again only when the editor returns OK and a scheme. It reselects that
        ' scheme by its returned name, so a renamed scheme stays selected.
        If frmEdit.ShowDialog() = System.Windows.Forms.DialogResult.OK AndAlso frmEdit.ReturnedValue IsNot Nothing Then
            Populate_List(frmEdit.ReturnedValue.Name)
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        ' Delete is enabled only while an item is selected (see ToggleButtons), so sel holds a
        ' scheme here.
        Dim sel As Autonumber = CType(lstAutoNumbers.SelectedItem, Autonumber)
        If MessageBox.Show("Are you sure you want to delete '" & sel.Name & "'?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
            ' The question defaults to No. After a Yes, the list is read again whether or not
            ' Delete succeeded, and the selection falls back to the first scheme.
            If Not sel.Delete() Then MessageBox.Show("Unable to delete the selected AutoNumber!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Populate_List(Nothing)
        End If
    End Sub
End Class
