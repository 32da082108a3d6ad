' Wraps a host details view and finds its parts by control name or type name through
' ACTExpo.SearchLayout. The constructor finds the tab control once. Each tab property then looks
' up its page inside that control on first read and caches a wrapper (TabContacts, TabNotes,
' ActTab and so on) in a field. Field-control lists are found by building a type name from the
' view's main entity type, and the default FieldList property merges several kinds through
' GetList. GridToolStripPairs walks every tab page and pairs each grid with its toolstrip.
Imports Act.UI
Imports Fenmelix.ACTExpo
Imports System.Windows.Forms

Public Class DetailsView
    ''' <summary>
    ''' The host view that every search in this class starts from; it is set once in the
    ''' constructor.
    ''' </summary>
    Private _DetailsView As IView
    ''' <summary>
    ''' These are held as Object, so members such as Controls and TabPages on _TabControl are
    ''' resolved at run time through late binding.
    ''' </summary>
    Private _PanelDetail, _TabControl As Object
    ''' <summary>
    ''' Lists of FieldControl, one per kind of field control, read back by the matching list
    ''' properties below.
    ''' </summary>
    Private _AllFieldList, _TextFieldList, _MemoFieldList, _CheckboxFieldList, _PictureFieldList, _RecordManagerField As List(Of FieldControl)

    ''' <summary>
    ''' Typed tab wrappers built on demand by the properties below. Each stays Nothing until its
    ''' property is first read.
    ''' </summary>
    Private _ContactTabs As TabContacts
    Private _GroupsTab As TabGroups
    Private _ProductsTab As TabProducts
    Private _NotesTab As TabNotes
    Private _HistoryTab As TabHistory
    Private _LibraryTab As TabLibrary
    Private _ActivitiesTab As TabActivities
    Private _WebInfoTab As TabWebInfo
    Private _OppTab As TabOpportunities
    ''' <summary>
    ''' Plain ActTab wrappers are kept apart from the typed wrappers above, so one page (for example
    ''' notesTab) can have both a TabNotes and an ActTab over it, each cached on its own.
    ''' </summary>
    Private _ContactActTab, _GroupsActTab, _ProductsActTab, _NotesActTab, _HistoryActTab, _LibraryActTab, _ActivitiesActTab, _WebInfoActTab, _OppActTab As ActTab
    Private _SecondaryContactsTab, _RelationshipsTab As ActTab
    ''' <summary>
    ''' Cached results of NotSystemTabPages and SystemTabPages.
    ''' </summary>
    Private _NotSystemTabs() As TabPage
    Private _SystemTabs() As TabPage

    ''' <summary>
    ''' Only the tab control is looked up here, by the name "Tabs" together with the host's
    ''' tab-control type name. Every tab property below searches inside the result.
    ''' </summary>
    Public Sub New(ByVal DetailsView As IView)
        _DetailsView = DetailsView
        _TabControl = ACTExpo.SearchLayout.ControlByNameAndType("Tabs", "Act.UI.TabPage.ActTabControl", _DetailsView)
    End Sub
    Public ReadOnly Property View() As IView
        Get
            Return _DetailsView
        End Get
    End Property
    ''' <summary>
    ''' Found by name on first read and then cached. If the search gives Nothing, the next read
    ''' searches again.
    ''' </summary>
    Public ReadOnly Property PanelDetail() As Control
        Get
            If _PanelDetail Is Nothing Then _PanelDetail = ACTExpo.SearchLayout.ControlByName("PanelDetail", _DetailsView)
            Return _PanelDetail
        End Get
    End Property

    ''' <summary>
    ''' Every tab property follows this pattern: on first read it looks the page up by control name
    ''' inside _TabControl, wraps it and caches the wrapper, so later reads return the same
    ''' instance. The wrapper is cached even when no page was found, so a missing page is not
    ''' searched for a second time.
    ''' </summary>
    Public ReadOnly Property ContactsTab() As TabContacts
        Get
            If _ContactTabs Is Nothing Then _ContactTabs = New TabContacts(ACTExpo.SearchLayout.ControlByName("contactsTab", _TabControl))
            Return _ContactTabs
        End Get
    End Property
    Public ReadOnly Property GroupsTab() As TabGroups
        Get
            If _GroupsTab Is Nothing Then _GroupsTab = New TabGroups(ACTExpo.SearchLayout.ControlByName("groupsTab", _TabControl))
            Return _GroupsTab
        End Get
    End Property
    Public ReadOnly Property ProductsTab() As TabProducts
        Get
            If _ProductsTab Is Nothing Then _ProductsTab = New TabProducts(ACTExpo.SearchLayout.ControlByName("productsTab", _TabControl))
            Return _ProductsTab
        End Get
    End Property
    Public ReadOnly Property NotesTab() As TabNotes
        Get
            If _NotesTab Is Nothing Then _NotesTab = New TabNotes(ACTExpo.SearchLayout.ControlByName("notesTab", _TabControl))
            Return _NotesTab
        End Get
    End Property
    ''' <summary>
    ''' Wraps the same notesTab page as NotesTab, but as a plain ActTab cached in its own field.
    ''' </summary>
    Public ReadOnly Property NotesActTab() As ActTab
        Get
            If _NotesActTab Is Nothing Then _NotesActTab = New ActTab(ACTExpo.SearchLayout.ControlByName("notesTab", _TabControl))
            Return _NotesActTab
        End Get
    End Property
    Public ReadOnly Property HistoryTab() As TabHistory
        Get
            If _HistoryTab Is Nothing Then _HistoryTab = New TabHistory(ACTExpo.SearchLayout.ControlByName("historyTab", _TabControl))
            Return _HistoryTab
        End Get
    End Property
    Public ReadOnly Property HistoryActTab() As ActTab
        Get
            If _HistoryActTab Is Nothing Then _HistoryActTab = New ActTab(ACTExpo.SearchLayout.ControlByName("historyTab", _TabControl))
            Return _HistoryActTab
        End Get
    End Property
    Public ReadOnly Property LibraryTab() As TabLibrary
        Get
            If _LibraryTab Is Nothing Then _LibraryTab = New TabLibrary(ACTExpo.SearchLayout.ControlByName("libraryTab", _TabControl))
            Return _LibraryTab
        End Get
    End Property
    Public ReadOnly Property ActivitiesTab() As TabActivities
        Get
            If _ActivitiesTab Is Nothing Then _ActivitiesTab = New TabActivities(ACTExpo.SearchLayout.ControlByName("activitiesTab", _TabControl))
            Return _ActivitiesTab
        End Get
    End Property
    Public ReadOnly Property ActivitiesActTab() As ActTab
        Get
            If _ActivitiesActTab Is Nothing Then _ActivitiesActTab = New ActTab(ACTExpo.SearchLayout.ControlByName("activitiesTab", _TabControl))
            Return _ActivitiesActTab
        End Get
    End Property
    ''' <summary>
    ''' The web info page's control name is webContextTab.
    ''' </summary>
    Public ReadOnly Property WebInfoTab() As TabWebInfo
        Get
            If _WebInfoTab Is Nothing Then _WebInfoTab = New TabWebInfo(ACTExpo.SearchLayout.ControlByName("webContextTab", _TabControl))
            Return _WebInfoTab
        End Get
    End Property
    ''' <summary>
    ''' The secondary contacts page is named secondaryTab; RelationshipsActTab below looks for
    ''' contactAssociationTab.
    ''' </summary>
    Public ReadOnly Property SecondaryContactsActTab() As ActTab
        Get
            If _SecondaryContactsTab Is Nothing Then _SecondaryContactsTab = New ActTab(ACTExpo.SearchLayout.ControlByName("secondaryTab", _TabControl))
            Return _SecondaryContactsTab
        End Get
    End Property
    Public ReadOnly Property RelationshipsActTab() As ActTab
        Get
            If _RelationshipsTab Is Nothing Then _RelationshipsTab = New ActTab(ACTExpo.SearchLayout.ControlByName("contactAssociationTab", _TabControl))
            Return _RelationshipsTab
        End Get
    End Property

    Public ReadOnly Property OpportunityTab() As TabOpportunities
        Get
            If _OppTab Is Nothing Then _OppTab = New TabOpportunities(ACTExpo.SearchLayout.ControlByName("opportunityTab", _TabControl))
            Return _OppTab
        End Get
    End Property
    Public ReadOnly Property OpportunityActTab() As ActTab
        Get
            If _OppActTab Is Nothing Then _OppActTab = New ActTab(ACTExpo.SearchLayout.ControlByName("opportunityTab", _TabControl))
            Return _OppActTab
        End Get
    End Property

    ''' <summary>
    ''' Leaves the filtering to SearchLayout.NotSystemTabPages and caches the array once a
    ''' non-Nothing result comes back.
    ''' </summary>
    Public ReadOnly Property NotSystemTabPages() As TabPage()
        Get
            If _NotSystemTabs Is Nothing Then _NotSystemTabs = ACTExpo.SearchLayout.NotSystemTabPages(_TabControl)
            Return _NotSystemTabs
        End Get
    End Property

    ''' <summary>
    ''' Collects the pages of _TabControl whose run-time type name is exactly
    ''' Act.UI.TabPage.ActTabPage, so derived types do not match. The property has no declared type,
    ''' so it returns Object. With no tab control or no matching page, the cache stays Nothing, the
    ''' scan runs again on the next read, and Nothing is returned.
    ''' </summary>
    Public ReadOnly Property SystemTabPages()
        Get
            If _SystemTabs Is Nothing Then
                If Not _TabControl Is Nothing Then
                    For Each ctrl In _TabControl.Controls
                        If ctrl.GetType.ToString = "Act.UI.TabPage.ActTabPage" Then
                            If _SystemTabs Is Nothing Then
                                ' The array grows by one slot per match. The first match creates
                                ' bounds 0 to 0; each later match uses ReDim Preserve to reach one
                                ' past the upper bound and stores the page there. Three matches
                                ' therefore give indices 0, 1 and 2, in the order of the controls.
                                ReDim _SystemTabs(0)
                                _SystemTabs(0) = ctrl
                            Else
                                ReDim Preserve _SystemTabs(_SystemTabs.GetUpperBound(0) + 1)
                                _SystemTabs(_SystemTabs.GetUpperBound(0)) = ctrl
                            End If
                        End If
                    Next
                End If
            End If
            Return _SystemTabs
        End Get
    End Property
    ''' <summary>
    ''' Not cached: each read runs a new search of _TabControl using the TabPage type name.
    ''' </summary>
    Public ReadOnly Property FieldInTabs() As List(Of FieldControl)
        Get
            Return ACTExpo.SearchLayout.FieldControlsByType("System.Windows.Forms.TabPage", _TabControl)
        End Get
    End Property
    ''' <summary>
    ''' Recomputed from the host view on every read. The list properties below use it both to pick a
    ''' branch and to build the control type name.
    ''' </summary>
    Public ReadOnly Property Type() As ACTFunctions.TableType
        Get
            Return ACTFunctions.GetMainEntityTypeFromView(_DetailsView)
        End Get
    End Property
    ''' <summary>
    ''' Entity types with no branch below give Nothing.
    ''' </summary>
    Public ReadOnly Property TextFieldList() As List(Of FieldControl)
        Get
            If _TextFieldList Is Nothing Then
                Select Case Type
                    ' Select Case runs only the first matching Case, so Contact is handled here
                    ' together with NUTable.
                    Case ACTFunctions.TableType.NUTable, ACTFunctions.TableType.Contact
                        ' The host's contact layout fields are NuPicklistControls.
                        Return ACTExpo.SearchLayout.FieldControlsByType("Act.UI.PickList.NuPicklistControl", _DetailsView)
                    Case ACTFunctions.TableType.Contact, ACTFunctions.TableType.Company, ACTFunctions.TableType.Group, ACTFunctions.TableType.Opportunity, ACTFunctions.TableType.Product, ACTFunctions.TableType.Promotion, ACTFunctions.TableType.Quote
                        ' The control type name is built from the entity type's enum name. For
                        ' example, Company gives "Act.UI.PickList.CompanyPicklistControl".
                        Return ACTExpo.SearchLayout.FieldControlsByType("Act.UI.PickList." & Type.ToString & "PicklistControl", _DetailsView)
                    Case Else
                        Return Nothing
                End Select
            Else
                Return _TextFieldList
            End If
        End Get
    End Property

    ''' <summary>
    ''' For the four entity types listed, this searches for
    ''' Act.Framework.ComponentModel.&lt;Type&gt;CheckBox. For example, Group gives
    ''' Act.Framework.ComponentModel.GroupCheckBox. Other types give Nothing.
    ''' </summary>
    Public ReadOnly Property CheckboxFieldList() As List(Of FieldControl)
        Get
            If _CheckboxFieldList Is Nothing Then
                Select Case Type
                    Case ACTFunctions.TableType.Contact, ACTFunctions.TableType.Company, ACTFunctions.TableType.Group, ACTFunctions.TableType.Opportunity
                        Return ACTExpo.SearchLayout.FieldControlsByType("Act.Framework.ComponentModel." & Type.ToString & "CheckBox", _DetailsView)
                    Case Else
                        Return Nothing
                End Select
            Else
                Return _CheckboxFieldList
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same entity types as CheckboxFieldList but with the MemoControl suffix. For example,
    ''' Opportunity gives Act.Framework.ComponentModel.OpportunityMemoControl.
    ''' </summary>
    Public ReadOnly Property MemoFieldList() As List(Of FieldControl)
        Get
            If _CheckboxFieldList Is Nothing Then
                Select Case Type
                    Case ACTFunctions.TableType.Contact, ACTFunctions.TableType.Company, ACTFunctions.TableType.Group, ACTFunctions.TableType.Opportunity
                        Return ACTExpo.SearchLayout.FieldControlsByType("Act.Framework.ComponentModel." & Type.ToString & "MemoControl", _DetailsView)
                    Case Else
                        Return Nothing
                End Select
            Else
                Return _CheckboxFieldList
            End If
        End Get
    End Property
    ''' <summary>
    ''' PictureBox suffix with the same four entity types. For example, Contact gives
    ''' Act.Framework.ComponentModel.ContactPictureBox.
    ''' </summary>
    Public ReadOnly Property PictureFieldList() As List(Of FieldControl)
        Get
            If _PictureFieldList Is Nothing Then
                Select Case Type
                    Case ACTFunctions.TableType.Contact, ACTFunctions.TableType.Company, ACTFunctions.TableType.Group, ACTFunctions.TableType.Opportunity
                        Return ACTExpo.SearchLayout.FieldControlsByType("Act.Framework.ComponentModel." & Type.ToString & "PictureBox", _DetailsView)
                    Case Else
                        Return Nothing
                End Select
            Else
                Return _PictureFieldList
            End If
        End Get
    End Property
    ''' <summary>
    ''' For the four entity types, the search result is stored in _RecordManagerField, so later
    ''' reads skip the search. Other types return Nothing and store nothing.
    ''' </summary>
    Public ReadOnly Property RecordManagerSelectorList() As List(Of FieldControl)
        Get
            If _RecordManagerField Is Nothing Then
                Select Case Type
                    Case ACTFunctions.TableType.Contact, ACTFunctions.TableType.Company, ACTFunctions.TableType.Group, ACTFunctions.TableType.Opportunity
                        Dim myList As List(Of FieldControl) = ACTExpo.SearchLayout.FieldControlsByType("Act.Framework.ComponentModel." & Type.ToString & "RecordManagerSelector", _DetailsView)
                        _RecordManagerField = myList
                    Case Else
                        Return Nothing
                End Select
            End If
            Return _RecordManagerField
        End Get
    End Property

    ''' <summary>
    ''' Default property that merges the lists for the requested kinds in array order, and gives
    ''' Nothing for a Nothing array. With a single kind, GetList's own list is returned as it is,
    ''' not a copy. With two or more kinds, the first list is copied, or started empty if it is
    ''' Nothing, and the rest are appended. For example, {SingleControl, PictureControl} yields the
    ''' text fields followed by the picture fields.
    ''' </summary>
    Default Public ReadOnly Property FieldList(ByVal Types() As FieldControl.Type) As List(Of FieldControl)
        Get
            If Types Is Nothing Then Return Nothing
            Dim Lists(Types.GetUpperBound(0)) As List(Of FieldControl)
            Dim i As Integer

            For i = 0 To Types.GetUpperBound(0)
                Lists(i) = GetList(Types(i))
            Next
            ' Copying first means AddRange never grows a list that a list property cached or
            ' handed out.
            If Types.GetUpperBound(0) > 0 Then Lists(0) = If(Lists(0) Is Nothing, New List(Of FieldControl), New List(Of FieldControl)(Lists(0)))
            For i = 1 To Types.GetUpperBound(0)
                ' Later lists are appended into a copy of the first kind's list, which is the one
                ' returned. Kinds yielding Nothing are skipped.
                If Not Lists(i) Is Nothing Then Lists(0).AddRange(Lists(i))
            Next

            Return Lists(0)

        End Get
    End Property

    ''' <summary>
    ''' Maps each FieldControl kind to its list property; any other kind gives Nothing.
    ''' </summary>
    Private Function GetList(t As FieldControl.Type) As List(Of FieldControl)
        Select Case t
            Case FieldControl.Type.SingleControl
                Return TextFieldList
            Case FieldControl.Type.CheckboxControl
                Return CheckboxFieldList
            Case FieldControl.Type.MemoControl
                Return MemoFieldList
            Case FieldControl.Type.PictureControl
                Return PictureFieldList
            Case FieldControl.Type.RoleSelectionControl
                Return RecordManagerSelectorList
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' The control found by the constructor, exposed untyped; GridToolStripPairs reads TabPages
    ''' from it through late binding.
    ''' </summary>
    Public ReadOnly Property TabControl() As Object
        Get
            Return _TabControl
        End Get
    End Property

    ''' <summary>
    ''' Walks every page of the tab control. Each page holding an ActFlexGrid adds one pair: the
    ''' page name, the grid, and whatever the ToolStrip search on that page returns, which may be
    ''' Nothing. Pages without a grid add nothing, so an empty list means no page held a grid.
    ''' </summary>
    Public Function GridToolStripPairs() As List(Of GridToolStripPair)
        Dim RetList As List(Of GridToolStripPair) = New List(Of GridToolStripPair)
        Dim TheGrid As Object
        Dim ToolStrip As ToolStrip
        Dim tab As TabPage

        ' TabPages is resolved at run time on the Object-typed control, and each entry is assigned
        ' to a TabPage variable.
        For Each tab In Me.TabControl.TabPages
            TheGrid = ACTExpo.SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", tab)
            ToolStrip = Nothing
            If Not TheGrid Is Nothing Then
                ToolStrip = ACTExpo.SearchLayout.ControlByType("System.Windows.Forms.ToolStrip", tab)
                RetList.Add(New GridToolStripPair(tab.Name, TheGrid, ToolStrip))
            End If
        Next
        Return RetList
    End Function
End Class
