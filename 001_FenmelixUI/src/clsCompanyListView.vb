' Finds the company list view inside a running application's control tree by matching runtime type
' names, then picks out its grid and its top option bar for other code to use. Controls are held
' as Object and accessed late-bound, so their members are resolved only at run time. Grid context
' menu entries are looked up by text through GetMenuItem.
Imports System.Windows.Forms

Public Class clsCompanyListView
  Private _ACTAPP As Act.UI.ActApplication
  Private _grid As Object
  Private _optionBar As Object
  Private _View As Object

  Public Sub New(ByVal ACTAPP As Act.UI.ActApplication)
    _ACTAPP = ACTAPP

    Dim panel As Integer
    Dim control As Integer
    ' Only panels with empty Text are searched. Exit For leaves the inner loop alone, so a match
    ' in a later panel replaces an earlier one.
    For panel = 0 To _ACTAPP.Controls.Count - 1
      If TypeOf _ACTAPP.Controls(panel) Is Panel Then
        If _ACTAPP.Controls(panel).Text = "" Then
          For control = 0 To _ACTAPP.Controls(panel).Controls.Count - 1
            If _ACTAPP.Controls(panel).Controls(control).GetType.ToString = "Act.UI.Companies.Views.CompanyListView" Then
              _View = _ACTAPP.Controls(panel).Controls(control)
              Exit For
            End If
          Next
        End If
      End If
    Next
    ' If no view was found, _grid and _optionBar stay Nothing.
    If Not _View Is Nothing Then
      For panel = 0 To _View.Controls.Count - 1
        ' Names are lowercased before comparing, so matching ignores case.
        If _View.Controls(panel).Name.ToLower = "panelmain" Then
          For control = 0 To _View.Controls(panel).Controls.Count - 1
            ' There is no Exit here, so the last grid under panelmain is the one kept.
            If _View.Controls(panel).Controls(control).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
              _grid = _View.Controls(panel).Controls(control)
            End If
          Next
        ElseIf _View.Controls(panel).Name.ToLower = "bartopdocksite" Then
          For control = 0 To _View.Controls(panel).Controls.Count - 1
            If _View.Controls(panel).Controls(control).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
              If _View.Controls(panel).Controls(control).Name.ToLower = "bar1" Then
                _optionBar = _View.Controls(panel).Controls(control)
              End If
            End If
          Next
        End If
      Next
    End If
  End Sub
  Public ReadOnly Property Grid() As Object
    Get
      Return _grid
    End Get
  End Property
  Public ReadOnly Property OptionBar() As clsCompanyListOptionBar
    Get
      ' Each access builds a new wrapper, which rescans the bar's items. A Nothing bar gives a
      ' wrapper whose properties are all Nothing.
      Return New clsCompanyListOptionBar(_optionBar)
    End Get
  End Property
  Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
    Get
      ' Without a grid, no Return runs, so the property yields Nothing.
      If Not _grid Is Nothing Then
        Return GetMenuItem(_grid.ContextMenu, text)
      End If
    End Get
  End Property
  Public Sub HideMenuItem(ByVal Text As String)
    Dim mnu As MenuItem
    Dim sep As MenuItem
    If Not _grid Is Nothing Then
      ' Only the item is checked before hiding; sep is hidden only if it is non-Nothing after the
      ' call.
      mnu = GetMenuItem(_grid.ContextMenu, Text, sep)
      If Not mnu Is Nothing Then
        mnu.Visible = False
        If Not sep Is Nothing Then
          sep.Visible = False
        End If
      End If
    End If
  End Sub
End Class
Public Class clsCompanyListOptionBar
  Private _Bar As Object
  Private _optionsButton As Object
  Private _lookforBox As Object
  Private _includeSubCheckBox As Object
  Private _tagAllButton As Object
  Private _untagAllButton As Object
  Private _lookupSelectedButton As Object
  Private _omitSelectedButton As Object
  Private _editModeCheckBox As Object
  ''' <summary>
  ''' Items are sorted first by full type name, then by lowercase Name. Unmatched items are ignored,
  ''' and a later item with the same name replaces an earlier one.
  ''' </summary>
  Public Sub New(ByVal bar As Object)
    _Bar = bar
    If Not _Bar Is Nothing Then
      Dim cnt As Integer
      For cnt = 0 To _Bar.Items.Count - 1
        If _Bar.Items(cnt).GetType.ToString = "DevComponents.DotNetBar.ControlContainerItem" Then
          Select Case _Bar.Items(cnt).Name.ToLower
            Case "findcontainer"
              _lookforBox = _Bar.Items(cnt)
            Case "includesubcompaniescontainer"
              _includeSubCheckBox = _Bar.Items(cnt)
            Case "editmodecheckbox"
              _editModeCheckBox = _Bar.Items(cnt)
          End Select
        Else
          If _Bar.Items(cnt).GetType.ToString = "DevComponents.DotNetBar.ButtonItem" Then
            Select Case _Bar.Items(cnt).Name.ToLower
              ' The options button is found by this exact name, not by its caption.
              Case "item_336"
                _optionsButton = _Bar.Items(cnt)
            End Select
          End If
        End If
      Next
    End If
  End Sub
  Public ReadOnly Property EditModeCheckbox() As Object
    Get
      Return _editModeCheckBox
    End Get
  End Property
  Public ReadOnly Property LookForTextbox() As Object
    Get
      Return _lookforBox
    End Get
  End Property
  Public ReadOnly Property IncludeDivisionsCheckbox() As Object
    Get
      Return _includeSubCheckBox
    End Get
  End Property
  Public ReadOnly Property OptionsButton() As Object
    Get
      Return _optionsButton
    End Get
  End Property
End Class
