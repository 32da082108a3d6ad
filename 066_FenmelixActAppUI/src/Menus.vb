' Finds and hides items of a Windows Forms Menu by caption. Captions are normalised before
' comparison (lower case, ampersands and ellipses removed, double spaces shortened) and matched
' either whole or as a substring. HideMenuItem uses the four-argument GetMenuItem, which also
' reports a neighbouring separator so that hiding an item leaves no separator at an edge or two in
' a row. That overload relies on GetPreviousVisibleItem and GetNextVisibleItem, which skip items
' already hidden.
Imports System.Windows.Forms

Public Module Menus
    ''' <summary>
    ''' Exact match on direct children only, returning the first match or Nothing. Text is only
    ''' lowered, not normalised, so it must be passed without &amp; or ... to match. For example,
    ''' the caption "&amp;Save As..." becomes "save as" and matches Text "Save As".
    ''' </summary>
    Public Function GetMenuItem(ByVal cm As Menu, ByVal Text As String) As MenuItem
        Dim i As Integer
        Dim mi As MenuItem = Nothing

        If Not cm Is Nothing Then
            For i = 0 To cm.MenuItems.Count - 1
                ' A single Replace pass turns each pair of spaces into one, so three spaces become
                ' two, not one.
                If cm.MenuItems(i).Text.ToLower.Replace("&", "").Replace("...", "").Replace("  ", " ") = Text.ToLower Then
                    mi = cm.MenuItems(i)
                    Exit For
                End If
            Next
        End If

        Return mi
    End Function

    ''' <summary>
    ''' With PartialText False this defers to the exact overload. Otherwise the first direct child
    ''' whose normalised caption contains the lowered Text wins. An empty Text matches the first
    ''' child, since IndexOf of an empty string is 0.
    ''' </summary>
    Public Function GetMenuItem(ByVal cm As Menu, ByVal Text As String, ByVal PartialText As Boolean) As MenuItem
        Dim mi As MenuItem = Nothing
        Dim i As Integer
        If Not cm Is Nothing Then
            If PartialText = False Then
                mi = GetMenuItem(cm, Text)
            Else
                For i = 0 To cm.MenuItems.Count - 1
                    If cm.MenuItems.Item(i).Text.ToLower.Replace("&", "").Replace("...", "").Replace("  ", " ").IndexOf(Text.ToLower) > -1 Then
                        mi = cm.MenuItems.Item(i)
                        Exit For
                    End If
                Next
            End If
        End If
        Return mi
    End Function
    ''' <summary>
    ''' Searches direct children in order, and the children of a parent item one level down when the
    ''' parent's own caption does not match. A submenu match is returned at once and leaves
    ''' ToBeHiddenAlso untouched. For a top-level match, ToBeHiddenAlso is set only when a separator
    ''' ("-") would be left stranded; otherwise it keeps the caller's value, so callers set it to
    ''' Nothing first. A Nothing menu or no match gives Nothing.
    ''' </summary>
    Public Function GetMenuItem(ByVal cm As Menu, ByVal Text As String, ByRef ToBeHiddenAlso As MenuItem, ByVal PartialText As Boolean) As MenuItem
        Dim Index As Integer = -1
        Dim i, j As Integer
        Dim miPrevious, miNext As MenuItem
        Dim StandardSearch As Boolean = True

        If Not cm Is Nothing Then
            ' StandardSearch is always True here, so the second Case handles PartialText True with
            ' substring matching.
            Select Case PartialText
                Case False
                    For i = 0 To cm.MenuItems.Count - 1
                        If cm.MenuItems(i).Text.ToLower.Replace("&", "").Replace("...", "").Replace("  ", " ") = Text.ToLower Then
                            Index = i
                            Exit For
                        ElseIf cm.MenuItems(i).IsParent Then
                            For j = 0 To cm.MenuItems.Item(i).MenuItems.Count - 1
                                If cm.MenuItems.Item(i).MenuItems(j).Text.ToLower.Replace("&", "").Replace("...", "").Replace("  ", " ") = Text.ToLower Then
                                    Return cm.MenuItems.Item(i).MenuItems(j) 'il n'y a pas de bar à cacher à priori
                                End If
                            Next
                        End If
                    Next
                Case StandardSearch
                    For i = 0 To cm.MenuItems.Count - 1
                        If cm.MenuItems(i).Text.ToLower.Replace("&", "").Replace("...", "").Replace("  ", " ").IndexOf(Text.ToLower) > -1 Then
                            Index = i
                            Exit For
                        ElseIf cm.MenuItems(i).IsParent Then
                            For j = 0 To cm.MenuItems(i).MenuItems.Count - 1
                                If cm.MenuItems(i).MenuItems(j).Text.ToLower.Replace("&", "").Replace("...", "").Replace("  ", " ").IndexOf(Text.ToLower) > -1 Then
                                    Return cm.MenuItems(i).MenuItems(j) 'il n'y a pas de bar à cacher à priori
                                End If
                            Next
                        End If
                    Next
            End Select
            If Index = -1 Then
                Return Nothing
            End If
            ' Separator rules: for the first item, check the next visible item; for the last item,
            ' check the previous one. A middle item flags the previous separator when both
            ' neighbours are separators, or, when only one side has a visible item, that item if
            ' it is a separator. For example, with Open, -, Delete, -, Close, hiding Delete (index
            ' 2) flags the separator at index 1, leaving Open, -, Close.
            If Index = 0 Then
                If cm.MenuItems.Count > 1 Then
                    miNext = GetNextVisibleItem(cm, Index)
                    If Not miNext Is Nothing Then
                        If miNext.Text = "-" Then
                            ToBeHiddenAlso = miNext
                        End If
                    End If
                End If
            ElseIf Index = cm.MenuItems.Count - 1 Then
                miPrevious = GetPreviousVisibleItem(cm, Index)
                If Not miPrevious Is Nothing Then
                    If miPrevious.Text = "-" Then
                        ToBeHiddenAlso = miPrevious
                    End If
                End If
            Else
                miPrevious = GetPreviousVisibleItem(cm, Index)
                miNext = GetNextVisibleItem(cm, Index)
                If Not miPrevious Is Nothing Then
                    If Not miNext Is Nothing Then
                        If miPrevious.Text = "-" AndAlso miNext.Text = "-" Then
                            ToBeHiddenAlso = miPrevious
                        End If
                    Else
                        If miPrevious.Text = "-" Then
                            ToBeHiddenAlso = miPrevious
                        End If
                    End If
                Else
                    If Not miNext Is Nothing Then
                        If miNext.Text = "-" Then
                            ToBeHiddenAlso = miNext
                        End If
                    End If
                End If
            End If
            Return cm.MenuItems(Index)
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Scans backward from the item before Index and returns the nearest Visible item, skipping
    ''' hidden ones. It gives Nothing at the start of the menu or when every earlier item is hidden.
    ''' </summary>
    Private Function GetPreviousVisibleItem(ByVal cm As Menu, ByVal Index As Integer) As MenuItem
        Dim i As Integer

        If Not cm Is Nothing Then
            For i = Index - 1 To 0 Step -1
                If cm.MenuItems(i).Visible Then
                    Return cm.MenuItems(i)
                End If
            Next
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Forward counterpart: returns the nearest Visible item after Index, or Nothing when none
    ''' remains.
    ''' </summary>
    Private Function GetNextVisibleItem(ByVal cm As Menu, ByVal Index As Integer) As MenuItem
        Dim i As Integer

        If Not cm Is Nothing Then
            For i = Index + 1 To cm.MenuItems.Count - 1
                If cm.MenuItems(i).Visible Then
                    Return cm.MenuItems(i)
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' mi2 starts as Nothing because GetMenuItem sets it only when a separator should go too. The
    ''' item is hidden first, then the separator only if one was reported; nothing changes when no
    ''' item matches.
    ''' </summary>
    Public Sub HideMenuItem(ByVal cm As Menu, ByVal Text As String, ByVal PartialText As Boolean)
        Dim mi, mi2 As MenuItem
        mi2 = Nothing
        mi = GetMenuItem(cm, Text, mi2, PartialText)
        If Not mi Is Nothing Then
            mi.Visible = False
            If Not mi2 Is Nothing Then
                mi2.Visible = False
            End If
        End If
    End Sub
End Module
