' Stand-in for the host's Act.Framework.PickLists.PickList: a named drop-down list of values, read
' from the stand-in database's data file.
Namespace Act.Framework.PickLists
    Public Class PickList
        Public ReadOnly Property Name As String
        Public ReadOnly Property Items As New List(Of String)

        Friend Sub New(ByVal name As String, ByVal items As IEnumerable(Of String))
            Me.Name = name
            Me.Items.AddRange(items)
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Namespace
