''' <summary>
''' Contract requiring implementers to provide one parameterless InitializeManager method.
''' </summary>
Friend Interface IMCManager(Of CustomSubEntityManager)

    Sub InitializeManager()

End Interface
