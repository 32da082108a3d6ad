''' <summary>
''' Friend keeps cVersion inside this assembly; Groupbox.version exposes it.
''' </summary>
Friend Module Module1

#Region " Version "
    '=================================================================================
    '================== Version définie avec le projet dans VS.Net ===================
    '=================================================================================
    Public Const cVersion As String = "5.5.1"
#End Region

End Module
