' Searches a Windows Forms control tree depth-first for controls matched by name, by runtime type
' name, or by both. Each public function creates the result holder and passes it to a private
' recursive walker. The walker visits children in Controls order and descends only into children
' that did not match. Single-result walkers stop once the shared ByRef result is set, so they
' return the first match in pre-order; list walkers collect every match. Names and single type
' names go through Found, which allows one asterisk wildcard; the type-array and name-and-type
' searches compare whole type names, ignoring case.
Imports Act.Framework.ComponentModel

Namespace ACTExpo
Public Class SearchLayout

  ''' <summary>
  ''' Returns the first control in pre-order whose name matches the pattern, or Nothing. A pattern
  ''' with misplaced extra asterisks makes Found throw, and the exception reaches the caller.
  ''' </summary>
  Public Shared Function ControlByName(ByVal SearchedName As String, ByVal topControl As Control) As Object
    Dim _foundControl As Object = Nothing

    CtrlByName(SearchedName, topControl, _foundControl)

    Return _foundControl
  End Function

  Public Shared Function ControlByType(ByVal SearchedType As String, ByVal topControl As Control) As Object
    Dim _foundControl As Object = Nothing
    CtrlByType(SearchedType, topControl, _foundControl)
    Return _foundControl
  End Function

  Public Shared Function ControlByNameAndType(ByVal SearchedName As String, ByVal SearchedType As String, ByVal topControl As Control) As Object
    Dim _foundControl As Object = Nothing
    CtrlByNameAndType(SearchedName, SearchedType, topControl, _foundControl)
    Return _foundControl
  End Function

  ''' <summary>
  ''' Each match is wrapped in a FieldControl. An empty search returns Nothing, not an empty list.
  ''' </summary>
  Public Shared Function FieldControlsByType(ByVal SearchedType As String, ByVal topControl As Control) As List(Of FieldControl)
    Dim _foundControls As New List(Of FieldControl)
    FieldCtrlsByType(SearchedType, topControl, _foundControls)

    If _foundControls.Count = 0 Then
      Return Nothing
    End If

    Return _foundControls
  End Function

  ''' <summary>
  ''' The type must equal System.Windows.Forms.TabPage exactly, so pages of derived classes are not
  ''' collected. The result is Nothing when no page is found.
  ''' </summary>
  Public Shared Function NotSystemTabPages(topControl As Control) As TabPage()
    Dim _foundControls() As TabPage = Nothing
    NotSysTabPages("System.Windows.Forms.TabPage", topControl, _foundControls)

    Return _foundControls
  End Function

  ''' <summary>
  ''' The types are compared whole and ignoring case; asterisks are not wildcards here.
  ''' </summary>
  Public Shared Function ControlsByType(ByVal SearchedTypes() As String, ByVal topControl As Control) As List(Of FieldControl)
    Dim _foundControls As New List(Of FieldControl)
    FieldCtrlsByType(SearchedTypes, topControl, _foundControls)

    If _foundControls.Count = 0 Then
      Return Nothing
    End If

    Return _foundControls
  End Function

  Public Shared Function ControlsByType(ByVal SearchedType As String, ByVal topControl As Control) As List(Of Object)
    Dim _foundControls As New List(Of Object)
    FieldCtrlsByType(SearchedType, topControl, _foundControls)

    If _foundControls.Count = 0 Then
      Return Nothing
    End If

    Return _foundControls
  End Function

  ''' <summary>
  ''' Collects every picklist control, then returns the first whose late-bound FieldDescriptor name
  ''' equals the given descriptor's name. Controls whose property access throws are skipped.
  ''' </summary>
  Public Shared Function NuPickListControl(ByVal FieldDescriptor As DBFieldDescriptor, ByVal topControl As Control) As Object
    Dim _foundControl As Object = Nothing
    Dim _foundControls As New List(Of Object)
    FieldCtrlsByType("Act.UI.PickList.NuPicklistControl", topControl, _foundControls)

    For Each Ctrl As Object In _foundControls
      Try
        If Ctrl.FieldDescriptor.Name = FieldDescriptor.Name Then
          _foundControl = Ctrl
          Exit For
        End If
      Catch ex As Exception
        'do nothing
      End Try
    Next
    Return _foundControl
  End Function

  Private Shared Sub CtrlByName(ByVal SearchedName As String, ByVal topControl As Control, ByRef FoundControl As Control)
    If Not topControl Is Nothing Then
      If FoundControl Is Nothing Then
        ' The check at the top of each pass stops the loop once a recursive call has set
        ' FoundControl, so no later sibling can overwrite the first match.
        For cnt As Integer = 0 To topControl.Controls.Count - 1
          If Not FoundControl Is Nothing Then
            Exit Sub
          End If
          If Not Found(SearchedName, topControl.Controls(cnt).Name) Then
            If topControl.Controls(cnt).Controls.Count > 0 Then
              CtrlByName(SearchedName, topControl.Controls(cnt), FoundControl)
            End If
          Else
            FoundControl = topControl.Controls(cnt)
          End If
        Next
      End If
    End If
  End Sub

  Private Shared Sub CtrlByType(ByVal SearchedType As String, ByVal topControl As Control, ByRef FoundControl As Control)
    If Not topControl Is Nothing Then
      If FoundControl Is Nothing Then
        For cnt As Integer = 0 To topControl.Controls.Count - 1
          If Not FoundControl Is Nothing Then
            Exit Sub
          End If
          If Not Found(SearchedType, topControl.Controls(cnt).GetType.ToString) Then
            If topControl.Controls(cnt).Controls.Count > 0 Then
              CtrlByType(SearchedType, topControl.Controls(cnt), FoundControl)
            End If
          Else
            FoundControl = topControl.Controls(cnt)
          End If
        Next
      End If
    End If
  End Sub

  Private Shared Sub FieldCtrlsByType(ByVal SearchedType As String, ByVal topControl As Control, ByRef FoundControls As List(Of FieldControl))
    If Not topControl Is Nothing Then
      For cnt As Integer = 0 To topControl.Controls.Count - 1
        ' A matching control is added but not searched into, so matches nested inside another
        ' match are missed.
        If Not Found(SearchedType, topControl.Controls(cnt).GetType.ToString) Then
          If topControl.Controls(cnt).Controls.Count > 0 Then
            FieldCtrlsByType(SearchedType, topControl.Controls(cnt), FoundControls)
          End If
        Else
          Dim tmpControl As New FieldControl(topControl.Controls(cnt))
          FoundControls.Add(tmpControl)
        End If
      Next
    End If
  End Sub

  Private Shared Sub FieldCtrlsByType(ByVal SearchedType As String, ByVal topControl As Control, ByRef FoundControls As List(Of Object))
    If Not topControl Is Nothing Then
      For cnt As Integer = 0 To topControl.Controls.Count - 1
        If Not Found(SearchedType, topControl.Controls(cnt).GetType.ToString) Then
          If topControl.Controls(cnt).Controls.Count > 0 Then
            FieldCtrlsByType(SearchedType, topControl.Controls(cnt), FoundControls)
          End If
        Else
          FoundControls.Add(topControl.Controls(cnt))
        End If
      Next
    End If
  End Sub

  Private Shared Sub FieldCtrlsByType(ByVal SearchedTypes() As String, ByVal topControl As Control, ByRef FoundControls As List(Of FieldControl))
    If Not topControl Is Nothing Then
      For cnt As Integer = 0 To topControl.Controls.Count - 1
        Dim Found As Boolean = False
        For i As Integer = 0 To SearchedTypes.GetUpperBound(0)
          ' One matching type is enough; Exit For keeps a control from being added twice when the
          ' array repeats a type.
          If topControl.Controls(cnt).GetType.ToString.ToLower = SearchedTypes(i).ToLower Then
            Dim tmpCtrl As New FieldControl(topControl.Controls(cnt))
            FoundControls.Add(tmpCtrl)
            Found = True
            Exit For
          End If
        Next
        If Not Found Then
          If topControl.Controls(cnt).Controls.Count > 0 Then
            FieldCtrlsByType(SearchedTypes, topControl.Controls(cnt), FoundControls)
          End If
        End If

      Next
    End If
  End Sub

  Private Shared Sub NotSysTabPages(ByVal SearchedType As String, ByVal topControl As Control, ByRef FoundControls() As TabPage)
    If Not topControl Is Nothing Then
      For cnt As Integer = 0 To topControl.Controls.Count - 1
        If Not Found(SearchedType, topControl.Controls(cnt).GetType.ToString) Then
          If topControl.Controls(cnt).Controls.Count > 0 Then
            NotSysTabPages(SearchedType, topControl.Controls(cnt), FoundControls)
          End If
        Else
          ' The array starts as Nothing and grows by one slot per match with ReDim Preserve, so
          ' the pages stay in visit order.
          If FoundControls Is Nothing Then
            ReDim FoundControls(0)
            FoundControls(0) = topControl.Controls(cnt)
          Else
            ReDim Preserve FoundControls(FoundControls.GetUpperBound(0) + 1)
            FoundControls(FoundControls.GetUpperBound(0)) = topControl.Controls(cnt)
          End If
        End If
      Next
    End If
  End Sub

  Private Shared Sub CtrlByNameAndType(ByVal SearchedName As String, ByVal SearchedType As String, ByVal topControl As Control, ByRef FoundControl As Control)
    If Not topControl Is Nothing Then
      If FoundControl Is Nothing Then
        For cnt As Integer = 0 To topControl.Controls.Count - 1
          If Not FoundControl Is Nothing Then
            Exit Sub
          End If

          ' A control is taken only when both its name pattern and its exact type match. If either
          ' fails, its children are searched.
          If Not Found(SearchedName, topControl.Controls(cnt).Name) OrElse
           Not topControl.Controls(cnt).GetType.ToString.ToLower = SearchedType.ToLower Then
            If topControl.Controls(cnt).Controls.Count > 0 Then
              CtrlByNameAndType(SearchedName, SearchedType, topControl.Controls(cnt), FoundControl)
            End If
          Else
            FoundControl = topControl.Controls(cnt)
          End If
        Next
      End If
    End If
  End Sub

  ''' <summary>
  ''' Matches a name against a pattern, ignoring case. With no asterisk the match must be exact; a
  ''' leading one means ends-with and a trailing one means starts-with. A middle one requires both
  ''' the prefix and the suffix. An empty pattern never matches.
  ''' </summary>
  Private Shared Function Found(ByVal SearchedString As String, ByVal CtrlName As String) As Boolean

    Dim _Found As Boolean

    If Not SearchedString = String.Empty Then
      Dim iWild As Integer = SearchedString.IndexOf("*")

      If iWild = -1 Then
        'look for equality
        _Found = CtrlName.ToLower = SearchedString.ToLower
      ElseIf iWild = 0 Then  'look for end of string
        ' Replace removes every asterisk, so "*a*" becomes an ends-with test for "a" instead of
        ' throwing.
        SearchedString = SearchedString.Replace("*", "")
        _Found = CtrlName.ToLower.EndsWith(SearchedString.ToLower, StringComparison.Ordinal)
      ElseIf iWild = SearchedString.Length - 1 Then  'look for begining of string
        SearchedString = SearchedString.Replace("*", "")
        _Found = (CtrlName.ToLower.IndexOf(SearchedString.ToLower) = 0)
      Else
        ' Reached only when the first asterisk is in the middle. For example, "a*b*" has two
        ' asterisks and throws.
        If SearchedString.Length - SearchedString.Replace("*", "").Length > 1 Then
          Throw New Exception("Only 1 wildcard accepted")
        End If
        Dim tmp() As String = SearchedString.Split("*")
        ' The prefix and suffix are tested separately and may overlap. For example, "ab*ba"
        ' matches "aba" because it starts with "ab" and ends with "ba".
        _Found = Found(tmp(0) & "*", CtrlName) And Found("*" & tmp(1), CtrlName)
      End If

    Else
      'Return no control found
    End If

    Return _Found

  End Function

  ''' <summary>
  ''' Collects every control whose name matches, not searching inside matches. It returns Nothing
  ''' when there are none.
  ''' </summary>
  Public Shared Function ControlsByName(ByVal Name As String, ByVal topControl As Control) As List(Of Object)
    Dim _foundControls As New List(Of Object)
    FieldCtrlsByName(Name, topControl, _foundControls)

    If _foundControls.Count = 0 Then
      Return Nothing
    End If

    Return _foundControls
  End Function

  Private Shared Sub FieldCtrlsByName(ByVal Name As String, ByVal topControl As Control, ByRef FoundControls As List(Of Object))

    If Not topControl Is Nothing Then
      For cnt As Integer = 0 To topControl.Controls.Count - 1
        ' An exception, including Found's wildcard error, skips only that child and its subtree.
        ' With a bad pattern every child fails, and ControlsByName returns Nothing.
        Try 'Some controls do not support Name
          If Not Found(Name, topControl.Controls(cnt).Name) Then
            If topControl.Controls(cnt).Controls.Count > 0 Then
              FieldCtrlsByName(Name, topControl.Controls(cnt), FoundControls)
            End If
          Else
            FoundControls.Add(topControl.Controls(cnt))
          End If
        Catch ex As Exception
          'do nothing
        End Try
      Next
    End If
  End Sub
End Class
End Namespace
