Public Class frmSort
    Public ReturnedValues() As Object

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim index As Integer
        ' An empty list gives a zero-length array and the loop never runs. The returned order is
        ' the list's order after the user's moves.
        ReDim ReturnedValues(lstImages.Items.Count - 1)
        For index = 0 To ReturnedValues.GetUpperBound(0)
            ReturnedValues(index) = lstImages.Items(index)
        Next
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmSort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim index As Integer
        'we load all the added img's
        'into the list in order
        'to let the user sort them.
        lstImages.DisplayMember = "Name"
        For index = 0 To vImages.GetUpperBound(0)
            ' Nothing entries are skipped, so the list and ReturnedValues can hold fewer items
            ' than vImages.
            If vImages(index) IsNot Nothing Then
                lstImages.Items.Add(vImages(index))
            End If
        Next
        If lstImages.Items.Count > 0 Then
            'Select the first item by default.
            lstImages.SetSelected(0, True)
        End If
        RefreshButtons() 'refresh the state of the buttons
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        'we will just put the selected
        'image up one level
        Dim oImage As Object
        Dim idx As Integer
        oImage = lstImages.SelectedItem
        ' The index is read before Remove shifts later items. Insert at idx - 1 relies on
        ' RefreshButtons disabling Up on the first item.
        idx = lstImages.SelectedIndex
        lstImages.Items.Remove(oImage)
        lstImages.Items.Insert(idx - 1, oImage)
        lstImages.SelectedIndex = idx - 1
        RefreshButtons()
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim oImage As Object
        Dim idx As Integer
        oImage = lstImages.SelectedItem
        idx = lstImages.SelectedIndex
        lstImages.Items.Remove(oImage)
        ' After the removal, idx + 1 puts the item one place later: index 2 of 5 ends at index 3.
        ' On the last item this would exceed the shortened count, so Down is disabled there.
        lstImages.Items.Insert(idx + 1, oImage)
        lstImages.SelectedIndex = idx + 1
        RefreshButtons()
    End Sub


    Private Sub RefreshButtons()
        'Enables / disables the buttons according
        'to the selected Item in the list.
        'If the selected item is the first, the Up button
        'will be disabled. If it is the last item in the list
        'the Down button will be disabled.
        btnUp.Enabled = (lstImages.Items.Count > 0) AndAlso (lstImages.SelectedIndex <> 0)
        btnDown.Enabled = (lstImages.Items.Count > 0) AndAlso (lstImages.SelectedIndex <> lstImages.Items.Count - 1)
        lstImages.Focus()
    End Sub

    Private Sub lstImages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstImages.SelectedIndexChanged
        RefreshButtons()
    End Sub
End Class
