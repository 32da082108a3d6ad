''' <summary>
''' Lets the user choose either all users or a subset of users from the list box, passing the choice
''' in and out as a comma-separated string of names. The caller sets sSelectedNames before showing
''' the form, and Load pre-selects the matching names. OK then fills ReturnedValue with either
''' Plugin.ALL_USERS or the joined selected names. The radio buttons and the list selection keep
''' each other in step.
''' </summary>
Friend Class frmUserSelection

	Public ReturnedValue As String
	Public sSelectedNames As String = Plugin.ALL_USERS

    Private Sub frmUserSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		LbACTUsers1.ShowActiveUsers = True
		LbACTUsers1.ShowInactiveUsers = True
		LbACTUsers1.Populate(Plugin.ACTAPPL)

		If sSelectedNames <> Plugin.ALL_USERS Then
            For i As Integer = 0 To LbACTUsers1.Items.Count - 1
                ' Wrapping both sides in commas matches whole names only, so "Ann" is not found
                ' inside "Anna,Bob".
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
            ReturnedValue = Plugin.ALL_USERS
        Else
            For i As Integer = 0 To LbACTUsers1.Items.Count - 1
				If LbACTUsers1.SelectedItems.Contains(LbACTUsers1.Items(i)) Then
					ReturnedValue = ReturnedValue & "," & LbACTUsers1.GetItemText(LbACTUsers1.Items(i))
				End If
			Next i
            ' Every name was added with a leading comma, so this drops the first one: ",Ann,Bob"
            ' becomes "Ann,Bob".
            ReturnedValue = Mid(ReturnedValue, 2)
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub rbSelected_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSelected.CheckedChanged
        LbACTUsers1.Enabled = rbSelected.Checked
    End Sub

    Private Sub rbAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAll.CheckedChanged
        If rbAll.Checked Then LbACTUsers1.ClearSelected()
    End Sub

    Private Sub LbACTUsers1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbACTUsers1.SelectedIndexChanged
        ' Picking any name switches the form to the selected-users mode.
        If LbACTUsers1.SelectedItems.Count > 0 Then rbSelected.Checked = True
    End Sub
End Class
