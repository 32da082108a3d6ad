' Stand-in for the host's Act.Framework.SupplementalFiles.Workgroup: the shared supplemental folders
' of the database.
Namespace Act.Framework.SupplementalFiles
    Public Class Workgroup
        Private ReadOnly Root As String

        Friend Sub New(ByVal root As String)
            Me.Root = root
        End Sub

        ''' <summary>The folder of a kind of file ("...\Templates" for Template and Templates); create makes it when missing.</summary>
        Public Function GetTypePath(ByVal type As SupplementalType, ByVal create As Boolean) As String
            Dim path = IO.Path.Combine(Root, type.ToString().TrimEnd("s"c) & "s")
            If create Then IO.Directory.CreateDirectory(path)
            Return path
        End Function
    End Class
End Namespace
