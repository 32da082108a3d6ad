''' <summary>
''' The EBoard's edit box: a borderless window of the board's width at a screen position (under the
''' board) holding the value to edit. Enter keeps the text (ReturnedValue, OK), Escape cancels.
''' </summary>
Public Class frmTextbox
    Inherits Form

    Private ReadOnly TextBox1 As New TextBox With {.Dock = DockStyle.Fill}

    Public ReadOnly Property ReturnedValue As String
        Get
            Return TextBox1.Text
        End Get
    End Property

    Public Sub New(ByVal width As Integer, ByVal left As Integer, ByVal top As Integer, ByVal text As String)
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
        KeyPreview = True
        TextBox1.Text = text
        Controls.Add(TextBox1)
        Bounds = New Rectangle(left, top, width, TextBox1.PreferredHeight)
    End Sub

    Private Sub frmTextbox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            DialogResult = DialogResult.OK
        ElseIf e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
        End If
    End Sub
End Class
