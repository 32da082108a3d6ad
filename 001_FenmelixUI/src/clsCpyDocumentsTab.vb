Imports System.Windows.Forms

''' <summary>
''' Wraps a company documents TabPage. Controls are found by runtime type name and control name and
''' held as Object, so every member access on them is late-bound.
''' </summary>
Public Class clsCpyDocumentsTab

    Private _Tab As TabPage
    Private _Page As Object
    Private _grid As Object
    Private _filterBar As Object

    Private _addFileButton As Object
    Private _removeFileButton As Object
    Private _editFileButton As Object
    Private _printFileButton As Object
    Private _mapdataButton As Object
    Private _optionsButton As Object
    Private _emailDocumentButton As Object


    ''' <summary>
    ''' Without the library page the tab itself is searched; without a filter bar the buttons
    ''' stay Nothing.
    ''' </summary>
    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab

        'Find the library tab page
        For i As Integer = 0 To _Tab.Controls.Count - 1
            ' Compared against the full type name string. If nothing matches, _Page stays Nothing.
            If _Tab.Controls(i).GetType().ToString = "Act.UI.Companies.Views.LibraryTabPage" Then
                _Page = _Tab.Controls(i)
                Exit For
            End If
        Next
        If _Page Is Nothing Then _Page = _Tab


        ' There is no Exit For, so if several controls match, the last grid or bar found wins.
        For i As Integer = 0 To _Page.Controls.Count - 1
            If _Page.Controls(i).GetType().ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i)
            Else
                ' Names are lowercased before comparing, so the match ignores case.
                If _Page.Controls(i).Name.ToLower = "filterpanel" Then
                    For j As Integer = 0 To _Page.Controls(i).Controls.Count - 1
                        ' The filter bar is either a DotNetBar Bar inside the top dock site or a
                        ' ToolStrip placed directly in the filter panel. Whichever is met later
                        ' overwrites _filterBar.
                        If _Page.Controls(i).Controls(j).Name.ToLower = "bartopdocksite" Then

                            For k As Integer = 0 To _Page.Controls(i).Controls(j).Controls.Count - 1
                                If _Page.Controls(i).Controls(j).Controls(k).GetType().ToString = "DevComponents.DotNetBar.Bar" Then
                                    _filterBar = _Page.Controls(i).Controls(j).Controls(k)
                                End If
                            Next
                        Else
                            If _Page.Controls(i).Controls(j).GetType().ToString = "System.Windows.Forms.ToolStrip" Then
                                _filterBar = _Page.Controls(i).controls(j)
                            End If
                        End If
                    Next
                End If

            End If
        Next


        'Find the buttons in the filterbar
        If Not _filterBar Is Nothing Then
            For i As Integer = 0 To _filterBar.Items.Count - 1
                ' Each button has one name in the Bar form and another in the ToolStrip form, so both
                ' are accepted. Unmatched items are ignored. A button that is absent leaves its field
                ' Nothing.
                Select Case _filterBar.Items(i).Name.ToLower
                    Case "addfile", "adddocumentbutton"
                        _addFileButton = _filterBar.Items(i)
                    Case "removefile", "removedocumentbutton"
                        _removeFileButton = _filterBar.Items(i)
                    Case "editfile", "editdocumentbutton"
                        _editFileButton = _filterBar.Items(i)
                    Case "printfile"
                        _printFileButton = _filterBar.Items(i)
                    Case "emaildocumentbutton"
                        _emailDocumentButton = _filterBar.Items(i)
                    Case "mapdata", "maptoexcelbutton"
                        _mapdataButton = _filterBar.Items(i)
                    Case "optionsmenu", "optionsbutton"
                        _optionsButton = _filterBar.Items(i)

                End Select
            Next
        End If

    End Sub







    Public ReadOnly Property Page() As Object
        Get
            Return _Page
        End Get
    End Property


    Public ReadOnly Property Grid() As Object
        Get
            Return _grid
        End Get
    End Property


    Public ReadOnly Property FilterBar() As Object
        Get
            Return _filterBar
        End Get
    End Property

    ''' <summary>
    ''' Returns the add file button. Can be either a menu item or a toolstripitemdotnetbar, 
    ''' or a toolstripbutton
    ''' depends on whether or not the filterbar is the display on the grid or if it has been converted
    ''' to a standard toolstrip.
    ''' </summary>
    Public ReadOnly Property AddFileButton() As Object
        Get
            Return _addFileButton
        End Get
    End Property

    ''' <summary>
    ''' Returns the remove file button. Can be either a menu item or a toolstripitemdotnetbar, 
    ''' or a toolstripbutton
    ''' depends on whether or not the filterbar is the display on the grid or if it has been converted
    ''' to a standard toolstrip.
    ''' </summary>
    Public ReadOnly Property RemoveFileButton() As Object
        Get
            Return _removeFileButton
        End Get
    End Property

    ''' <summary>
    ''' Returns the edit file button. Can be either a menu item or a toolstripitemdotnetbar, 
    ''' or a toolstripbutton
    ''' depends on whether or not the filterbar is the display on the grid or if it has been converted
    ''' to a standard toolstrip.
    ''' </summary>
    Public ReadOnly Property EditFileButton() As Object
        Get
            Return _editFileButton
        End Get
    End Property


    ''' <summary>
    ''' Returns the print file button. Can be either a menu item or a toolstripitemdotnetbar, 
    ''' or a toolstripbutton
    ''' depends on whether or not the filterbar is the display on the grid or if it has been converted
    ''' to a standard toolstrip.
    ''' </summary>
    Public ReadOnly Property PrintFileButton() As Object
        Get
            Return _printFileButton
        End Get
    End Property

    ''' <summary>
    ''' Returns the email button. Can be either a menu item or a toolstripitemdotnetbar, 
    ''' or a toolstripbutton
    ''' depends on whether or not the filterbar is the display on the grid or if it has been converted
    ''' to a standard toolstrip.
    ''' </summary>
    Public ReadOnly Property EmailDocumentButton() As Object
        Get
            Return _emailDocumentButton
        End Get
    End Property

    ''' <summary>
    ''' Returns the map to excel button. Can be either a menu item or a toolstripitemdotnetbar, 
    ''' or a toolstripbutton
    ''' depends on whether or not the filterbar is the display on the grid or if it has been converted
    ''' to a standard toolstrip.
    ''' </summary>
    Public ReadOnly Property MapDataButton() As Object
        Get
            Return _mapdataButton
        End Get
    End Property
    

    ''' <summary>
    ''' Returns the options button. Can be either a menu item or a toolstripitemdotnetbar, 
    ''' or a toolstripbutton
    ''' depends on whether or not the filterbar is the display on the grid or if it has been converted
    ''' to a standard toolstrip.
    ''' </summary>
    Public ReadOnly Property OptionsButton() As Object
        Get
            Return _optionsButton
        End Get
    End Property

   
    ''' <summary>
    ''' As the default property, this allows instance("text"). When no grid was found, the Get ends
    ''' without a Return and yields Nothing.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If _grid Is Nothing = False Then
                Return GetMenuItem(_grid.ContextMenu, text)
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)

        If _grid Is Nothing = False Then
            Dim item As MenuItem
            Dim parent As MenuItem
            item = GetMenuItem(_grid.ContextMenu, Text, parent)
            ' Nothing happens when the text is not found.
            If item Is Nothing = False Then
                item.Visible = False
                ' Hiding the parent hides its whole submenu, including sibling items that were not
                ' named.
                If parent Is Nothing = False Then
                    parent.Visible = False
                End If
            End If
        End If

    End Sub


End Class
