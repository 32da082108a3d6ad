''' <summary>
''' Holds six on/off flags saying whether the plug-in's button should appear on the contact,
''' company, group, task, opportunity and calendar toolbars. It also holds the registry value names
''' under which a user's choice for each toolbar is stored. An instance supplies the fallback values
''' that clsMenusToolbarManager.AddMenuItem uses when the matching registry value is absent.
''' </summary>
Public Class clsDefaultViews
    Private _ContactView As Boolean
    Private _CompanyView As Boolean
    Private _GroupView As Boolean
    Private _TaskView As Boolean
    Private _OppView As Boolean
    Private _CalendarView As Boolean

    ' Name for each Registry Key
    Public Shared RegNameContactToolbar As String = "ToolbarContact"
    Public Shared RegNameCompanyToolbar As String = "ToolbarCompany"
    Public Shared RegNameGroupToolbar As String = "ToolbarGroup"
    Public Shared RegNameOppToolbar As String = "ToolbarOpportunity"
    Public Shared RegNameTaskToolbar As String = "ToolbarTask"
    Public Shared RegNameCalendarToolbar As String = "ToolbarCalendar"

    ''' <summary>
    ''' Arguments are positional in the order contact, company, group, task, opportunity, calendar.
    ''' This differs from the order the properties are declared in, so callers must follow this
    ''' parameter list rather than the property layout.
    ''' </summary>
    Sub New(ByVal ContactView As Boolean, _
            ByVal CompanyView As Boolean, _
            ByVal GroupView As Boolean, _
            ByVal TaskView As Boolean, _
            ByVal OppView As Boolean, _
            ByVal CalendarView As Boolean)

        _ContactView = ContactView
        _CompanyView = CompanyView
        _GroupView = GroupView
        _TaskView = TaskView
        _OppView = OppView
        _CalendarView = CalendarView
    End Sub

    Public Property ContactView() As Boolean
        Get
            Return _ContactView
        End Get
        Set(ByVal Value As Boolean)
            _ContactView = Value
        End Set
    End Property

    Public Property GroupView() As Boolean
        Get
            Return _GroupView
        End Get
        Set(ByVal Value As Boolean)
            _GroupView = Value
        End Set
    End Property

    Public Property CompanyView() As Boolean
        Get
            Return _CompanyView
        End Get
        Set(ByVal Value As Boolean)
            _CompanyView = Value
        End Set
    End Property

    Public Property OppView() As Boolean
        Get
            Return _OppView
        End Get
        Set(ByVal Value As Boolean)
            _OppView = Value
        End Set
    End Property

    Public Property TaskView() As Boolean
        Get
            Return _TaskView
        End Get
        Set(ByVal Value As Boolean)
            _TaskView = Value
        End Set
    End Property

    Public Property CalendarView() As Boolean
        Get
            Return _CalendarView
        End Get
        Set(ByVal Value As Boolean)
            _CalendarView = Value
        End Set
    End Property
End Class
