''' <summary>
''' A Yes/No field's value to look up: Yes ticked, No ticked, or neither (no value). Ticking one box
''' clears the other.
''' </summary>
Public Class doublecheckboxes
    Inherits UserControl

    Public Enum ValueEnum
        NoValue = 0
        Checked = 1
        Unchecked = 2
    End Enum

    Friend WithEvents chkChecked As New CheckBox With {.Text = "Yes", .Left = 0, .Width = 60}
    Friend WithEvents chkUnchecked As New CheckBox With {.Text = "No", .Left = 70, .Width = 60}

    Public Sub New()
        Height = 24
        Controls.AddRange({chkChecked, chkUnchecked})
    End Sub

    Public ReadOnly Property Value As ValueEnum
        Get
            Return If(chkChecked.Checked, ValueEnum.Checked, If(chkUnchecked.Checked, ValueEnum.Unchecked, ValueEnum.NoValue))
        End Get
    End Property

    Private Sub chkChecked_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkChecked.CheckedChanged
        If chkChecked.Checked Then chkUnchecked.Checked = False
    End Sub

    Private Sub chkUnchecked_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkUnchecked.CheckedChanged
        If chkUnchecked.Checked Then chkChecked.Checked = False
    End Sub
End Class
