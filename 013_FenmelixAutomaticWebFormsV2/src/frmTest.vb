''' <summary>
''' The developer's window that Ctrl+Shift+click on the main window opens; it holds nothing of its own.
''' </summary>
Public Class frmTest
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Text = "Test"
        StartPosition = FormStartPosition.CenterParent
    End Sub
End Class
