' Wraps a tab page that hosts a company opportunity view, finding its page control, flex grid and
' command bar by comparing runtime type names, then picking out three command items by lowercase
' name. All lookups run once in the constructor, and the properties return what was found, or
' Nothing where nothing matched. The grid's context menu is searched by item text through
' modGeneral.GetMenuItem to fetch or hide entries. The fields are typed Object, so members such as
' Controls and Items are resolved at run time.
Imports Fenmelix.ActUI.modGeneral
Imports System.Windows.Forms
Imports Act.UI.Companies

Public Class CpyOpportunitiesTab
    Dim _Tab As TabPage
    Dim _Page As Object
    Dim _grid As Object
    Dim _filterBar As Object
    Dim _selectUserButton As Object
    Dim _newOppButton As Object
    Dim _optionsButton As Object

    Sub New(ByVal oppTab As TabPage)
        _Tab = oppTab

        Dim i As Integer

        For i = 0 To _Tab.Controls.Count - 1
            ' Matches on the full type name string, and the first match wins because of Exit For.
            If _Tab.Controls.Item(i).GetType.ToString = "Act.UI.Companies.Views.CompanyOpportunityPage" Then
                _Page = _Tab.Controls.Item(i)
                Exit For
            End If
        Next

        ' No Exit For here, so a later matching control overwrites an earlier one. A DockSite's
        ' Bar and a Panel's ToolStrip both feed _filterBar, so whichever comes later in the
        ' control order is kept.
        For i = 0 To _Page.Controls.Count - 1
            If _Page.Controls.Item(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls.Item(i)
            ElseIf _Page.Controls.Item(i).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                Dim k As Integer

                For k = 0 To _Page.Controls.Item(i).Controls.Count - 1
                    If _Page.Controls.Item(i).Controls.Item(k).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                        _filterBar = _Page.Controls.Item(i).Controls.Item(k)
                    End If
                Next
            ElseIf _Page.Controls.Item(i).GetType.ToString = "System.Windows.Forms.Panel" Then
                Dim k As Integer

                For k = 0 To _Page.Controls.Item(i).Controls.Count - 1
                    If _Page.Controls.Item(i).Controls.Item(k).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                        _filterBar = _Page.Controls.Item(i).controls.Item(k)
                    End If
                Next

            End If
        Next

        'Finding Select User Button/Item
        'Finding New Opportunity Button/Item
        'Finding Options Button/Item
        Try
            ' Items is bound at run time, so the loop works with whichever bar kind was found. Any
            ' exception is swallowed, leaving the buttons not yet assigned as Nothing.
            If _filterBar IsNot Nothing Then
                For i = 0 To _filterBar.Items.Count - 1
                    ' Lowercasing makes the match case-insensitive, e.g. "OptionsButton" matches
                    ' "optionsbutton".
                    Select Case _filterBar.Items(i).Name.ToLower
                        Case "selectuseritem", "selectuserbutton"
                            _selectUserButton = _filterBar.Items(i)

                        Case "newopportunityitem", "newopportunitybutton1"
                            _newOppButton = _filterBar.Items(i)
                        Case "optionsitem", "optionsbutton"
                            _optionsButton = _filterBar.Items(i)

                    End Select
                Next
            End If
        Catch ex As Exception

        End Try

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

    Public ReadOnly Property SelectUserButton As Object
        Get
            Return _selectUserButton
        End Get
    End Property

    Public ReadOnly Property NewOppButton As Object
        Get
            Return _newOppButton
        End Get
    End Property

    Public ReadOnly Property OptionsButton As Object
        Get
            Return _optionsButton
        End Get
    End Property

    ''' <summary>
    ''' As the default property, it lets callers write tab("text"), and it gives Nothing when no
    ''' grid was found.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get

            If _grid IsNot Nothing Then
                Return modGeneral.GetMenuItem(_grid.ContextMenu, text)
            End If
            Return Nothing

        End Get

    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        ' itm2 starts as Nothing and is hidden only if GetMenuItem sets it.
        Dim itm As MenuItem, itm2 As MenuItem
        If _grid IsNot Nothing Then
            itm = modGeneral.GetMenuItem(_grid.ContextMenu, Text, itm2)

            If itm IsNot Nothing Then
                itm.Visible = False
                If itm2 IsNot Nothing Then
                    itm2.Visible = False
                End If

            End If

        End If
    End Sub

End Class
