' Lets the user pick and reorder the products a merge takes from an opportunity. The constructor
' adds every given product checked. It disables Up and Down when the template sorts the products
' itself. OK copies the checked items, top to bottom, into ReturnedProducts. Cancel leaves
' ReturnedProducts as the empty list it starts with.
Imports Act.Framework.Opportunities

''' <summary>
''' Chooses the products of an opportunity that a merge takes (DialogResult.OK), in the order shown:
''' all checked at first; their order can be changed unless the template sorts them.
''' </summary>
Friend Class frmProducts
    Inherits Form

    Friend ReturnedProducts As New List(Of OpportunityProduct)
    Friend lstProducts As New CheckedListBox With {.Name = "lstProducts", .Location = New Point(12, 12), .Size = New Size(320, 200), .CheckOnClick = True, .DisplayMember = "Name"}
    Private WithEvents btnUp As New Button With {.Name = "btnUp", .Text = "Up", .Location = New Point(12, 222), .Width = 50}
    Private WithEvents btnDown As New Button With {.Name = "btnDown", .Text = "Down", .Location = New Point(66, 222), .Width = 50}
    Private WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(176, 222), .Width = 75}
    Private WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(257, 222), .Width = 75, .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal products As List(Of OpportunityProduct), ByVal sortedByTemplate As Boolean)
        Text = "Select the products"
        ClientSize = New Size(344, 256)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        CancelButton = btnCancel
        Controls.AddRange(New Control() {lstProducts, btnUp, btnDown, btnOK, btnCancel})
        For Each p In products
            lstProducts.Items.Add(p, True)
        Next
        btnUp.Enabled = Not sortedByTemplate
        btnDown.Enabled = Not sortedByTemplate
    End Sub

    Private Sub Move(ByVal by As Integer)
        Dim i = lstProducts.SelectedIndex
        ' Ignores a missing selection or a move past either end: with three items, Up on index 0
        ' gives -1 and Down on index 2 gives 3, and both return here.
        If i < 0 OrElse i + by < 0 OrElse i + by >= lstProducts.Items.Count Then Return
        Dim item = lstProducts.Items(i)
        ' The check state is read before removal because Insert adds the item unchecked; without
        ' restoring it, a moved product would drop out of ReturnedProducts.
        Dim isChecked = lstProducts.GetItemChecked(i)
        lstProducts.Items.RemoveAt(i)
        lstProducts.Items.Insert(i + by, item)
        lstProducts.SetItemChecked(i + by, isChecked)
        ' Re-selecting the moved item lets repeated clicks keep moving the same product.
        lstProducts.SelectedIndex = i + by
    End Sub

    Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        Move(-1)
    End Sub

    Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
        Move(1)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' CheckedItems follows the list's current order, so moves made with Up and Down carry into
        ' the merge.
        ReturnedProducts = lstProducts.CheckedItems.Cast(Of OpportunityProduct)().ToList()
        DialogResult = DialogResult.OK
    End Sub
End Class
