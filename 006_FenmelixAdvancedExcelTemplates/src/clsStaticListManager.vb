' Keeps clsStaticList objects in an array that is Nothing while empty, grows it by one slot per
' Add with ReDim Preserve, and rebuilds it without the matches in Delete. Lookups match on Name.
' GetStaticLists resolves several names at once, returning results in the order the names were
' requested.
Option Explicit On

#Region "Imports"


#End Region

Friend Class clsStaticListManager

#Region "Members"

    Private _StaticLists() As clsStaticList

#End Region

    Public Property GetLists() As clsStaticList()
        Get
            Return _StaticLists
        End Get
        Set(ByVal Value As clsStaticList())
            _StaticLists = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first list with that name, or Nothing.
    ''' </summary>
    Public Function GetStaticList(ByVal ListName As String) As clsStaticList
        If Not _StaticLists Is Nothing Then
            For i As Integer = 0 To _StaticLists.GetUpperBound(0)
                Dim sl As clsStaticList = _StaticLists(i)
                If sl.Name = ListName Then
                    Return sl
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' For each requested name in turn, appends every static list with that name. For example, the
    ''' request ["B","A"] against lists [A, B] gives [B, A], and a name requested twice appears
    ''' twice. The result is Nothing when nothing matches, and a Nothing ListName array throws once
    ''' any lists exist.
    ''' </summary>
    Public Function GetStaticLists(ByVal ListName() As String) As clsStaticList()
        Dim Results() As clsStaticList = Nothing

        If Not _StaticLists Is Nothing Then
            For i As Integer = 0 To ListName.GetUpperBound(0)
                For x As Integer = 0 To _StaticLists.GetUpperBound(0)
                    Dim sl As clsStaticList = _StaticLists(x)
                    If sl.Name = ListName(i) Then
                        If Results Is Nothing Then
                            ReDim Results(0)
                            Results(0) = sl
                        Else
                            ReDim Preserve Results(Results.GetUpperBound(0) + 1)
                            Results(Results.GetUpperBound(0)) = sl
                        End If
                    End If
                Next
            Next
        End If
        Return Results
    End Function

    ''' <summary>
    ''' Names are not checked for duplicates, so GetStaticList will return the earliest list added
    ''' under a given name.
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
    ''' Deletes a StaticList from the collection.
    ''' </summary>
    ''' <param name="ListName">Name of List</param>
    Public Sub Delete(ByVal ListName As String)
        ' Every list with that name is removed, and removing the last one sets the array back to
        ' Nothing.
        Dim sl() As clsStaticList = Nothing
        If Not _StaticLists Is Nothing Then
            For i As Integer = 0 To _StaticLists.GetUpperBound(0)
                Dim l As clsStaticList = _StaticLists(i)
                If l.Name <> ListName Then
                    If sl Is Nothing Then
                        ReDim sl(0)
                        sl(0) = l
                    Else
                        ReDim Preserve sl(sl.GetUpperBound(0) + 1)
                        sl(sl.GetUpperBound(0)) = l
                    End If
                End If
            Next
        End If
        _StaticLists = sl
    End Sub

End Class
