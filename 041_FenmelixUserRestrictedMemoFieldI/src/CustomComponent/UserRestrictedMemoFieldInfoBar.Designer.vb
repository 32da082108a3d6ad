Namespace CustomComponent

    Partial Class UserRestrictedMemoFieldInfoBar
        Inherits System.Windows.Forms.TextBox

        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
        Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
        Friend WithEvents mnuSep1 As System.Windows.Forms.MenuItem
        Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

        Private Sub InitializeComponent()
            ' Do NOT remove or alter this procedure; the Windows Form Designer uses it.
            MyBase.Multiline = True
            MyBase.AcceptsReturn = True
            MyBase.AcceptsTab = False
            MyBase.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        End Sub

    End Class

End Namespace
