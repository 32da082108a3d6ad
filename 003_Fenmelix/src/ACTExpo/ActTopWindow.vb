' Looks up the host application's toolbars by name and by the type "DevComponents.DotNetBar.Bar"
' through SearchLayout.ControlByNameAndType, and keeps each one it finds for later calls. The
' default indexed property reads the regional version from the application and passes it with a
' view type to GetBarName, which picks the localized bar name to search for. BigTopToolbar
' searches for one fixed name instead. Both properties search only on access, and their fields are
' written only when they are still Nothing, so a found bar stays cached for the life of the
' instance.
Namespace ACTExpo
''' <summary>
''' Finds the product's toolbars by their localized names through SearchLayout and caches each bar
''' once it is found.
''' </summary>
Public Class ActTopWindow
    ''' <summary>
    ''' Application handle passed to GetACTRegionalVersion and to every SearchLayout search. It must
    ''' be set through a constructor before either property is read.
    ''' </summary>
    Private _ACTAPPL As Act.UI.ActApplication
    ''' <summary>
    ''' One slot for each ViewType name, indexed by the enum value. This assumes the values run
    ''' 0..n-1 with no gaps.
    ''' </summary>
    Private _SmallTopToolbar(CInt(System.Enum.GetNames(GetType(ACTFunctions.ViewType)).GetUpperBound(0))) As DevComponents.DotNetBar.Bar
    ''' <summary>
    ''' Declared without a type, so it is an Object and is converted to Bar when the property
    ''' returns it.
    ''' </summary>
    Private _BigTopToolbar
    ''' <summary>
    ''' Set only by the two-argument constructor and not read anywhere in this class.
    ''' </summary>
    Private _Addon As FenmelixAddon


    ''' <summary>
    ''' Leaves _Addon as Nothing.
    ''' </summary>
    Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication)
        _ACTAPPL = ACTAPPL
    End Sub

    ''' <summary>
    ''' Same as the one-argument constructor, but also keeps the add-on reference.
    ''' </summary>
    Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal Addon As FenmelixAddon)
        _ACTAPPL = ACTAPPL
        _Addon = Addon
    End Sub

    ''' <summary>
    ''' Marked Default, so callers can write instance(viewType) instead of naming the property. The
    ''' enum value is used directly as the array index. A value above the array's upper bound raises
    ''' IndexOutOfRangeException instead of returning Nothing.
    ''' </summary>
    Default Public ReadOnly Property ViewSpecificToolbar(ByVal ViewType As ACTFunctions.ViewType) As DevComponents.DotNetBar.Bar
        Get
            ' Only a found bar is cached. A search that returns Nothing is repeated on every
            ' access.
            If _SmallTopToolbar(ViewType) Is Nothing Then
                ' The US initializer is replaced at once by the result of the next line.
                Dim ActReg As ACTFunctions.ActRegionalVersion = ACTFunctions.ActRegionalVersion.US
                ' The region is read only when the slot is empty. Once a bar is cached, later
                ' changes to the region do not change which bar is returned.
                ActReg = ACTFunctions.GetACTRegionalVersion(_ACTAPPL)
                ' GetBarName returns Nothing for any region or view type it does not list.
                _SmallTopToolbar(ViewType) = SearchLayout.ControlByNameAndType(GetBarName(ActReg, ViewType), "DevComponents.DotNetBar.Bar", _ACTAPPL)
            End If
            ' Returns the cached bar, or Nothing when the search found no match.
            Return _SmallTopToolbar(ViewType)
        End Get
    End Property

    ''' <summary>
    ''' Takes no view argument, so there is a single cache slot. It is independent of the per-view
    ''' array and of the region.
    ''' </summary>
    Public ReadOnly Property BigTopToolbar() As DevComponents.DotNetBar.Bar
        Get
            ' The field is an Object, so this test works without a conversion. A failed search
            ' leaves it Nothing and the search runs again on the next read.
            If _BigTopToolbar Is Nothing Then
                ' The same name is searched for in every regional version.
                _BigTopToolbar = SearchLayout.ControlByNameAndType("ACT! Toolbar", "DevComponents.DotNetBar.Bar", _ACTAPPL)
            End If

            Return _BigTopToolbar
        End Get
    End Property

    ''' <summary>
    ''' The names must exactly match the bar names the product uses for that region. UK uses the US
    ''' names. The doubled quotes in the German opportunity-detail name produce literal quote
    ''' characters.
    ''' </summary>
    Private Function GetBarName(ByVal Reg As ACTFunctions.ActRegionalVersion, ByVal ViewType As ACTFunctions.ViewType) As String
        ' Two levels of Select: the outer one chooses the view and the inner one chooses the
        ' region. A listed view with a region other than US, UK, D or FR matches no inner Case and
        ' falls through to End Function, which returns Nothing for a String. For example,
        ' ContactDetails with such a region gives Nothing, so the property searches with a Nothing
        ' name.
        Select Case ViewType
            Case ACTFunctions.ViewType.ContactDetails
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        Return "Contact Detail Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        Return "Kontaktdetail-Symb."
                    Case ACTFunctions.ActRegionalVersion.FR
                        Return "Barre d'outils Détails du contact"
                End Select
            Case ACTFunctions.ViewType.ContactList
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        Return "Contact List Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        Return "Symbolleiste Kontaktliste"
                    Case ACTFunctions.ActRegionalVersion.FR
                        Return "Barre d'outils de liste des contacts"
                End Select
            Case ACTFunctions.ViewType.CompanyDetails
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        Return "Company Detail Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        Return "Firmendetails - Symbolleiste"
                    Case ACTFunctions.ActRegionalVersion.FR
                        Return "Barre d'outils détails de la Société"
                End Select
            Case ACTFunctions.ViewType.CompanyList
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        Return "Company List Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        Return "Firmenliste - Symbolleiste"
                    Case ACTFunctions.ActRegionalVersion.FR
                        Return "Barre d'outils liste des Sociétés"
                End Select
            Case ACTFunctions.ViewType.GroupDetails
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        Return "Group Detail Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        Return "Gruppendetail Symbolleiste"
                    Case ACTFunctions.ActRegionalVersion.FR
                        Return "Barre d'outils Détails du groupe"
                End Select
            Case ACTFunctions.ViewType.GroupList
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        Return "Group List Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        Return "Gruppenliste Symbolleiste"
                    Case ACTFunctions.ActRegionalVersion.FR
                        Return "Barre d'outils liste des groupes"
                End Select
            Case ACTFunctions.ViewType.OpportunityDetails
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        Return "Opportunity Detail Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        Return "Symbolleiste ""Verkaufschancendetails"""
                    Case ACTFunctions.ActRegionalVersion.FR
                        Return "Barre d'outils des détails des opportunités"
                End Select
            Case ACTFunctions.ViewType.OpportunityList
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        Return "Opportunity List Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        Return "Verk.chancen-Symb."
                    Case ACTFunctions.ActRegionalVersion.FR
                        Return "Outils Liste d'opportunités"
                End Select
            ' Unlike most views, these names do not end in "Toolbar" (Dashboard, Cockpit, Tableau
            ' de bord). The search needs the exact name, so they cannot be built from a shared
            ' pattern.
            Case ACTFunctions.ViewType.Dashboard
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        Return "Dashboard"
                    Case ACTFunctions.ActRegionalVersion.D
                        Return "Cockpit"
                    Case ACTFunctions.ActRegionalVersion.FR
                        Return "Tableau de bord"
                End Select
            Case ACTFunctions.ViewType.Calendar
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        Return "Calendar Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        Return "Kalender-Symb."
                    Case ACTFunctions.ActRegionalVersion.FR
                        Return "Barre d'outils Agendas"
                End Select

            ' The report list bar is named after the view alone: Reports, Berichte or Rapports.
            Case ACTFunctions.ViewType.ReportList
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        Return "Reports"
                    Case ACTFunctions.ActRegionalVersion.D
                        Return "Berichte"
                    Case ACTFunctions.ActRegionalVersion.FR
                        Return "Rapports"
                End Select
            Case ACTFunctions.ViewType.TaskList
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        Return "Task List Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        Return "Symbol. Aufgabenliste"
                    Case ACTFunctions.ActRegionalVersion.FR
                        Return "Barre d'outils liste des tâches"
                End Select

            Case ACTFunctions.ViewType.HistoryList
                Select Case Reg
                    Case ACTFunctions.ActRegionalVersion.US, ACTFunctions.ActRegionalVersion.UK
                        Return "History List Toolbar"
                    Case ACTFunctions.ActRegionalVersion.D
                        Return "Symbolleiste Historienliste"
                    Case ACTFunctions.ActRegionalVersion.FR
                        Return "Barre d'outils liste des historiques"
                End Select
            ' Any view type not listed above gets Nothing whatever the region. Its slot then stays
            ' empty, so every read of it searches again.
            Case Else
                Return Nothing
        End Select

    End Function

End Class
End Namespace
