' Declares two callback signatures, one taking text, one taking a control.
Namespace ACTExpo
    Public Delegate Sub LaunchAddonSub(ByVal Text As String)
    Public Delegate Sub VerifyControlSub(ByVal ctrl As System.Windows.Forms.Control)
End Namespace
