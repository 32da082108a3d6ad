' Stand-in for the host's Act.Framework.Database.ActDatabase (ActFramework.ActDatabase): the open
' database; its path is the stand-in data file's.
Namespace Act.Framework.Database
    Public Class ActDatabase
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>The database's schema version, "major.minor...": the host's, else the data file's.</summary>
        Public ReadOnly Property SchemaVersion As String
            Get
                Return If(Framework.HostVersion?.ToString(2), Framework.Store.SchemaVersion)
            End Get
        End Property

        ''' <summary>Whether the database is a remote copy that synchronizes with a main one.</summary>
        Public ReadOnly Property IsSubscriber As Boolean
            Get
                Return Framework.Store.IsSubscriber
            End Get
        End Property

        Public ReadOnly Property DatabasePath As String
            Get
                Return Framework.Store.FilePath
            End Get
        End Property
    End Class
End Namespace
