Imports Act.Shared.ComponentModel
Imports System.ComponentModel
Imports Act.UI

Namespace Component
<Designer(GetType(ControlDesigner))> _
<LayoutToolboxItemFriendlyName(), ToolboxItemFilterAttribute("Standard"), CustomControl(True)> _
Partial Class SubGroupOrDivisionTreeview
    Inherits System.Windows.Forms.TreeView

    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuCreateContactLookup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
End Class
End Namespace
