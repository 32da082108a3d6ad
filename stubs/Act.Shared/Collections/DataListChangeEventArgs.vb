' Stand-in for the host's Act.Shared.Collections.DataListChangeEventArgs: a record added to a record
' list, and its place in it.
Namespace Act.Shared.Collections
    Public Class DataListChangeEventArgs
        Inherits EventArgs

        Public ReadOnly Property Index As Integer

        Public Sub New(ByVal index As Integer)
            Me.Index = index
        End Sub
    End Class
End Namespace
