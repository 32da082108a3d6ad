' Part of the stand-in for the host's Act.Framework: the common base of ContactList, CompanyList,
' GroupList and OpportunityList, records of the stand-in database in a fixed order.
Namespace Act.Framework.MutableEntities
    Public MustInherit Class MutableEntityList(Of T As MutableEntity)
        Implements IEnumerable(Of T), System.ComponentModel.IListSource

        Protected ReadOnly Items As List(Of T)

        ''' <summary>Not private, so that reflection on a list's own type (ContactList ...) finds it.</summary>
        Friend ReadOnly dataSource As ListDataSource

        Protected Sub New(ByVal items As IEnumerable(Of T))
            Me.Items = items.ToList()
            dataSource = New ListDataSource(Me.Items.Select(Function(x) x.Framework.Store?.ConnectionString).FirstOrDefault())
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return Items(index)
            End Get
        End Property

        ''' <summary>The records the user tagged in the list.</summary>
        Public ReadOnly Property TaggedItems As New List(Of T)

        ''' <summary>The place of the record (the same ID) in the list, -1 if it isn't in it.</summary>
        Public Function IndexOf(ByVal item As T) As Integer
            Return If(item Is Nothing, -1, Items.FindIndex(Function(x) x.ID = item.ID))
        End Function

        ''' <summary>Whether the list holds the record (the same ID).</summary>
        Public Function Contains(ByVal item As T) As Boolean
            Return item IsNot Nothing AndAlso Items.Any(Function(x) x.ID = item.ID)
        End Function

        Public Function ToArray() As T()
            Return Items.ToArray()
        End Function

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return Items.GetEnumerator()
        End Function

        ''' <summary>The records as a list, so a layout binds to the list's currency manager.</summary>
        Public Function GetList() As System.Collections.IList Implements System.ComponentModel.IListSource.GetList
            Return Items
        End Function

        Public ReadOnly Property ContainsListCollection As Boolean Implements System.ComponentModel.IListSource.ContainsListCollection
            Get
                Return False
            End Get
        End Property

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class
End Namespace
