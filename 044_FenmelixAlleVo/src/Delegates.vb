''' <summary>
''' Two delegate signatures: one receives a string, the other a Control.
''' </summary>
Public Delegate Sub LaunchAddonSub(ByVal Text As String)

Public Delegate Sub VerifyControlSub(ByVal ctrl As Control)
