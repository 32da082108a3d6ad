Imports Fenmelix.ACTExpo
Imports Windows = System.Windows

Class ListViewItemComparer
    Implements IComparer
    Private col As Integer
    Public Sub New()
        col = 0
    End Sub

    Public Sub New(ByVal column As Integer)
        col = column
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim iRetVal As Integer = -1

        ' The column index must exist in both items' SubItems; the comparison is culture-sensitive
        ' and case-sensitive.
        iRetVal = [String].Compare(DirectCast(x, ListViewItem).SubItems(col).Text, DirectCast(y, ListViewItem).SubItems(col).Text)
        Return iRetVal
    End Function
End Class

Friend Class frmUserSelection
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only when OK is clicked; it holds ALL_USERS or the comma-separated selected names.
    ''' </summary>
    Public ReturnedValue As String
    ''' <summary>
    ''' Callers set this before showing the form; left at ALL_USERS, no names are preselected.
    ''' </summary>
    Public sSelectedNames As String = ALL_USERS

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub frmUserSelection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iCurr As Integer

        ' Inactive users are listed too, so earlier choices of such users can still be
        ' preselected.
        LbACTUsers1.ShowActiveUsers = True
        LbACTUsers1.ShowInactiveUsers = True
        'Populate listbox with users' name
        LbACTUsers1.Populate(ACTAPPL)

        If sSelectedNames <> ALL_USERS Then
            For iCurr = 0 To LbACTUsers1.Items.Count - 1
                ' Both sides get a leading and trailing comma so the first and last names in the
                ' list match like the others, e.g. ",Ann,Bob," contains ",Bob,".
                If InStr("," + sSelectedNames + ",", "," + LbACTUsers1.GetItemText(LbACTUsers1.Items(iCurr)) + ",") > 0 Then
                    LbACTUsers1.SetSelected(iCurr, True)
                End If
            Next
            rbSelected.Checked = True
        Else
            rbAll.Checked = True
        End If
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim i As Integer

        If rbAll.Checked Then
            ReturnedValue = ALL_USERS
        Else
            ' Walks Items rather than SelectedItems so the names come back in list order.
            For i = 0 To LbACTUsers1.Items.Count - 1
                If LbACTUsers1.SelectedItems.Contains(LbACTUsers1.Items(i)) Then
                    ReturnedValue = ReturnedValue + "," + LbACTUsers1.GetItemText(LbACTUsers1.Items(i))
                End If
            Next
            ' Drops the comma that precedes the first name: ",Ann,Bob" becomes "Ann,Bob".
            ReturnedValue = Mid(ReturnedValue, 2)
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : btnCancel_Click
    ' Purpose   : Close form, user don8t want to generate custom file
    '---------------------------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : rbSelected_CheckedChanged
    ' Purpose   : Desactivate/Activate listbox control if other radio buttons are checked
    '---------------------------------------------------------------------------------------
    Private Sub rbSelected_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSelected.CheckedChanged
        LbACTUsers1.Enabled = rbSelected.Checked
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : rbAll_CheckedChanged
    ' Purpose   : Clear item selection if all items are selected
    '---------------------------------------------------------------------------------------
    Private Sub rbAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAll.CheckedChanged
        If rbAll.Checked Then
            LbACTUsers1.ClearSelected()
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : LbACTUsers1_SelectedIndexChanged
    ' Purpose   : Set rbSelected checked if ws cliecked
    '---------------------------------------------------------------------------------------
    Private Sub LbACTUsers1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbACTUsers1.SelectedIndexChanged
        ' Picking a name switches the mode to selected users, which also keeps the list enabled.
        If LbACTUsers1.SelectedItems.Count > 0 Then
            rbSelected.Checked = True
        End If

    End Sub
End Class
