' Wraps the Groups tab page, which holds two sub-controls named groupsCtrl and companiesCtrl, each
' with its own grid and toolstrip. Every property first finds the named sub-control in the page,
' then searches only inside it for the ActFlexGrid or ToolStrip type. Nothing is cached, and a
' missing sub-control yields Nothing.
Imports Fenmelix.ACTExpo

Public Class TabGroups
    Dim _Tab As TabPage

    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab
    End Sub

    ''' <summary>
    ''' Limiting the search to groupsCtrl picks the grid that belongs to the groups part of the
    ''' page; CompanyGrid does the same with companiesCtrl.
    ''' </summary>
    Public ReadOnly Property GroupGrid() As Object 'Act.Shared.Windows.Forms.ActFlexGrid
        Get
            Dim TheGrid As Object ' Act.Shared.Windows.Forms.ActFlexGrid
            Dim GroupsCtrl As Object

            GroupsCtrl = ACTExpo.SearchLayout.ControlByName("groupsCtrl", _Tab)
            If Not GroupsCtrl Is Nothing Then
                TheGrid = ACTExpo.SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", GroupsCtrl)
                Return TheGrid
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property CompanyGrid() As Object 'As Act.Shared.Windows.Forms.ActFlexGrid
        Get
            Dim TheGrid As Object ' Act.Shared.Windows.Forms.ActFlexGrid
            Dim CompaniesCtrl As Object

            CompaniesCtrl = ACTExpo.SearchLayout.ControlByName("companiesCtrl", _Tab)
            If Not CompaniesCtrl Is Nothing Then
                TheGrid = ACTExpo.SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", CompaniesCtrl)
                Return TheGrid
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Toolstrip inside groupsCtrl; CompanyToolstrip does the same with companiesCtrl.
    ''' </summary>
    Public ReadOnly Property GroupToolstrip() As ToolStrip
        Get
            Dim GroupsCtrl As Object

            GroupsCtrl = ACTExpo.SearchLayout.ControlByName("groupsCtrl", _Tab)
            If Not GroupsCtrl Is Nothing Then
                Return ACTExpo.SearchLayout.ControlByType("System.Windows.Forms.ToolStrip", GroupsCtrl)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property CompanyToolstrip() As ToolStrip
        Get
            Dim CompaniesCtrl As Object

            CompaniesCtrl = ACTExpo.SearchLayout.ControlByName("companiesCtrl", _Tab)
            If Not CompaniesCtrl Is Nothing Then
                Return ACTExpo.SearchLayout.ControlByType("System.Windows.Forms.ToolStrip", CompaniesCtrl)
            Else
                Return Nothing
            End If
        End Get
    End Property


End Class
