' Keeps the clsList entries in a plain array that is Nothing while empty and grows by one slot per
' Add through ReDim Preserve. Lookups scan linearly by target field, and optionally by reference
' field as well. Delete rebuilds the array without the matching entries. IsStaticListUsed walks
' every association of every list to see whether a static list's name is still referenced.
Option Explicit On

#Region "Imports"


#End Region

#Region "Class clsListManager"

Friend Class clsListManager

#Region "Private members"


    ''' <summary>
    ''' Stays Nothing until the first Add, and returns to Nothing when Delete removes the last
    ''' entry.
    ''' </summary>
    Private _Lists() As clsList

#End Region

    Public Property GetLists() As clsList()
        Get
            Return _Lists
        End Get
        Set(ByVal Value() As clsList)
            _Lists = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first entry whose TargetField matches. A Nothing slot ends the scan with
    ''' Nothing, so entries after such a slot are never reached.
    ''' </summary>
    Public Function GetList(ByVal TargetFieldName As String) As clsList
        If Not _Lists Is Nothing Then
            For i As Integer = 0 To _Lists.GetUpperBound(0)
                Dim l As clsList = _Lists(i)
                If Not l Is Nothing Then
                    If l.TargetField = TargetFieldName Then
                        Return l
                    End If
                Else
                    Return Nothing
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Both fields must match. Elements are not tested for Nothing here, so a null slot throws.
    ''' </summary>
    Public Function GetList(ByVal TargetFieldName As String, ByVal ReferenceFieldName As String) As clsList
        If Not _Lists Is Nothing Then
            For i As Integer = 0 To _Lists.GetUpperBound(0)
                Dim l As clsList = _Lists(i)
                If l.TargetField = TargetFieldName Then
                    If l.ReferenceField = ReferenceFieldName Then
                        Return l
                    End If
                End If
            Next
        End If
        Return Nothing
    End Function

    Public Sub Add(ByVal l As clsList)
        If _Lists Is Nothing Then
            ReDim _Lists(0)
            _Lists(0) = l
        Else
            ' Each Add copies the whole array, so adding n lists costs work proportional to n
            ' squared.
            ReDim Preserve _Lists(_Lists.GetUpperBound(0) + 1)
            _Lists(_Lists.GetUpperBound(0)) = l
        End If
    End Sub

    ''' <summary>
    ''' Removes every entry with that target field, not only the first. For example, [A, B, A] with
    ''' Delete("A") leaves [B], and removing all entries leaves Nothing.
    ''' </summary>
    Public Sub Delete(ByVal TargetFieldName As String)
        Dim l() As clsList = Nothing
        If Not _Lists Is Nothing Then
            For i As Integer = 0 To _Lists.GetUpperBound(0)
                Dim cl As clsList = _Lists(i)
                If cl.TargetField <> TargetFieldName Then
                    If l Is Nothing Then
                        ReDim l(0)
                        l(0) = cl
                    Else
                        ReDim Preserve l(l.GetUpperBound(0) + 1)
                        l(l.GetUpperBound(0)) = cl
                    End If
                End If
            Next
        End If
        _Lists = l
    End Sub

    ''' <summary>
    ''' Compares each association's ListName with StaticList.Name; StaticList must not be Nothing.
    ''' </summary>
    Public Function IsStaticListUsed(ByVal StaticList As clsStaticList) As Boolean
        If Not _Lists Is Nothing Then
            For i As Integer = 0 To _Lists.GetUpperBound(0)
                Dim l As clsList = _Lists(i)
                If Not l.Associations Is Nothing Then
                    For x As Integer = 0 To l.Associations.GetUpperBound(0)
                        Dim assoc As clsAssoc = l.Associations(x)
                        If assoc.ListName = StaticList.Name Then
                            Return (True)
                        End If
                    Next
                End If
            Next
        End If
        Return (False)
    End Function

End Class


#End Region
