Namespace Common
''' <summary>
''' Start add-on
''' </summary>
Public Delegate Sub LaunchAddonSub(ByVal Text As String)
End Namespace
