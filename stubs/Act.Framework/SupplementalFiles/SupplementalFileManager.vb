' Stand-in for the host's Act.Framework.SupplementalFiles.SupplementalFileManager: the folders kept
' beside the database ("<name>-database files").
Namespace Act.Framework.SupplementalFiles
    Public Class SupplementalFileManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        Public ReadOnly Property Workgroup As Workgroup
            Get
                Return New Workgroup(IO.Path.Combine(IO.Path.GetDirectoryName(Framework.Store.FilePath), Framework.Store.DatabaseName & "-database files"))
            End Get
        End Property
    End Class
End Namespace
