' Declares two delegate signatures, one taking a string, one a Windows Forms control.
Namespace Common

#Region " Delegate Sub "
    Public Delegate Sub LaunchAddonSub(ByVal Text As String)
    Public Delegate Sub VerifyControlSub(ByVal ctrl As System.Windows.Forms.Control)
#End Region

End Namespace
