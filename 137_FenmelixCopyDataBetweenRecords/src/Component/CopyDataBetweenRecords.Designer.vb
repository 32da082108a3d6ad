Namespace Component
    Partial Class CopyDataBetweenRecords
        Inherits System.Windows.Forms.ListView

        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents mnuClear As System.Windows.Forms.MenuItem
        Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
        Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
        Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
        Friend WithEvents mnuUpdate As System.Windows.Forms.MenuItem

    End Class
End Namespace
