' Holds the shared trace log and the menu-search helpers that the task-list view uses to find and
' hide context-menu entries. GetMenuItem matches captions after normalising them, and its
' three-argument form also works out which neighbouring separator should be hidden along with the
' match. HideMenuItem applies that result. The previous/next helpers skip items already hidden, so
' repeated hides keep finding the separators that are actually on screen.
Imports System.Windows.Forms

Module modGeneral

    Public cAppName As String = "Fenmelix.ACT.UI"
    Public cAppVersion As String = "2.1.0"

    ''' <summary>
    ''' Constructed with tracing on, so the log file under the host's startup folder is created,
    ''' overwriting any earlier one, when the module is first used.
    ''' </summary>
    Public TraceLog As New clsTraceLog(Application.StartupPath + "\Plugins\Fenmelix\Fenmelix.UI.Trace.log", cAppName, cAppVersion, True)

    Public Function GetMenuItem(ByVal cm As Menu, ByVal Text As String) As MenuItem
        Dim i    As Integer
        Dim found As MenuItem

        For i = 0 To cm.MenuItems.Count - 1
            ' Captions are lowercased with ampersands and ellipses removed and double spaces
            ' collapsed to one, so "&Delete Task..." matches "delete task". The search text is
            ' only lowercased, so it must be given without those marks.
            If cm.MenuItems(i).Text.ToLower.Replace("&", "").Replace("...", "").Replace("  ", " ") = Text.ToLower Then
                found = cm.MenuItems(i)
                Exit For
            End If

        Next
        Return found

    End Function

    Public Function GetMenuItem(ByVal cm As Menu, ByVal Text As String, ByRef ToBeHiddenAlso As MenuItem) As MenuItem
        ' Tracing is forced on so every caption examined gets logged.
        TraceLog.TracingOn = True
        Dim i    As Integer
        Dim nextItem As MenuItem
        Dim j    As Integer
        Dim idx As Integer = -1
        TraceLog.Write(cm.MenuItems.Count)
        For i = 0 To cm.MenuItems.Count - 1
            TraceLog.Write(cm.MenuItems(i).Text.ToLower.Replace("&", "").Replace("...", "").Replace("  ", " "))
            If cm.MenuItems(i).Text.ToLower.Replace("&", "").Replace("...", "").Replace("  ", " ") = Text.ToLower Then
                idx = i
                TraceLog.Write("Found")
                Exit For
            ElseIf cm.MenuItems(i).IsParent Then
                For j = 0 To cm.MenuItems(i).MenuItems.Count - 1
                    If cm.MenuItems(i).MenuItems(j).Text.ToLower.Replace("&", "").Replace("...", "").Replace("  ", " ") = Text.ToLower Then
                        ' A submenu match returns at once, leaving ToBeHiddenAlso untouched.
                        Return cm.MenuItems(i).MenuItems(j)
                    End If
                Next
            End If
        Next
        If idx = -1 Then
            Return Nothing
        Else
            ' Example: for [Open, -, Delete, -, Print], hiding Delete (idx 2) finds separators on
            ' both sides and returns the previous one, leaving Open, -, Print. A first or last
            ' item takes the single separator beside it.
            If idx = 0 Then
                If cm.MenuItems.Count > 1 Then
                    nextItem = GetNextVisibleItem(cm, idx)
                    If Not nextItem Is Nothing Then
                        If nextItem.Text = "-" Then
                            ToBeHiddenAlso = nextItem
                        End If
                    End If
                End If
                ' says to be hidden also if next
            ElseIf idx = cm.MenuItems.Count - 1 Then
                Dim mi As MenuItem
                mi = GetPreviousVisibleItem(cm, idx)
                If Not mi Is Nothing Then
                    If mi.Text = "-" Then
                        ToBeHiddenAlso = mi
                    End If
                End If
                ' says to be hidden also if previous
            Else
                Dim miPrevious As MenuItem
                Dim miNext As MenuItem
                miPrevious = GetPreviousVisibleItem(cm, idx)
                miNext = GetNextVisibleItem(cm, idx)
                ' says to be hidden also if previous and next
                If Not miPrevious Is Nothing Then
                    If Not miNext Is Nothing Then
                        If miPrevious.Text = "-" AndAlso miNext.Text = "-" Then
                            ToBeHiddenAlso = miPrevious
                        End If
                    ElseIf miPrevious.Text = "-" Then
                        ToBeHiddenAlso = miPrevious
                    End If
                ElseIf Not miNext Is Nothing Then
                    If miNext.Text = "-" Then
                        ToBeHiddenAlso = miNext
                    End If
                End If
            End If

            Return cm.MenuItems(idx)
        End If

    End Function

    Private Function GetPreviousVisibleItem(ByVal cm As Menu, ByVal Index As Integer) As MenuItem
        Dim mi As MenuItem
        Dim i As Integer

        ' Starts just before Index and returns Nothing if every earlier item is hidden or Index is
        ' 0.
        For i = Index - 1 To 0 Step -1
            If cm.MenuItems(i).Visible = True Then
                mi = cm.MenuItems(i)
                Exit For
            End If
        Next

        Return mi

    End Function

    Private Function GetNextVisibleItem(ByVal cm As Menu, ByVal Index As Integer) As MenuItem
        Dim mi As MenuItem
        Dim i As Integer

        For i = Index + 1 To cm.MenuItems.Count - 1
            If cm.MenuItems(i).Visible = True Then
                mi = cm.MenuItems(i)
                Exit For
            End If
        Next

        Return mi

    End Function

    Public Sub HideMenuItem(ByVal cm As Menu, ByVal Text As String)
        Dim m As MenuItem
        Dim mAlso As MenuItem
        m = GetMenuItem(cm, Text, mAlso)
        If Not m Is Nothing Then
            m.Visible = False
            If Not mAlso Is Nothing Then
                mAlso.Visible = False
            End If
        End If

    End Sub

End Module
