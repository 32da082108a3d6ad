' Finds and caches the DotNetBar toolbars of the running ACT application window, namely the main
' toolbar and one toolbar per view type, so other code can reach them. A view toolbar's caption
' differs with the installed regional version. ViewSpecificToolbar therefore first asks
' ACTFunctions for the regional version, then asks GetBarName for the matching caption. It passes
' that caption, with the Bar type name, to SearchLayout.ControlByNameAndType. Found bars are kept
' in fields so later reads skip the search, and every search runs against the application passed
' to the constructor.
Imports DevComponents.DotNetBar

Public Class ActTopWindow

    Private _ACTAPPL As Act.UI.ActApplication
    ''' <summary>
    ''' One cache slot per name in the ViewType enum: the declared upper bound is the enum's last
    ''' index, so an enum with 12 names gives slots 0 to 11. Slots are read and written with the
    ''' ViewType value as the index.
    ''' </summary>
    Private _SmallTopToolbar(System.Enum.GetNames(GetType(ACTFunctions.ViewType)).GetUpperBound(0)) As Bar
    ''' <summary>
    ''' Cached main toolbar, filled on the first read of BigTopToolbar.
    ''' </summary>
    Private _BigTopToolbar

    Private _Addon As FenmelixAddon

    ''' <summary>
    ''' With this constructor only the application is kept and _Addon stays Nothing.
    ''' </summary>
    Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication)
        _ACTAPPL = ACTAPPL
    End Sub

    Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal Addon As FenmelixAddon)
        _ACTAPPL = ACTAPPL
        _Addon = Addon
    End Sub

    Public ReadOnly Property ViewSpecificToolbar(ByVal ViewType As ACTFunctions.ViewType) As Bar
        Get
            ' A slot that is still Nothing is searched again on every read, so a toolbar that was
            ' not found before is picked up on a later read once the search returns it.
            If _SmallTopToolbar(ViewType) Is Nothing Then
                Dim WhichRegionalVersion As ACTFunctions.ActRegionalVersion = ACTFunctions.ActRegionalVersion.US
                ' The US value set above is replaced by whatever ACTFunctions reports for this
                ' application, and the caption chosen below depends on that result.
                WhichRegionalVersion = ACTFunctions.GetACTRegionalVersion(_ACTAPPL)
                ' The localized caption and the full Bar type name go to the search; for a German
                ' installation and ViewType.ContactList the name sent is "Symbolleiste
                ' Kontaktliste".
                _SmallTopToolbar(ViewType) = SearchLayout.ControlByNameAndType(GetBarName(WhichRegionalVersion, ViewType), "DevComponents.DotNetBar.Bar", _ACTAPPL)
            End If
            Return _SmallTopToolbar(ViewType)
        End Get
    End Property

    Public ReadOnly Property BigTopToolbar() As Bar
        Get
            ' The main toolbar is searched under the one fixed name "ACT! Toolbar" whatever the
            ' regional version.
            If _BigTopToolbar Is Nothing Then
                _BigTopToolbar = SearchLayout.ControlByNameAndType("ACT! Toolbar", "DevComponents.DotNetBar.Bar", _ACTAPPL)
            End If
            Return _BigTopToolbar
        End Get
    End Property

    ''' <summary>
    ''' Maps a view and a regional version to the toolbar caption used in that edition, with US and
    ''' UK sharing the English names. A view not listed returns Nothing at once. A listed view with
    ''' a regional version other than US, UK, D or FR also returns Nothing, because ControlName
    ''' keeps its initial value.
    ''' </summary>
    Private Function GetBarName(ByVal Reg As ACTFunctions.ActRegionalVersion, ByVal ViewType As ACTFunctions.ViewType) As String
        Dim ControlName As String = Nothing
        Select Case ViewType
            Case ACTFunctions.ViewType.ContactDetails
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        ControlName = "Contact Detail Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        ControlName = "Kontaktdetail-Symb."
                    Case ACTFunctions.ActRegionalVersion.FR
                        ControlName = "Barre d'outils Détails du contact"
                End Select
            Case ACTFunctions.ViewType.ContactList
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        ControlName = "Contact List Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        ControlName = "Symbolleiste Kontaktliste"
                    Case ACTFunctions.ActRegionalVersion.FR
                        ControlName = "Barre d'outils de liste des contacts"
                End Select
            Case ACTFunctions.ViewType.CompanyDetails
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        ControlName = "Company Detail Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        ControlName = "Firmendetails - Symbolleiste"
                    Case ACTFunctions.ActRegionalVersion.FR
                        ControlName = "Barre d'outils détails de la Société"
                End Select
            Case ACTFunctions.ViewType.CompanyList
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        ControlName = "Company List Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        ControlName = "Firmenliste - Symbolleiste"
                    Case ACTFunctions.ActRegionalVersion.FR
                        ControlName = "Barre d'outils liste des Sociétés"
                End Select
            Case ACTFunctions.ViewType.GroupDetails
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        ControlName = "Group Detail Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        ControlName = "Gruppendetail Symbolleiste"
                    Case ACTFunctions.ActRegionalVersion.FR
                        ControlName = "Barre d'outils Détails du groupe"
                End Select
            Case ACTFunctions.ViewType.GroupList
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        ControlName = "Group List Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        ControlName = "Gruppenliste Symbolleiste"
                    Case ACTFunctions.ActRegionalVersion.FR
                        ControlName = "Barre d'outils liste des groupes"
                End Select
            Case ACTFunctions.ViewType.OpportunityDetails
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        ControlName = "Opportunity Detail Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        ' Doubled quotes put literal quote marks into the caption, giving
                        ' Symbolleiste "Verkaufschancendetails".
                        ControlName = "Symbolleiste ""Verkaufschancendetails"""
                    Case ACTFunctions.ActRegionalVersion.FR
                        ControlName = "Barre d'outils des détails des opportunités"
                End Select
            Case ACTFunctions.ViewType.OpportunityList
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        ControlName = "Opportunity List Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        ControlName = "Verk.chancen-Symb."
                    Case ACTFunctions.ActRegionalVersion.FR
                        ControlName = "Outils Liste d'opportunités"
                End Select
            ' Dashboard, Calendar and ReportList do not follow the "X Toolbar" pattern; the
            ' English calendar bar, for example, is "CalendarToolbar" with no space.
            Case ACTFunctions.ViewType.Dashboard
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        ControlName = "Dashboard"
                    Case ACTFunctions.ActRegionalVersion.D
                        ControlName = "Cockpit"
                    Case ACTFunctions.ActRegionalVersion.FR
                        ControlName = "Tableau de bord"
                End Select
            Case ACTFunctions.ViewType.Calendar
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        ControlName = "CalendarToolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        ControlName = "Kalender-Symb."
                    Case ACTFunctions.ActRegionalVersion.FR
                        ControlName = "Barre d'outils Agendas"
                End Select
            Case ACTFunctions.ViewType.ReportList
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        ControlName = "Reports"
                    Case ACTFunctions.ActRegionalVersion.D
                        ControlName = "Berichte"
                    Case ACTFunctions.ActRegionalVersion.FR
                        ControlName = "Rapports"
                End Select
            Case ACTFunctions.ViewType.TaskList
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        ControlName = "Task List Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        ControlName = "Symbol. Aufgabenliste"
                    Case ACTFunctions.ActRegionalVersion.FR
                        ControlName = "Barre d'outils liste des tâches"
                End Select
            Case Else
                Return Nothing
        End Select
        Return ControlName
    End Function

End Class
