''' <summary>
''' Shown while FormMain goes to the system tray and applies the layout of the current view.
''' </summary>
Public Class frmLoading
    Inherits Form

    Public Sub New()
        Text = cAppName
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(260, 80)
        Controls.Add(New Label With {.Name = "lblLoading", .Text = "Loading...", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
    End Sub
End Class
