' Keeps a growable array of named static lists and finds, adds or removes them by name. Two small
' serializable classes go with it: one holds a list name and its values, the other pairs a value
' with a list name. The manager grows its array one slot at a time on Add and rebuilds it on
' Delete. The array is Nothing rather than empty whenever no lists are held. Lookups scan in
' stored order.
#Region " Imports "

Imports Fenmelix.ActExpo.ActExpoLib
Imports Act.Framework
Imports Act.Shared.Collections

#End Region 'Imports

Friend Class clsStaticListManager

#Region " Fields / Properties "

    ''' <summary>
    ''' Stays Nothing until the first Add, and becomes Nothing again when Delete removes every
    ''' entry, so callers of GetLists must handle Nothing.
    ''' </summary>
    Private _StaticLists() As clsStaticList
    Public Property GetLists() As clsStaticList()
        Get
            Return _StaticLists
        End Get
        Set(ByVal Value As clsStaticList())
            _StaticLists = Value
        End Set
    End Property

#End Region 'Fields / Properties

#Region " Methods "

#Region " Constructor "

#End Region 'Constructor

#Region " Public "

    ''' <summary>
    ''' Returns the first list whose Name equals ListName, so with duplicate names the earliest one
    ''' added wins; returns Nothing when there is no match or no lists.
    ''' </summary>
    Public Function GetStaticList(ByVal ListName As String) As clsStaticList
        If Not _StaticLists Is Nothing Then
            Dim i As Integer
            Dim sl As clsStaticList
            For i = 0 To _StaticLists.GetUpperBound(0)
                sl = _StaticLists(i)
                If sl.Name = ListName Then
                    Return sl
                End If
            Next i
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Results follow the order of the requested names, and every stored list with a matching name
    ''' is added; a name requested twice yields its list twice. Returns Nothing, not an empty array,
    ''' when nothing matches.
    ''' </summary>
    Public Function GetStaticLists(ByVal ListName() As String) As clsStaticList()
        Dim ReturnValue() As clsStaticList = Nothing
        If Not _StaticLists Is Nothing Then
            Dim i As Integer
            Dim j As Integer
            Dim sl As clsStaticList
            For i = 0 To ListName.GetUpperBound(0)
                For j = 0 To _StaticLists.GetUpperBound(0)
                    sl = _StaticLists(j)
                    If sl.Name = ListName(i) Then
                        If ReturnValue Is Nothing Then
                            ReDim ReturnValue(0)
                            ReturnValue(0) = sl
                        Else
                            ReDim Preserve ReturnValue(ReturnValue.GetUpperBound(0) + 1)
                            ReturnValue(ReturnValue.GetUpperBound(0)) = sl
                        End If
                    End If
                Next j
            Next i
        End If
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Duplicate names are not checked, so adding a second list named A leaves the first one as
    ''' what GetStaticList returns.
    ''' </summary>
    Public Sub Add(ByVal sl As clsStaticList)
        If _StaticLists Is Nothing Then
            ReDim _StaticLists(0)
            _StaticLists(0) = sl
        Else
            ReDim Preserve _StaticLists(_StaticLists.GetUpperBound(0) + 1)
            _StaticLists(_StaticLists.GetUpperBound(0)) = sl
        End If
    End Sub
    ''' <summary>
    ''' Removes every list with that name: for lists A, B, A, Delete("A") leaves only B, and
    ''' deleting the last list sets the field to Nothing.
    ''' </summary>
    Public Sub Delete(ByVal ListName As String)
        Dim ReturnValue() As clsStaticList = Nothing
        If Not _StaticLists Is Nothing Then
            Dim i As Integer
            Dim sl As clsStaticList
            For i = 0 To _StaticLists.GetUpperBound(0)
                sl = _StaticLists(i)
                If sl.Name <> ListName Then
                    If ReturnValue Is Nothing Then
                        ReDim ReturnValue(0)
                        ReturnValue(0) = sl
                    Else
                        ReDim Preserve ReturnValue(ReturnValue.GetUpperBound(0) + 1)
                        ReturnValue(ReturnValue.GetUpperBound(0)) = sl
                    End If
                End If
            Next i
        End If
        _StaticLists = ReturnValue
    End Sub

#End Region 'Public

#Region " Private "

#End Region 'Private

#End Region 'Methods

End Class 'clsStaticListManager

<Serializable()> _
Friend Class clsStaticList

#Region " Fields / Properties "

    Property Name() As String
    Property Values() As String

#End Region 'Fields / Properties

#Region " Methods "

#Region " Constructor "

    ''' <summary>
    ''' Leaves Name and Values as Nothing.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(ByVal Name As String, ByVal Values As String)

        Me.Name = Name
        Me.Values = Values

    End Sub

#End Region 'Constructor

#End Region 'Methods

End Class 'clsStaticList

''' <summary>
''' Nothing here checks that ListName names a list held by a clsStaticListManager.
''' </summary>
<Serializable()> _
Friend Class clsAssoc

#Region " Fields / Properties "

    Property Value() As String
    Property ListName() As String

#End Region

#Region " Methods "

#Region " Constructor "

    Public Sub New()

    End Sub
    Public Sub New(ByVal Value As String, ByVal ListName As String)

        Me.Value = Value
        Me.ListName = ListName

    End Sub

#End Region 'Constructor


#End Region

End Class 'clsAssoc
