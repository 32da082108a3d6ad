' Declares two delegate signatures: one taking a text string, one taking a Windows Forms control.
Namespace Common
    Public Delegate Sub LaunchAddonSub(ByVal Text As String)
    Public Delegate Sub VerifyControlSub(ByVal ctrl As System.Windows.Forms.Control)
End Namespace
