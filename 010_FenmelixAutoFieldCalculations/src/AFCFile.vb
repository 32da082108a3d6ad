''' <summary>
''' A calculation (.cal) or calculation series (.trg) file of the data folder: clsAFCFile's name
''' handling, with the core file name (the name without extension) under the name the callers use.
''' </summary>
Friend Class AFCFile
    Inherits clsAFCFile

    Public Sub New(ByVal File As String)
        MyBase.New(File)
    End Sub

    Public ReadOnly Property CoreFileName() As String
        Get
            Return NameWithoutExtension
        End Get
    End Property
End Class
