' Keeps a growable array of clsList rules and offers lookup by target field alone or together with
' the reference field, appending, removal by target field, and a check whether any association
' names a given static list. The array stays Nothing until the first Add and goes back to Nothing
' when Delete removes the last entry, so the search methods test for Nothing first.
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Act.Framework.ComponentModel

Class clsListManager

   Private _Lists() As clsList
   Public Property GetLists() As clsList()
      Get
         Return Me._Lists
      End Get
      Set(ByVal value As clsList())
         Me._Lists = value
      End Set
   End Property

   ''' <summary>
   ''' Returns the first entry whose TargetField matches exactly; the scan stops and returns Nothing
   ''' at the first Nothing slot, so entries after that slot are never reached.
   ''' </summary>
   Public Function GetList(ByVal TargetFieldName As String) As clsList
      Dim l As clsList

      If Me._Lists IsNot Nothing Then
         For i As Integer = 0 To Me._Lists.GetUpperBound(0)

            l = Me._Lists(i)

            If l IsNot Nothing Then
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
   ''' Both names must match, which picks out one rule when several share a target field but differ
   ''' in reference field.
   ''' </summary>
   Public Function GetList(ByVal TargetFieldName As String, ByVal ReferenceFieldName As String) As clsList
      Dim l As clsList

      If Me._Lists IsNot Nothing Then
         For i As Integer = 0 To Me._Lists.GetUpperBound(0)

            l = Me._Lists(i)
            If l.TargetField = TargetFieldName Then
               If l.ReferenceField = ReferenceFieldName Then
                  Return l
               End If
            End If
         Next
      End If

      Return Nothing
   End Function

   ''' <summary>
   ''' There is no duplicate check, so a second rule with the same target field is stored after the
   ''' first, and GetList keeps finding the first.
   ''' </summary>
   Public Sub Add(ByVal l As clsList)
      If Me._Lists Is Nothing Then
         ReDim Me._Lists(0)
         Me._Lists(0) = l
      Else
         ReDim Preserve Me._Lists(Me._Lists.GetUpperBound(0) + 1)
         Me._Lists(Me._Lists.GetUpperBound(0)) = l
      End If
   End Sub

   ''' <summary>
   ''' Copies every entry whose TargetField differs into a new array, so all rules for that field
   ''' are removed at once; if none remain, _Lists becomes Nothing, not an empty array.
   ''' </summary>
   Public Sub Delete(ByVal TargetFieldName As String)
      Dim NewList() As clsList = Nothing
      Dim l As clsList


      If Me._Lists IsNot Nothing Then
         For i As Integer = 0 To Me._Lists.GetUpperBound(0)

            l = Me._Lists(i)

            If l.TargetField <> TargetFieldName Then
               If NewList Is Nothing Then
                  ReDim NewList(0)
                  NewList(0) = l
               Else
                  ReDim Preserve NewList(NewList.GetUpperBound(0) + 1)
                  NewList(NewList.GetUpperBound(0)) = l
               End If
            End If
         Next
      End If

      Me._Lists = NewList
   End Sub

   ''' <summary>
   ''' Returns True when any association in any rule has a ListName equal to the static list's Name,
   ''' compared with =, and False when there are no rules.
   ''' </summary>
   Public Function IsStaticListUsed(ByVal StaticList As clsStaticList) As Boolean

      If Me._Lists IsNot Nothing Then
         For j As Integer = 0 To Me._Lists.GetUpperBound(0)
            Dim l As clsList

            l = Me._Lists(j)

            If l.Associations IsNot Nothing Then
               For h As Integer = 0 To l.Associations.GetUpperBound(0)
                  Dim Assoc As clsAssoc

                  Assoc = l.Associations(h)

                  If Assoc.ListName = StaticList.Name Then

                     Return True

                  End If
               Next
            End If
         Next
      End If

      Return False
   End Function

End Class
