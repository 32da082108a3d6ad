''' <summary>
''' A dialog for choosing either all users or a subset of them. The caller can preset sSelectedNames
''' with a comma-separated list of names, and Load then pre-selects the matching entries in the
''' list. After OK, ReturnedValue holds cAllUsers or the chosen names joined by commas. The two
''' radio buttons and the list keep each other in step: picking All clears the list, and selecting
''' any list item switches to Selected.
''' </summary>
Public Class frmUserSelection

    ''' <summary>
    ''' Must be set before the form loads, since only Load reads it.
    ''' </summary>
    Public sSelectedNames As String = cAllUsers
    Public ReturnedValue As String

    Private Sub frmUserSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LbACTUsers1.ShowActiveUsers = True
        LbACTUsers1.ShowInactiveUsers = True
        ' The list has to be filled before the matching loop below reads its Items.
        LbACTUsers1.Populate(ACTAPP)
        If sSelectedNames <> cAllUsers Then
            Dim i As Integer
            For i = 0 To LbACTUsers1.Items.Count - 1
                ' The commas around both sides mean a name only matches as a whole entry between
                ' commas, so "Bob" does not match "Bobby,Ann" and "Ann" does not match "Joann".
                If InStr("," & sSelectedNames & ",", "," & LbACTUsers1.GetItemText(LbACTUsers1.Items(i)) & ",") > 0 Then
                    LbACTUsers1.SetSelected(i, True)
                End If
            Next i
            rbSelected.Checked = True
        Else
            rbAll.Checked = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If rbAll.Checked Then
            ReturnedValue = cAllUsers
        Else
            Dim i As Integer
            For i = 0 To LbACTUsers1.Items.Count - 1
                If LbACTUsers1.SelectedItems.Contains(LbACTUsers1.Items(i)) Then
                    ' Each name gets a leading comma, giving for example ",Ann,Bob".
                    ReturnedValue &= "," & LbACTUsers1.GetItemText(LbACTUsers1.Items(i))
                End If
            Next i
            ' Drops the leading comma, so ",Ann,Bob" becomes "Ann,Bob".
            ReturnedValue = Mid(ReturnedValue, 2)
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub rbSelected_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSelected.CheckedChanged
        ' The list can only be used while Selected is checked.
        LbACTUsers1.Enabled = rbSelected.Checked
    End Sub

    Private Sub rbAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAll.CheckedChanged
        If rbAll.Checked Then
            LbACTUsers1.ClearSelected()
        End If
    End Sub

    Private Sub LbACTUsers1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbACTUsers1.SelectedIndexChanged
        If LbACTUsers1.SelectedItems.Count > 0 Then rbSelected.Checked = True
    End Sub

End Class
