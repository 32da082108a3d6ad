''' <summary>
''' Holds a saved lookup definition. It stores the group IDs to include and exclude, and whether
''' each side intersects or combines its groups. It is serializable so it can be written to scheme
''' files.
''' </summary>
<Serializable()> _
Public Class Scheme
	Private _bIntersectIn As Boolean
	Private _bIntersectOut As Boolean

	Public Property InGroupsList As List(Of Guid)
	Public Property OutGroupsList As List(Of Guid)

	Public Property IntersectIn As Boolean
		Get
			Return _bIntersectIn
		End Get
		Set(ByVal value As Boolean)
			_bIntersectIn = value
		End Set
	End Property

	Public Property IntersectOut As Boolean
		Get
			Return _bIntersectOut
		End Get
		Set(ByVal value As Boolean)
			_bIntersectOut = value
		End Set
	End Property
End Class
