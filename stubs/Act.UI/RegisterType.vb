' Stand-in for the host's Act.UI.RegisterType: how RegisterCommand treats a URN already registered.
Namespace Act.UI
    Public Enum RegisterType
        None = 0
        [Default] = 0
        OverWrite = 1
        InTools = 2
        Application = 3
    End Enum
End Namespace
