' Part of the stand-in for the host's Act.Framework: the common base of ContactList, CompanyList,
' GroupList and OpportunityList, records of the stand-in database in a fixed order.
Namespace Act.Framework.MutableEntities
    Public MustInherit Class MutableEntityList(Of T As MutableEntity)
        Inherits Act.Shared.Collections.DataList(Of T)
        Implements IEnumerable(Of T), System.ComponentModel.IListSource, System.Collections.IList

        Protected ReadOnly Items As List(Of T)

        ''' <summary>Not private, so that reflection on a list's own type (ContactList ...) finds it.</summary>
        Friend ReadOnly dataSource As ListDataSource

        Protected Sub New(ByVal items As IEnumerable(Of T))
            Me.Items = items.ToList()
            dataSource = New ListDataSource(Me.Items.Select(Function(x) x.Framework.Store?.ConnectionString).FirstOrDefault())
        End Sub

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return Items(index)
            End Get
        End Property

        ''' <summary>Adds a new record at the end of the list (the host's new-record commands); its place.</summary>
        Public Function AddNew(ByVal record As T) As Integer
            Items.Add(record)
            Return Items.Count - 1
        End Function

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

        ''' <summary>The records' IDs, in the list's order.</summary>
        Public ReadOnly Property Keys As Guid()
            Get
                Return Items.Select(Function(x) x.ID).ToArray()
            End Get
        End Property

        ''' <summary>The order the list was last sorted in (Sort); Nothing when it keeps the data file's.</summary>
        Public ReadOnly Property SortCriteria As Act.Shared.Collections.SortCriteria()

        ''' <summary>Puts the records in the order of the sort criteria.</summary>
        Public Sub Sort(ByVal sortCriteria As Object)
            _SortCriteria = If(TypeOf sortCriteria Is Act.Shared.Collections.SortCriteria, {CType(sortCriteria, Act.Shared.Collections.SortCriteria)}, TryCast(sortCriteria, Act.Shared.Collections.SortCriteria()))
            Dim rows = StandInStore.Sorted(Items.Select(Function(x) x.Row).ToList(), sortCriteria).ToList()
            Dim byRow = Items.ToDictionary(Function(x) x.Row)
            Items.Clear()
            Items.AddRange(rows.Select(Function(r) byRow(r)))
        End Sub

        ''' <summary>Has the list's records read again from the database: the stand-in's records read their
        ''' row of the in-memory database at each access, so they are always current.</summary>
        Public Sub RefreshData()
        End Sub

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

        Protected Overrides Function GetItemEnumerator() As IEnumerator
            Return Items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function

        ' The host's lists are read-only lists too: a control may take the currency manager of the list
        ' cast to IList.
        Private Property IListItem(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return Items(index)
            End Get
            Set(ByVal value As Object)
                Throw New NotSupportedException()
            End Set
        End Property

        Private Function IListContains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return Contains(TryCast(value, T))
        End Function

        Private Function IListIndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return IndexOf(TryCast(value, T))
        End Function

        Private Function IListAdd(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Throw New NotSupportedException()
        End Function

        Private Sub IListClear() Implements System.Collections.IList.Clear
            Throw New NotSupportedException()
        End Sub

        Private Sub IListInsert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            Throw New NotSupportedException()
        End Sub

        Private Sub IListRemove(ByVal value As Object) Implements System.Collections.IList.Remove
            Throw New NotSupportedException()
        End Sub

        Private Sub IListRemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            Throw New NotSupportedException()
        End Sub

        Private ReadOnly Property IListIsReadOnly As Boolean Implements System.Collections.IList.IsReadOnly, System.Collections.IList.IsFixedSize
            Get
                Return True
            End Get
        End Property

        Private Sub ICollectionCopyTo(ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            CType(Items, System.Collections.ICollection).CopyTo(array, index)
        End Sub

        Private ReadOnly Property ICollectionCount As Integer Implements System.Collections.ICollection.Count
            Get
                Return Items.Count
            End Get
        End Property

        Private ReadOnly Property ICollectionSyncRoot As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return CType(Items, System.Collections.ICollection).SyncRoot
            End Get
        End Property

        Private ReadOnly Property ICollectionIsSynchronized As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property
    End Class
End Namespace
