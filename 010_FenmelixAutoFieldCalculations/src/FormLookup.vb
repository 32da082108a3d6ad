''' <summary>
''' Asks which records a run targets (frmCalc, for a calculation saved to ask): the current record,
''' the current lookup or all records; ReturnedValue is the choice as frmCalc.Target's value.
''' </summary>
Friend Class FormLookup
    Inherits Form

    Private ReadOnly _Choices As New List(Of RadioButton)
    Public ReturnedValue As Integer

    Public Sub New(ByVal Icon As Icon, ByVal Title As String, ByVal Prompt As String)
        Me.Icon = Icon
        Text = Title
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False : MaximizeBox = False
        ClientSize = New Size(260, 150)
        Controls.Add(New Label With {.Text = Prompt, .Location = New Point(12, 12), .AutoSize = True})
        For Each choice In {"Current record", "Current lookup", "All records"}
            Dim rb As New RadioButton With {.Text = choice, .Location = New Point(24, 36 + _Choices.Count * 24), .AutoSize = True, .Checked = _Choices.Count = 0}
            _Choices.Add(rb)
            Controls.Add(rb)
        Next
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(92, 116)}
        Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(174, 116)}
        Controls.Add(ok) : Controls.Add(cancel)
        AcceptButton = ok : CancelButton = cancel
        AddHandler ok.Click, Sub() ReturnedValue = _Choices.FindIndex(Function(rb) rb.Checked)
    End Sub
End Class
