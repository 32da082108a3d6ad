' Stand-in for the host's Act.Framework.Database.Table: a table of the database (TBL_CONTACT).
Namespace Act.Framework.Database
    Public Class Table
        Public ReadOnly Property Name As String

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        ''' <summary>The name without its prefix, in capitals first (Contact).</summary>
        Public ReadOnly Property DisplayName As String
            Get
                Dim n = Name.Replace("TBL_", "")
                Return n.Substring(0, 1) & n.Substring(1).ToLowerInvariant()
            End Get
        End Property
    End Class
End Namespace
