''' <summary>
''' Finds the document grid, its filter bar and the bar's file buttons on a contact documents tab,
''' then exposes them as late-bound objects. All the searching happens once, in the constructor,
''' which matches full type names or lowercased control names. It first narrows to a LibraryTabPage
''' child. It then scans that page for the grid and for a "filterpanel" whose toolbar is either a
''' Bar inside "bartopdocksite" or a ToolStrip. The grid and filter-bar loops have no early exit, so
''' the last match wins. Buttons are taken from the bar's Items by lowercased name. Anything not
''' found stays Nothing, which callers, ContextMenuItem and HideMenuItem must tolerate.
''' </summary>
Public Class clsContactDocumentsTab

    Dim _Tab As TabPage
    Dim _Page, _grid, _filterBar, _addFileButton, _removeFileButton, _editFileButton, _printFileButton, _emailDocumentButton, _mapdataButton, _optionsButton


    Public Sub New(Tab As TabPage)

        _Tab = Tab

        Dim a, b, c As Integer


        ' Only the first LibraryTabPage is used. Without one, the tab itself is searched.
        For a = 0 To _Tab.Controls.Count - 1

            If _Tab.Controls(a).GetType.ToString = "Act.UI.ContactViews.LibraryTabPage" Then


                _Page = _Tab.Controls(a)

                Exit For

            End If

        Next
        If _Page Is Nothing Then _Page = _Tab


        For a = 0 To _Page.Controls.Count - 1

            If _Page.Controls(a).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" OrElse _Page.Controls(a).GetType.ToString.ToLower = "act.shared.windows.forms.actflexgrid" Then

                _grid = _Page.Controls(a)

            ElseIf _Page.Controls(a).Name.ToLower = "filterpanel" Then

                For b = 0 To _Page.Controls(a).Controls.Count - 1

                    If _Page.Controls(a).Controls(b).Name.ToLower = "bartopdocksite" Then

                        For c = 0 To _Page.Controls(a).Controls(b).Controls.Count - 1

                            If _Page.Controls(a).Controls(b).Controls(c).GetType.ToString = "DevComponents.DotNetBar.Bar" Then

                                _filterBar = _Page.Controls(a).Controls(b).Controls(c)

                            End If
                        Next

                    ElseIf _Page.Controls(a).Controls(b).GetType.ToString = "System.Windows.Forms.ToolStrip" Then

                        _filterBar = _Page.Controls(a).controls(b)

                    End If

                Next

            End If

        Next


        If _filterBar IsNot Nothing Then

            For a = 0 To _filterBar.Items.Count - 1

                Select Case _filterBar.Items(a).Name.ToLower
                    Case "addfile", "adddocumentbutton"

                        _addFileButton = _filterBar.Items(a)

                    Case "removefile", "removedocumentbutton"

                        _removeFileButton = _filterBar.Items(a)

                    Case "editfile", "editdocumentbutton"

                        _editFileButton = _filterBar.Items(a)

                    Case "printfile"

                        _printFileButton = _filterBar.Items(a)

                    Case "emaildocumentbutton"

                        _emailDocumentButton = _filterBar.Items(a)

                    Case "mapdata", "maptoexcelbutton"

                        _mapdataButton = _filterBar.Items(a)

                    Case "optionsmenu", "optionsbutton"

                        _optionsButton = _filterBar.Items(a)

                End Select

            Next

        End If

    End Sub

    Public ReadOnly Property Page As Object
        Get
            Return _Page
        End Get
    End Property

    Public ReadOnly Property Grid As Object
        Get
            Return _grid
        End Get
    End Property

    Public ReadOnly Property FilterBar As Object
        Get
            Return _filterBar
        End Get
    End Property

    Public ReadOnly Property AddFileButton As Object
        Get
            Return _addFileButton
        End Get
    End Property

    Public ReadOnly Property RemoveFileButton As Object
        Get
            Return _removeFileButton
        End Get
    End Property

    Public ReadOnly Property EditFileButton As Object
        Get
            Return _editFileButton
        End Get
    End Property

    Public ReadOnly Property PrintFileButton As Object
        Get
            Return _printFileButton
        End Get
    End Property

    Public ReadOnly Property EmailDocumentButton As Object
        Get
            Return _emailDocumentButton
        End Get
    End Property

    Public ReadOnly Property MapDataButton As Object
        Get
            Return _mapdataButton
        End Get
    End Property

    Public ReadOnly Property OptionsButton As Object
        Get
            Return _optionsButton
        End Get
    End Property

    Public ReadOnly Property ContextMenuItem(text As String) As MenuItem
        Get

            If _grid IsNot Nothing Then

                Return GetMenuItem(_grid.ContextMenu, text)

            Else

            End If

        End Get
    End Property

    Public Sub HideMenuItem(Text As String)

        If Not _grid Is Nothing Then

            Dim item, parent As MenuItem

            item = GetMenuItem(_grid.ContextMenu, Text, parent)

            If Not item Is Nothing Then
                item.Visible = False
                If Not (parent Is Nothing) Then
                    parent.Visible = False
                End If
            End If

        End If

    End Sub

End Class
