''' <summary>
''' Holds the version string that Line.version returns.
''' </summary>
Friend Module Module1
    Public Const cVersion As String = "5.5.1"
End Module
