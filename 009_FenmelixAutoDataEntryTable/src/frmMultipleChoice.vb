''' <summary>
''' Several rows match the reference value: the user picks one; OK returns its index among the
''' rows given as ReturnedValue.
''' </summary>
Public Class frmMultipleChoice
    Inherits Form

    ''' <summary>
    ''' Stays -1 unless OK or a double-click sets it, so a caller that gets Cancel still reads -1.
    ''' </summary>
    Public ReturnedValue As Integer = -1
    Friend WithEvents lstChoices As New ListBox With {.Name = "lstChoices", .Bounds = New Rectangle(12, 30, 360, 160)}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Bounds = New Rectangle(216, 198, 75, 23)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(297, 198, 75, 23)}

    Public Sub New(ByVal ReferenceValue As String, ByVal Choices() As clsDataSet)
        Text = Plugin.ThisAddon.Name
        ClientSize = New Size(384, 232)
        FormBorderStyle = FormBorderStyle.FixedDialog
        CancelButton = btnCancel
        Controls.AddRange(New Control() {New Label With {.Text = "Several entries match '" & ReferenceValue & "':", .Bounds = New Rectangle(12, 10, 360, 16)}, lstChoices, btnOK, btnCancel})
        For Each ds In Choices
            ' Shows the reference value and then its associated values with the separator turned
            ' into ", ". For example "Paris" with "FR|EU" reads "Paris: FR, EU", and Nothing reads
            ' as empty.
            lstChoices.Items.Add(ds.ReferenceValue & ": " & If(ds.AssociatedValues, "").Replace(Plugin.SEPARATOR, ", "))
        Next
        lstChoices.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' A double-click accepts the row like OK. Rows are listed in Choices' order, so the index
    ''' points into that array.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click, lstChoices.DoubleClick
        ReturnedValue = lstChoices.SelectedIndex
        DialogResult = DialogResult.OK
    End Sub
End Class
