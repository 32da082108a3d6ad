Namespace CustomComponent
Partial Class GroupOpenDocument
    Inherits Button

#Region " Component Designer generated code "

    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
#End Region

End Class
End Namespace
