''' <summary>
''' Lets the user reorder the shared vImages list and hands back the new order. Load fills the list
''' box with the non-Nothing images, shown by their Name, and selects the first. Up and Down move
''' the selected item one place. OK copies the list order into ReturnedValues. RefreshButtons runs
''' after each change so the arrows match the selection.
''' </summary>
Public Class frmSort
    Public ReturnedValues() As Object

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim i As Integer
        ' Count - 1 as the bound gives an empty array when the list is empty.
        ReDim ReturnedValues(lstImages.Items.Count - 1)
        For i = 0 To ReturnedValues.GetUpperBound(0)
            ReturnedValues(i) = lstImages.Items.Item(i)
        Next

        DialogResult = DialogResult.OK
    End Sub

    Private Sub frmSort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i, iIndex As Integer
        lstImages.DisplayMember = "Name"
        For i = 0 To vImages.GetUpperBound(0)
            ' Nothing entries are skipped, so ReturnedValues can be shorter than vImages.
            If vImages(i) IsNot Nothing Then iIndex = lstImages.Items.Add(vImages(i))
        Next
        If lstImages.Items.Count > 0 Then
            lstImages.SetSelected(0, True)
        End If
        RefreshButtons()
        lstImages.Focus()
    End Sub
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim o As Object
        Dim i As Integer

        o = lstImages.SelectedItem
        i = lstImages.SelectedIndex
        ' Remove then Insert at i - 1 swaps the item with its neighbour: an item at index 2 ends
        ' at index 1, and the selection follows it.
        lstImages.Items.Remove(o)
        lstImages.Items.Insert(i - 1, o)
        lstImages.SelectedIndex = i - 1
        RefreshButtons()
    End Sub
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim o As Object
        Dim i As Integer

        o = lstImages.SelectedItem
        i = lstImages.SelectedIndex
        lstImages.Items.Remove(o)
        lstImages.Items.Insert(i + 1, o)
        lstImages.SelectedIndex = i + 1
        RefreshButtons()
    End Sub
    Private Sub RefreshButtons()
        ' Up is disabled on the first item and Down on the last, so a move never inserts outside
        ' the list; with 3 items and index 2 selected, only Up stays enabled.
        btnUp.Enabled = (lstImages.Items.Count > 0 AndAlso lstImages.SelectedIndex <> 0)
        btnDown.Enabled = (lstImages.Items.Count > 0 AndAlso lstImages.SelectedIndex <> lstImages.Items.Count - 1)
        lstImages.Focus()
    End Sub

    Private Sub lstImages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstImages.SelectedIndexChanged
        RefreshButtons()
    End Sub
End Class
