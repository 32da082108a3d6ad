' Declares two WithEvents labels and a FormClosing handler that runs no code, so it never cancels
' closing.
Partial Public Class frmEditStyle
    Inherits System.Windows.Forms.Form

    Private WithEvents Label18 As System.Windows.Forms.Label
    Private WithEvents Label20 As System.Windows.Forms.Label

    Private Sub frmEditStyle_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

End Class
