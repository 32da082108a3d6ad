#Region "Imports"

'imports every namespace of each assembly you use in this control


Imports Act.Framework.Activities
Imports Act.Framework.ComponentModel

Imports Act.Shared.ComponentModel
Imports Act.Framework.ComponentModel.Core
Imports Act.UI

Imports System.Windows
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design

#End Region

#Region "RE_Options"
#Region "Version_1.3.x"
#End Region

#Region "Version_2.0.0"

#End Region

#Region "Version_2.0.1"
#End Region

#Region "Version_2.0.2"
#End Region

#Region "Version_2.1.0"
#End Region

#Region "Version_2.2.0"
#End Region

#Region "Version_2.3.0"
#End Region

#Region "Version_2.6.2"
#End Region

#Region "Version_2.7.0"
#End Region

#Region "Version_2.8.0"
#End Region

#Region "Version_2.8.1"
#End Region


#Region "Version_2.8.4"
#End Region
#End Region

Namespace Component


''' <summary>
''' Read-only text box bound to an entity list. Each time the bound record changes, it starts an
''' ActivityThread for that record and animates dots while the thread runs. The context menu and
''' mouse handlers then act on curActivity.
''' </summary>
<Designer(GetType(ControlDesigner)), LayoutToolboxItemFriendlyName(), _
ToolboxItemFilter("Standard"), _
CustomControl(True)> _
Public Class LastActivityIndicator
    Inherits TextBox
    Implements IMutableEntityListBoundControl

#Region "Shared Attributes/Properties"
    ''' <summary>
    ''' Instance property, although it sits in the shared region; it only forwards the add-on
    ''' descriptor's version.
    ''' </summary>
    Public ReadOnly Property version() As String
        Get

            Return ThisAddon.Version

        End Get
    End Property

    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "Last Activity Indicator"
        End Get
    End Property


#End Region

#Region "Add on Constructor"

    ''' <summary>
    ''' Builds the context menu in display order: Edit, Refresh, separator, Online Help, About. All
    ''' handlers are wired through the WithEvents fields below.
    ''' </summary>
    Public Sub New()
        ContextMenu1 = New ContextMenu
        mnuSep = New MenuItem
        mnuAbout = New MenuItem
        mnuOnlineHelp = New MenuItem
        mnuEdit = New MenuItem
        mnuRefresh = New MenuItem

        ' A MenuItem whose text is a single dash is drawn by WinForms as a separator line.
        mnuSep.Text = "-"
        mnuAbout.Text = "About..."

        mnuEdit.Text = "Edit"
        mnuRefresh.Text = "Refresh"
        mnuOnlineHelp.Text = "Online Help"

        ContextMenu1.MenuItems.AddRange( _
            New MenuItem() _
            {mnuEdit, _
             mnuRefresh, _
             mnuSep, _
             mnuOnlineHelp, _
             mnuAbout})


        Me.ContextMenu = ContextMenu1

        ' This is a static Control setting, so it turns off cross-thread access checks for every
        ' control in the process, not just this one.
        Control.CheckForIllegalCrossThreadCalls = False
    End Sub

#End Region

#Region "Add on Menu"
    Friend WithEvents ContextMenu1 As ContextMenu
    Friend WithEvents mnuSep As MenuItem
    Friend WithEvents mnuOnlineHelp As MenuItem
    Friend WithEvents mnuAbout As MenuItem
    Friend WithEvents mnuEdit As MenuItem
    Friend WithEvents mnuRefresh As MenuItem
#End Region

#Region "ACT Attributes/Properties"

    Private dataSource As MutableEntityListComponent
    ''' <summary>
    ''' Read by the Edit and left-click handlers. When it is Nothing, Edit schedules a new Meeting
    ''' instead of editing, and left-click does nothing.
    ''' </summary>
    Friend curActivity As Act.Framework.Activities.Activity = Nothing

    Private ListManager As CurrencyManager
    ''' <summary>
    ''' Assigning a non-Nothing component subscribes OnConnected to its Connected event. Assigning
    ''' Nothing only clears the field.
    ''' </summary>
    Public Property ListComponent() As MutableEntityListComponent Implements _
             IMutableEntityListBoundControl.ListComponent
        Get
            Return dataSource
        End Get
        Set(ByVal Value As MutableEntityListComponent)
            dataSource = Value
            If Not dataSource Is Nothing Then
                AddHandler dataSource.Connected, AddressOf OnConnected
            End If
        End Set
    End Property

    ''' <summary>
    ''' Also works as a state flag: when mnuEdit.Text equals this string, the Edit, double-click and
    ''' left-click handlers open the About window instead.
    ''' </summary>
    Const REGISTER_NOW As String = "Register Now..."

    ''' <summary>
    ''' Trimmed entries of ActivityFilter, rebuilt on each connect. For example, "Meeting, Call"
    ''' becomes {"Meeting", "Call"}, and "Meeting,,Call" keeps an empty entry in the middle.
    ''' </summary>
    Friend actyTypes As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Runs when the list component connects. It makes sure registration exists, rebuilds
    ''' actyTypes, locks the box against typing, and then attaches to the list's CurrencyManager so
    ''' record moves reach RecordChanged. Any exception during binding is swallowed, leaving the
    ''' control unbound.
    ''' </summary>
    Private Sub OnConnected()

        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If

        Dim filter As String() = ActivityFilter.Split(","c)
        For i As Integer = 0 To filter.Length - 1
            filter(i) = Trim(filter(i))
        Next

        actyTypes.Clear()
        actyTypes.AddRange(filter)

        Me.Cursor = Cursors.Default
        Me.ReadOnly = True
        ' VB And evaluates all three checks even when an earlier one is False. Each is a plain
        ' Nothing or flag test, so none of them can throw.
        If (Not (Me.dataSource Is Nothing) And Not Me.BindingContext Is Nothing And Not Me.DesignMode) Then

            Try
                If Not Me.dataSource.MutableEntityList Is Nothing Then

                    'if there is a currency manager for this listmanager
                    'remove the position changed and list changed handler
                    If Not Me.ListManager Is Nothing Then
                        ' Detach from the previous manager first, so a second connect does not
                        ' deliver each position change twice.
                        RemoveHandler Me.ListManager.PositionChanged, AddressOf Me.RecordChanged
                        RemoveHandler Me.ListManager.ListChanged, AddressOf Me.ListChanged
                    End If

                    ' The BindingContext hands out one manager per list. Its Position therefore
                    ' follows the record selected by other controls bound to the same list.
                    Me.ListManager = CType( _
                        Me.BindingContext(Me.dataSource.MutableEntityList), _
                        CurrencyManager)

                    AddHandler Me.ListManager.PositionChanged, _
                        AddressOf Me.RecordChanged
                    AddHandler Me.ListManager.ListChanged, AddressOf Me.ListChanged
                    ' Shows the activity for whichever record is current at connect time, without
                    ' waiting for the first move.
                    Me.RecordChanged(Nothing, Nothing)

                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only a full reset of the list triggers a refresh; added, deleted or changed items are
    ''' ignored.
    ''' </summary>
    Private Sub ListChanged(ByVal sender As System.Object, _
     ByVal e As System.ComponentModel.ListChangedEventArgs)
        If e.ListChangedType = ListChangedType.Reset Then _
            Me.RecordChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' At most one worker is kept. The previous one is told to Quit before a replacement starts.
    ''' </summary>
    Private th As ActivityThread
    ''' <summary>
    ''' The timer is stopped first, so a refresh with no current record leaves the dots frozen. An
    ''' unauthorized user gets the register prompt instead of a lookup.
    ''' </summary>
    Private Sub RecordChanged(ByVal sender As System.Object, _
       ByVal e As System.EventArgs)

        Timer.Enabled = False
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        If ThisAddon.Registration.IsCurrentUserAuthorized = False Then
            mnuEdit.Text = REGISTER_NOW
            Me.Text = "Click to register"
        Else

            ' An empty list or a position of -1 leaves the existing text as it is.
            If (Me.ListManager IsNot Nothing AndAlso (Me.ListManager.Count > 0 And Me.ListManager.Position > -1)) Then 'Get meeting name

                Dim k As Object = Nothing
                Try
                    ' Current can throw while the list is changing. In that case k stays Nothing
                    ' and nothing is started.
                    k = Me.ListManager.Current
                Catch ex As Exception

                End Try

                If k IsNot Nothing Then
                    ' Clearing the text gives the dot animation a known starting point.
                    Me.Text = ""
                    If th IsNot Nothing Then
                        th.Quit()
                    End If
                    th = New ActivityThread(ActApplication.Instance, k, Me)
                    ' The string is converted implicitly to the integer 100, so the timer ticks
                    ' every 100 ms.
                    Timer.Interval = ("100")
                    Timer.Enabled = True
                    th.Go()


                End If

            End If

        End If
    End Sub


    ''' <summary>
    ''' After editing or scheduling, the record is refreshed so the text reflects the change. Users
    ''' without cleared access get no action at all.
    ''' </summary>
    Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click

        If mnuEdit.Text = REGISTER_NOW Then
            mnuAbout_Click(Nothing, Nothing)

        Else

            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If
            If ThisAddon.Registration.HasUserClearedAccess = False Then Return

            If curActivity IsNot Nothing Then
                ActApplication.Instance.UIActivityManager.EditActivity(curActivity, False)

            Else
                ' Scheduling always uses the Meeting type, whatever ActivityFilter contains.
                Dim T As ActivityType = ActApplication.Instance.ActFramework.Activities.GetActivityType("Meeting")
                ActApplication.Instance.UIActivityManager.ScheduleNewActivity(T)
            End If

            Call mnuRefresh_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub mnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefresh.Click
        ' RecordChanged returns as soon as the worker is started, so the wait cursor is shown only
        ' briefly.
        Me.Cursor = Cursors.WaitCursor
        Me.RecordChanged(Nothing, Nothing)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub mnuOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineHelp.Click

        ThisAddon.OpenOnlineManual()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        ThisAddon.Registration.ShowAboutWindow()
    End Sub


    ''' <summary>
    ''' Only the left button acts here; the right button is left to the context menu.
    ''' </summary>
    Private Sub LastActivityIndicator_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then

            If mnuEdit.Text = REGISTER_NOW Then
                mnuAbout_Click(Nothing, Nothing)

            Else
                If curActivity IsNot Nothing Then
                    ActApplication.Instance.UIActivityManager.ShowActivityPopUp(ActApplication.Instance, curActivity)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' WinForms raises MouseDown before DoubleClick, so a double-click first shows the popup and
    ''' then runs Edit.
    ''' </summary>
    Private Sub LastActivityIndicator_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        Me.mnuEdit_Click(sender, e)
    End Sub


    Private _curDate As Date
    ''' <summary>
    ''' Setting the date re-renders the text immediately using the current DateFormat.
    ''' </summary>
    Public Property curDate() As Date
        Get
            Return Me._curDate

        End Get
        Set(ByVal value As Date)
            Me._curDate = value
            ' Format accepts VB named formats such as the default "Short date" as well as custom
            ' patterns.
            Me.Text = Format(Me._curDate, Me._Format)

        End Set
    End Property

    Private _Format As String = "Short date"
    <Category("Appearance"), _
    Description("The date format used by the panel.")> _
    Public Property DateFormat() As String
        Get
            Return Me._Format

        End Get
        Set(ByVal value As String)
            ' In VB, Nothing compares equal to String.Empty, so both Nothing and "" are ignored
            ' and the previous format stays.
            If Not value = String.Empty Then
                Me._Format = value
                Me.Text = Format(Me._curDate, Me._Format)


            End If

        End Set
    End Property

    Private _NoActivityText As String
    <Category("Appearance"), _
    Description("The text displayed in the panel when there is no coming activity " & _
     "scheduled.")> _
    Public Property NoActivityText() As String
        Get
            Return Me._NoActivityText

        End Get
        Set(ByVal value As String)
            Me._NoActivityText = value

        End Set
    End Property

    ''' <summary>
    ''' Read only in OnConnected, so a change takes effect at the next connect. Empty or Nothing
    ''' values are ignored, as with DateFormat.
    ''' </summary>
    Private _curFilter As String = "Meeting,Call"
    <Category("Behavior"), _
    Description("The types of activities reported by the panel."), _
    Editor(GetType(ActivityTypesEditor), GetType(UITypeEditor))> _
    Public Property ActivityFilter() As String
        Get
            Return Me._curFilter

        End Get
        Set(ByVal value As String)
            If Not value = String.Empty Then
                Me._curFilter = value

            End If


        End Set
    End Property

    Private _bShowRegarding As Boolean = True
    <Category("Behavior"), _
    Description("Show/hide the regarding information of the activity in the control.")> _
    Public Property ShowRegarding() As Boolean
        Get
            Return Me._bShowRegarding

        End Get
        Set(ByVal value As Boolean)
            Me._bShowRegarding = value

        End Set
    End Property

    Private _bShowScheduledFor As Boolean = True
    <Category("Behavior"), _
    Description("Show/hide the name of the user the activity is Scheduled For " & _
     "in the control.")> _
    Public Property ShowScheduledFor() As Boolean
        Get
            Return Me._bShowScheduledFor

        End Get
        Set(ByVal value As Boolean)
            Me._bShowScheduledFor = value

        End Set
    End Property

    Friend WithEvents Timer As New Timer

    ''' <summary>
    ''' Cycles the text through "", ".", "..", "..." and back to "", one step per tick, so a full
    ''' cycle takes 400 ms.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        If Me.Text.Length < 3 Then
            Me.Text += "."
        Else
            Me.Text = ""
        End If
    End Sub


#End Region

#Region "Magic Panel"

    ''' <summary>
    ''' These three flags tell the layout tooling to treat this control as a data field, not as a
    ''' label or a container.
    ''' </summary>
    Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
        Return False
    End Function

    Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
        Return True
    End Function

    Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
        Return False
    End Function

#End Region

End Class


#Region "Designer"
''' <summary>
''' Layout-designer support: it seeds a preview date, hides properties that do not apply, and adds a
''' verb for editing the filter.
''' </summary>
Public Class ControlDesigner
    Inherits Act.Shared.ComponentModel.LayoutControlDesigner

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)

        Dim myControl = CType(Me.Control, LastActivityIndicator)
        With CType(Me.Control, LastActivityIndicator)
            ' Gives the designer preview a real date, rendered with the default format.
            .curDate = Now
        End With
    End Sub

    ''' <summary>
    ''' The entries are removed before the base filter runs, so the base designer never sees them.
    ''' </summary>
    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
        properties.Remove("ImageList")
        properties.Remove("ImageIndex")
        properties.Remove("AllowDrop")
        properties.Remove("ContextMenu")
        properties.Remove("DialogResult")
        properties.Remove("Modifiers")
        properties.Remove("CausesValidation")
        properties.Remove("Anchor")
        properties.Remove("Dock")
        properties.Remove("Messenger")
        properties.Remove("ValueMember")
        properties.Remove("DisplayMember")
        properties.Remove("DataSource")
        properties.Remove("ListComponent")
        properties.Remove("ACTAPPL")
        properties.Remove("FormattingEnabled")
        properties.Remove("FormatString")

        properties.Remove("ContextMenuStrip")
        properties.Remove("(DataBindings)")
        properties.Remove("BackgroundImage")
        properties.Remove("BackgroundImageLayout")
        properties.Remove("Cursor")
        properties.Remove("UseWaitCursor")

        MyBase.PreFilterProperties(properties)
    End Sub

    ''' <summary>
    ''' A new collection is built on every read; it always contains the single Activity Filter verb.
    ''' </summary>
    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get
            Dim colVerbs As New DesignerVerbCollection
            Dim vMenuItem_Caption As New DesignerVerb("Activity Filter...", _
             AddressOf SelectFilters)
            colVerbs.Add(vMenuItem_Caption)
            Return colVerbs
        End Get
    End Property

    ''' <summary>
    ''' The filter changes only when the dialog returns OK. The designer is then notified, so the
    ''' host treats the form as modified.
    ''' </summary>
    Private Sub SelectFilters(ByVal sender As Object, ByVal e As EventArgs)
        Dim myControl = CType(Me.Control, LastActivityIndicator)
        Using F As New frmSelect(myControl)

            If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' An empty ReturnedValue is ignored by the ActivityFilter setter, which keeps the
                ' old filter.
                myControl.ActivityFilter = F.ReturnedValue
                MyBase.RaiseComponentChanged(Nothing, Nothing, Nothing)
            End If
        End Using

    End Sub


End Class
#End Region
End Namespace
