''' <summary>
''' Dialog that shows the caller's row count and passes the chosen value back through
''' ReturnedRowCount when OK is pressed.
''' </summary>
Public Class frmMemoSettings
    Friend ReturnedRowCount As Integer
    Sub New(ByVal rowCount As Integer)
        InitializeComponent()
        ' A zero count is replaced with 2 before it reaches the control.
        If rowCount = 0 Then rowCount = 2
        NumericUpDown1.Value = rowCount
    End Sub
    Private Sub frmMemoSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' ReturnedRowCount is set only here, so after Cancel it keeps its default of 0.
        ReturnedRowCount = NumericUpDown1.Value
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
