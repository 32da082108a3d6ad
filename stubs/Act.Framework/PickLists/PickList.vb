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

        ''' <summary>The entries in the order of their values.</summary>
        Public ReadOnly Property SortItems As PickListItem()
            Get
                Return Items.OrderBy(Function(v) v, StringComparer.CurrentCultureIgnoreCase).Select(Function(v) New PickListItem(v)).ToArray()
            End Get
        End Property

        ''' <summary>The kind of the list's values (the stand-in's lists hold text).</summary>
        Public ReadOnly Property Type As PickListType = PickListType.Text

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Namespace
