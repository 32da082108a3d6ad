''' <summary>
''' A calculation's advanced options: flash the target field, refresh the view or save the record
''' before or after the update, write through the record rather than the layout, confirm first.
''' </summary>
Friend Class frmAdvancedOptions
    Inherits Form

    Private ReadOnly _calc As Calculation
    ''' <summary>
    ''' Each check box is keyed by its label, and Save reads the values back by position 0 to 6. The
    ''' labels must therefore stay distinct and in the order of the options array, since a repeated
    ''' label would replace an entry and shift every later position.
    ''' </summary>
    Private ReadOnly _checks As New Dictionary(Of String, CheckBox)

    Public Sub New(ByVal calc As Calculation)
        _calc = calc
        Text = "Advanced Options - " & calc.Name
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False : MaximizeBox = False
        ClientSize = New Size(340, 230)
        ' Each label is paired with the calculation's current setting, so the boxes open showing
        ' what is stored, and pressing OK without changes writes the same values back.
        Dim options = {
            New KeyValuePair(Of String, Boolean)("Flash the target field after the update", calc.FlashAfterUpdate),
            New KeyValuePair(Of String, Boolean)("Refresh the view before the update", calc.RefreshViewBeforeUpdate),
            New KeyValuePair(Of String, Boolean)("Refresh the view after the update", calc.RefreshViewAfterUpdate),
            New KeyValuePair(Of String, Boolean)("Save the record before the update", calc.SaveRecordBeforeUpdate),
            New KeyValuePair(Of String, Boolean)("Save the record after the update", calc.SaveRecordAfterUpdate),
            New KeyValuePair(Of String, Boolean)("Write to the record, not the layout", calc.CurrentRecordOff),
            New KeyValuePair(Of String, Boolean)("Ask for confirmation", calc.PromptConfirmation)}
        For i = 0 To options.Length - 1
            ' Boxes stack 26 pixels apart starting at y = 12; the seventh (i = 6) sits at y = 168,
            ' clear of the buttons at y = 196.
            Dim chk As New CheckBox With {.Text = options(i).Key, .Checked = options(i).Value, .AutoSize = True, .Location = New Point(12, 12 + i * 26)}
            _checks(options(i).Key) = chk
            Controls.Add(chk)
        Next
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(172, 196)}
        Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(254, 196)}
        Controls.Add(ok) : Controls.Add(cancel)
        AcceptButton = ok : CancelButton = cancel
        ' Save runs on the OK click before the dialog closes; Cancel skips it, so the Calculation
        ' keeps its earlier values.
        AddHandler ok.Click, AddressOf Save
    End Sub

    ''' <summary>
    ''' Writes straight into the Calculation object given to the constructor; this form keeps no
    ''' copy of its own.
    ''' </summary>
    Private Sub Save(ByVal sender As Object, ByVal e As EventArgs)
        Dim c = _checks.Values.ToArray
        _calc.FlashAfterUpdate = c(0).Checked
        _calc.RefreshViewBeforeUpdate = c(1).Checked
        _calc.RefreshViewAfterUpdate = c(2).Checked
        _calc.SaveRecordBeforeUpdate = c(3).Checked
        _calc.SaveRecordAfterUpdate = c(4).Checked
        _calc.CurrentRecordOff = c(5).Checked
        _calc.PromptConfirmation = c(6).Checked
    End Sub
End Class
