' Watches the layout drop-down on the Contact, Company, Group and Opportunity view toolbars and
' re-raises each selection change as one LayoutChanged event carrying the chosen layout name and
' view type. Subscribing to the application's ViewLoaded in the constructor is what starts things.
' Each time a view loads, the matching combo is looked up once on that view's toolbar and stored
' in a WithEvents field, which hooks its SelectedIndexChanged handler. Until a view of a given
' type has loaded, no change from that view is reported.
Imports Fenmelix.ACTExpo
Imports Act.UI
Imports DevComponents.DotNetBar
Public Class LayoutChangeMonitor

    ''' <summary>
    ''' Raised after the user picks a different entry in a captured layout combo; sender is the
    ''' combo itself.
    ''' </summary>
    Public Event LayoutChanged(ByVal sender As Object, ByVal e As LayoutChangeMonitorEventArgs)

    ''' <summary>
    ''' Created on first use by ACTTopWindow() and then reused for every later view load.
    ''' </summary>
    Private _ACTTopWindow As ACTTopWindow
    Private _ACTAPPL As ActApplication

    Public Sub New(ByVal ACTAPPL As ActApplication)
        _ACTAPPL = ACTAPPL
        AddHandler _ACTAPPL.ViewLoaded, AddressOf ViewLoaded
    End Sub

    Private Function ACTTopWindow() As ACTTopWindow
        If _ACTTopWindow Is Nothing Then _ACTTopWindow = New ACTTopWindow(_ACTAPPL)
        Return _ACTTopWindow
    End Function

    ''' <summary>
    ''' Assigning these WithEvents fields is what attaches the Handles clauses below. Each stays
    ''' Nothing until its view first loads, and once set it is never replaced, so a later load of
    ''' the same view skips the toolbar search.
    ''' </summary>
    Private WithEvents cboContactLayoutChange As ComboBox
    Private WithEvents cboCompanyLayoutChange As ComboBox
    Private WithEvents cboGroupLayoutChange As ComboBox
    Private WithEvents cboOppLayoutChange As ComboBox

    ''' <summary>
    ''' Finds the loaded view's type and, for the four handled types, scans that view's own toolbar
    ''' for the first ComboBoxEx control, taken as the layout selector. Other view types fall
    ''' through the Select and nothing is captured. If the toolbar is missing or holds no
    ''' ComboBoxEx, the field stays Nothing and the search runs again on the next load of that view.
    ''' </summary>
    Private Sub ViewLoaded(ByVal sender As Object, ByVal e As ViewEventArgs)
        Dim viewTabName As ACTFunctions.ViewType
        viewTabName = ACTFunctions.GetViewType(e.View)
        Select Case viewTabName
            Case ACTFunctions.ViewType.Contact
                If cboContactLayoutChange Is Nothing Then
                    If ACTTopWindow() Is Nothing = False Then
                        Dim b As Bar = ACTTopWindow.ViewSpecificToolbar(viewTabName)
                        If b Is Nothing = False Then
                            For Each c As Control In b.Controls
                                If TypeOf (c) Is DevComponents.Editors.ComboBoxEx Then
                                    ' Storing the control here wires
                                    ' cboContactLayoutChange_SelectedIndexChanged; Exit For keeps
                                    ' only the first match if the toolbar holds several.
                                    cboContactLayoutChange = c
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
            Case ACTFunctions.ViewType.Company
                If cboCompanyLayoutChange Is Nothing Then
                    If ACTTopWindow() Is Nothing = False Then
                        Dim b As Bar = ACTTopWindow.ViewSpecificToolbar(viewTabName)
                        If b Is Nothing = False Then
                            For Each c As Control In b.Controls
                                If TypeOf (c) Is DevComponents.Editors.ComboBoxEx Then
                                    cboCompanyLayoutChange = c
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
            Case ACTFunctions.ViewType.Group
                If cboGroupLayoutChange Is Nothing Then
                    If ACTTopWindow() Is Nothing = False Then
                        Dim b As Bar = ACTTopWindow.ViewSpecificToolbar(viewTabName)
                        If b Is Nothing = False Then
                            For Each c As Control In b.Controls
                                If TypeOf (c) Is DevComponents.Editors.ComboBoxEx Then
                                    cboGroupLayoutChange = c
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
            Case ACTFunctions.ViewType.Opportunity
                If cboOppLayoutChange Is Nothing Then
                    If ACTTopWindow() Is Nothing = False Then
                        Dim b As Bar = ACTTopWindow.ViewSpecificToolbar(viewTabName)
                        If b Is Nothing = False Then
                            For Each c As Control In b.Controls
                                If TypeOf (c) Is DevComponents.Editors.ComboBoxEx Then
                                    cboOppLayoutChange = c
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' sender.Text is read late-bound after the selection has changed, so it is the newly shown
    ''' layout name; the view type is fixed per handler rather than read from the combo.
    ''' </summary>
    Private Sub cboContactLayoutChange_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboContactLayoutChange.SelectedIndexChanged
        RaiseEvent LayoutChanged(sender, New LayoutChangeMonitorEventArgs(sender.text, ACTFunctions.ViewType.Contact))
    End Sub

    Private Sub cboCompanyLayoutChange_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCompanyLayoutChange.SelectedIndexChanged
        RaiseEvent LayoutChanged(sender, New LayoutChangeMonitorEventArgs(sender.text, ACTFunctions.ViewType.Company))
    End Sub

    Private Sub cboGroupLayoutChange_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroupLayoutChange.SelectedIndexChanged
        RaiseEvent LayoutChanged(sender, New LayoutChangeMonitorEventArgs(sender.text, ACTFunctions.ViewType.Group))
    End Sub

    Private Sub cboOppLayoutChange_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOppLayoutChange.SelectedIndexChanged
        RaiseEvent LayoutChanged(sender, New LayoutChangeMonitorEventArgs(sender.text, ACTFunctions.ViewType.Opportunity))
    End Sub


End Class
''' <summary>
''' Plain holder for the LayoutChanged payload; it does not derive from EventArgs, and both values
''' stay settable after construction.
''' </summary>
Public Class LayoutChangeMonitorEventArgs

    Private _newLayout As String
    Private _viewtype As ACTFunctions.ViewType

    Public Sub New(ByVal newLayout As String, ByVal vt As ACTFunctions.ViewType)
        _newLayout = newLayout
        _viewtype = vt
    End Sub

    Public Property NewLayoutName() As String
        Get
            Return _newLayout
        End Get
        Set(ByVal Value As String)
            _newLayout = Value
        End Set
    End Property

    Public Property ViewType() As ACTFunctions.ViewType
        Get
            Return _viewtype
        End Get
        Set(ByVal Value As ACTFunctions.ViewType)
            _viewtype = Value
        End Set
    End Property

End Class
