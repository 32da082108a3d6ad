' Holds the shared add-on identity and trace log, plus helpers that find context-menu items by
' text and hide them. Before comparing, item text is lowercased, "&" and "..." are removed, and
' pairs of spaces become one. The caller's text is only lowercased, so it must already be in that
' form. The three-argument overload also chooses a neighbouring separator to hide with a top-level
' match, so the menu is not left with a stray divider. HideMenuItem applies that result to any
' menu passed in.
Imports System.Windows.Forms

Friend Module modGeneral

    ''' <summary>
    ''' This must stay above TraceLog, because TraceLog's constructor reads ThisAddon.
    ''' </summary>
    Public ThisAddon As New ThisAddon("ActUI", "6.1.0")
    Public TraceLog As New TraceLog(System.Windows.Forms.Application.StartupPath & "\Plugins\Fenmelix\UI.Trace.log", True)
    Public Function GetMenuItem(ByVal cm As System.Windows.Forms.Menu, ByVal Text As String) As System.Windows.Forms.MenuItem
        Dim i As Int32
        For i = 0 To cm.MenuItems.Count - 1
            ' For example, "&Delete Task..." becomes "delete task" and matches "Delete Task".
            If cm.MenuItems.Item(i).Text.ToLower.Replace("&", "").Replace("...", "").Replace("  ", " ") = Text.ToLower Then
                Return cm.MenuItems.Item(i)
            End If
        Next
        Return Nothing
    End Function
    Public Function GetMenuItem(ByVal cm As System.Windows.Forms.Menu, ByVal Text As String, ByRef ToBeHiddenAlso As System.Windows.Forms.MenuItem) As System.Windows.Forms.MenuItem
        ' Tracing is forced on, so every call logs the item count and each normalized text it
        ' compares.
        modGeneral.TraceLog.TracingOn = True
        Dim i As Int32
        Dim k As Int32 = -1
        modGeneral.TraceLog.Write(cm.MenuItems.Count)
        For i = 0 To cm.MenuItems.Count - 1
            modGeneral.TraceLog.Write(cm.MenuItems.Item(i).Text.ToLower.Replace("&", "").Replace("...", "").Replace("  ", " "))
            If cm.MenuItems.Item(i).Text.ToLower.Replace("&", "").Replace("...", "").Replace("  ", " ") = Text.ToLower Then
                k = i
                modGeneral.TraceLog.Write("Found")
                Exit For
            Else
                ' A submenu match returns at once, only one level deep, and leaves ToBeHiddenAlso
                ' unset.
                If cm.MenuItems.Item(i).IsParent Then
                    For j = 0 To cm.MenuItems.Item(i).MenuItems.Count - 1
                        If cm.MenuItems.Item(i).MenuItems.Item(j).Text.ToLower.Replace("&", "").Replace("...", "").Replace("  ", " ") = Text.ToLower Then
                            Return cm.MenuItems.Item(i).MenuItems.Item(j)
                        End If
                    Next
                End If
            End If
        Next
        If k = -1 Then
            Return Nothing
        Else
            ' A first or last item takes its single visible neighbour if that is a separator. A
            ' middle item takes the previous separator only when both neighbours are separators;
            ' for [A, -, B, -, C], hiding B (k=2) also hides index 1, leaving A, -, C.
            If k = 0 Then
                If cm.MenuItems.Count > 1 Then
                    Dim mn_item As MenuItem = GetNextVisibleItem(cm, k)
                    If Not mn_item Is Nothing Then
                        ' A separator is recognised only by its Text being "-".
                        If mn_item.Text = "-" Then
                            ToBeHiddenAlso = mn_item
                        End If
                    End If
                End If
            ElseIf k = cm.MenuItems.Count - 1 Then
                Dim mn_item As MenuItem = GetPreviousVisibleItem(cm, k)
                If Not mn_item Is Nothing Then
                    If mn_item.Text = "-" Then
                        ToBeHiddenAlso = mn_item
                    End If
                End If
            Else
                Dim mn_item1 As MenuItem = GetPreviousVisibleItem(cm, k)
                Dim mn_item2 As MenuItem = GetNextVisibleItem(cm, k)
                If Not mn_item1 Is Nothing Then
                    If Not mn_item2 Is Nothing Then
                        If mn_item1.Text = "-" AndAlso mn_item2.Text = "-" Then
                            ToBeHiddenAlso = mn_item1
                        End If
                    Else
                        If mn_item1.Text = "-" Then
                            ToBeHiddenAlso = mn_item1
                        End If
                    End If
                Else
                    If Not mn_item2 Is Nothing Then
                        If mn_item2.Text = "-" Then
                            ToBeHiddenAlso = mn_item2
                        End If
                    End If
                End If
            End If
            Return cm.MenuItems.Item(k)
        End If
    End Function
    Private Function GetPreviousVisibleItem(ByVal cm As System.Windows.Forms.Menu, ByVal Index As Int32) As System.Windows.Forms.MenuItem
        ' Hidden items are skipped, so entries hidden earlier do not count as neighbours.
        For i = Index - 1 To 0 Step -1
            If cm.MenuItems.Item(i).Visible Then
                Return cm.MenuItems.Item(i)
            End If
        Next
        Return Nothing
    End Function
    Private Function GetNextVisibleItem(ByVal cm As System.Windows.Forms.Menu, ByVal Index As Int32) As System.Windows.Forms.MenuItem
        For i = Index + 1 To cm.MenuItems.Count - 1
            If cm.MenuItems.Item(i).Visible Then
                Return cm.MenuItems.Item(i)
            End If
        Next
        Return Nothing
    End Function
    Public Sub HideMenuItem(ByVal cm As System.Windows.Forms.Menu, ByVal Text As String)
        Dim mn_item As MenuItem
        Dim mn_2 As MenuItem = Nothing
        ' The three-argument overload returns the item and, through mn_2, any separator to hide
        ' with it.
        mn_item = Fenmelix.ActUI.GetMenuItem(cm, Text, mn_2)
        If Not mn_item Is Nothing Then
            mn_item.Visible = False
            If Not mn_2 Is Nothing Then
                mn_2.Visible = False
            End If
        End If
    End Sub
End Module
