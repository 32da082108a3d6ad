' A read-only text box bound to a host entity list that shows the next activity of the current
' record. Setting ListComponent hooks the list's Connected event; OnConnected splits
' ActivityFilter into actyTypes, attaches to the list's CurrencyManager and calls RecordChanged
' whenever the position moves or the list is reset. RecordChanged checks registration first, then
' starts an ActivityThread for the current record while Timer animates dots in the text. Mouse and
' context-menu handlers open, edit or schedule activities through the host UI, or send
' unregistered users to the about window. ControlDesigner hides most inherited properties in the
' layout designer, seeds curDate and adds a verb for choosing the activity filter.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.ComponentModel
Imports Act.Shared.ComponentModel

Namespace Component


#Region "NextActivityIndicatorControl"
<CustomControl(True)> _
<ToolboxItemFilter("Standard")> _
<Designer(GetType(ControlDesigner))> _
<LayoutToolboxItemFriendlyNameAttribute()> _
Public Class NextActivityIndicator
    Inherits TextBox

    Implements Act.Framework.ComponentModel.IMutableEntityListBoundControl


    Private dataSource As Act.Framework.ComponentModel.MutableEntityListComponent
    ''' <summary>
    ''' The setter subscribes OnConnected on each non-Nothing assignment; binding does not happen
    ''' here, only when the component raises Connected.
    ''' </summary>
    Public Property ListComponent() As Act.Framework.ComponentModel.MutableEntityListComponent Implements Act.Framework.ComponentModel.IMutableEntityListBoundControl.ListComponent
        Get
            Return Me.dataSource
        End Get
        Set(ByVal Value As Act.Framework.ComponentModel.MutableEntityListComponent)
            Me.dataSource = Value
            If (Not (Me.dataSource) Is Nothing) Then
                AddHandler Me.dataSource.Connected, New Act.Framework.ComponentModel.MutableEntityListComponent.ConnectedHandler(AddressOf OnConnected)

            End If
        End Set
    End Property

    ''' <summary>
    ''' The activity the control currently represents; mouse and Edit handlers act on it when it is
    ''' set and schedule a new Meeting when it is Nothing.
    ''' </summary>
    Friend curActivity As Act.Framework.Activities.Activity = Nothing

    Private ListManager As CurrencyManager
    Private Const REGISTER_NOW As String = "Register Now..."
    ''' <summary>
    ''' Trimmed activity type names from ActivityFilter, rebuilt on each connection.
    ''' </summary>
    Friend actyTypes As New Generic.List(Of String)
    ''' <summary>
    ''' Runs when the list component connects: makes sure registration exists, rebuilds the type
    ''' filter, then rebinds to the list's currency manager.
    ''' </summary>
    Private Sub OnConnected()
        If (ThisAddon.Registration Is Nothing) Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        ' Example: "Meeting, Call" splits to {"Meeting", " Call"} and the loop trims it to
        ' {"Meeting", "Call"}; empty pieces such as from "Meeting,,Call" stay in the list as empty
        ' strings.
        Dim sActyType As String() = ActivityFilter.Split(CChar(","))
        For i As Integer = 0 To sActyType.Length - 1
            sActyType(i) = Trim(sActyType(i))
        Next
        actyTypes.Clear()
        actyTypes.AddRange(sActyType)

        Me.Cursor = Cursors.Default

        Me.ReadOnly = True
        ' Binding is skipped in the designer and while either the data source or the binding
        ' context is missing, leaving the control read-only and empty.
        If (Not (Me.dataSource) Is Nothing And Not (Me.BindingContext) Is Nothing And Not Me.DesignMode) Then
            Try
                If (Not (Me.dataSource.MutableEntityList) Is Nothing) Then
                    ' Old handlers are removed first so a repeated Connected event does not leave
                    ' two subscriptions firing RecordChanged twice per move.
                    If (Not (Me.ListManager) Is Nothing) Then
                        RemoveHandler ListManager.PositionChanged, AddressOf Me.RecordChanged
                        RemoveHandler ListManager.ListChanged, AddressOf Me.ListChanged
                    End If

                    ' The binding context hands back the manager for this list, so the control
                    ' follows the same current record as the rest of the form.
                    Me.ListManager = CType(Me.BindingContext.Item(Me.dataSource.MutableEntityList), CurrencyManager)
                    AddHandler Me.ListManager.PositionChanged, AddressOf Me.RecordChanged
                    AddHandler Me.ListManager.ListChanged, AddressOf Me.ListChanged
                    ' Shows the activity for whatever record is current at connection time, before
                    ' any position change occurs.
                    Me.RecordChanged(Nothing, Nothing)
                End If

            Catch
            End Try
        End If

    End Sub

    Private Sub ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        ' Only a full reset triggers a refresh; single-item adds, deletes and edits do not.
        If (e.ListChangedType = ListChangedType.Reset) Then
            Me.RecordChanged(Nothing, Nothing)
        End If
    End Sub


    Private Sub RecordChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Stops any running dot animation before deciding what to show.
        Me.Timer.Enabled = False
        If Not ThisAddon.Registration.IsCurrentUserAuthorized Then
            ' Unauthorized users get the register caption on the Edit item, which the click
            ' handlers test to route to the about window.
            Me.mnuEdit.Text = REGISTER_NOW
            Me.Text = "Click to register"
            Exit Sub
        End If

        ' A current record needs at least one row and a position of 0 or more; otherwise the text
        ' is left as it is.
        If Me.ListManager.Count > 0 And Me.ListManager.Position > -1 Then
            Dim record As Object = Nothing
            Try
                record = ListManager.Current

            Catch ex As Exception
            End Try
            If Not record Is Nothing Then
                Me.Text = ""
                ' Any earlier ActivityThread is quit before being replaced, so at most one is held
                ' per control.
                If Not th Is Nothing Then
                    th.Quit()
                End If
                th = New ActivityThread(Act.UI.ActApplication.Instance, record, Me)

                ' Text was just cleared, so every 100 ms tick grows it by a dot until the third
                ' and then clears it again.
                Me.Timer.Interval = 100
                Me.Timer.Enabled = True
                th.Go()
            End If
        End If
    End Sub

    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRefresh As System.Windows.Forms.MenuItem
    Friend WithEvents Timer As System.Windows.Forms.Timer

    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Private th As ActivityThread

    ''' <summary>
    ''' Order matters: the register check first, then the access check, then edit or schedule, and
    ''' finally a refresh so the text reflects the change.
    ''' </summary>
    Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click

        If Me.mnuEdit.Text = REGISTER_NOW Then
            mnuAbout_Click(Nothing, Nothing)
            Exit Sub
        End If


        If Not ThisAddon.Registration.HasUserClearedAccess() Then
            Exit Sub
        End If

        If Not Me.curActivity Is Nothing Then
            Act.UI.ActApplication.Instance.UIActivityManager.EditActivity(Me.curActivity, False)
        Else
            ' With no current activity a new one of the type named "Meeting" is scheduled.
            Dim acty As Act.Framework.Activities.ActivityType = Act.UI.ActApplication.Instance.ACTFramework.Activities.GetActivityType("Meeting")
            Act.UI.ActApplication.Instance.UIActivityManager.ScheduleNewActivity(acty)
        End If

        Me.mnuRefresh_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefresh.Click
        ' The wait cursor covers only the call to RecordChanged.
        Me.Cursor = Cursors.WaitCursor
        Me.RecordChanged(Nothing, Nothing)
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub mnuOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineHelp.Click
        ThisAddon.OpenOnlineManual()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        ' Registration is created on demand because this can be reached before any connection has
        ' initialised it.
        If (ThisAddon.Registration Is Nothing) Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        ThisAddon.Registration.ShowAboutWindow()
    End Sub

    Private Sub NextActivityIndicator_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Only the left button reacts; the right button is left to the context menu.
        If e.Button = MouseButtons.Left Then
            If Me.mnuEdit.Text = REGISTER_NOW Then
                mnuAbout_Click(Nothing, Nothing)
                Exit Sub
            End If

            If Not Me.curActivity Is Nothing Then
                Act.UI.ActApplication.Instance.UIActivityManager.ShowActivityPopUp(Act.UI.ActApplication.Instance, Me.curActivity)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-click behaves exactly like the Edit menu item.
    ''' </summary>
    Private Sub NextActivityIndicator_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        mnuEdit_Click(sender, e)
    End Sub

#Region "Public interface"
    Private _curDate As Date
    ''' <summary>
    ''' Setting the date immediately reformats the displayed text with DateFormat.
    ''' </summary>
    Public Property curDate() As Date
        Get
            Return (Me._curDate)
        End Get
        Set(ByVal Value As Date)
            Me._curDate = Value
            Me.Text = Format(Me._curDate, Me._Format)
        End Set
    End Property

    ''' <summary>
    ''' A named format passed to the Visual Basic Format function.
    ''' </summary>
    Private _Format As String = "Short date"
    <System.ComponentModel.Description("The date format used by the panel."), _
    System.ComponentModel.Category("Appearance")> Public Property DateFormat() As String
        Get
            Return (Me._Format)
        End Get
        Set(ByVal Value As String)
            ' Empty strings are ignored, so the format never becomes empty; a valid change
            ' reformats curDate at once.
            If Value <> String.Empty Then
                Me._Format = Value
                Me.Text = Format(Me._curDate, Me._Format)
            End If
        End Set
    End Property

    Private _NoActivityText As String
    <System.ComponentModel.Description("The text displayed in the panel when there is no coming activity scheduled."), _
    System.ComponentModel.Category("Appearance")> Public Property NoActivityText() As String
        Get
            Return (Me._NoActivityText)
        End Get
        Set(ByVal Value As String)

            Me._NoActivityText = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only in OnConnected, so a change takes effect at the next connection.
    ''' </summary>
    Private _curFilter As String = "Meeting,Call"
    <System.ComponentModel.Editor(GetType(ActivityTypesEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    System.ComponentModel.Description("The types of activities reported by the panel."), _
     System.ComponentModel.Category("Behavior")> Public Property ActivityFilter() As String
        Get
            Return (Me._curFilter)
        End Get
        Set(ByVal Value As String)
            ' Empty values are ignored, so the filter keeps its previous value.
            If Value <> String.Empty Then
                Me._curFilter = Value
            End If
        End Set
    End Property

    Private _bShowRegarding As Boolean = True
    <System.ComponentModel.Description("Show/hide the regarding information of the activity in the control."), _
   System.ComponentModel.Category("Behavior")> Public Property ShowRegarding() As Boolean
        Get
            Return (Me._bShowRegarding)
        End Get
        Set(ByVal Value As Boolean)
            Me._bShowRegarding = Value
        End Set
    End Property

    Private _bShowScheduledFor As Boolean = True
    <System.ComponentModel.Description("Show/hide the name of the user the activity is Scheduled For in the control."), _
   System.ComponentModel.Category("Behavior")> Public Property ShowScheduledFor() As Boolean
        Get
            Return (Me._bShowScheduledFor)
        End Get
        Set(ByVal Value As Boolean)
            Me._bShowScheduledFor = Value
        End Set
    End Property


#End Region

    ''' <summary>
    ''' Cycles the text "", ".", "..", "...", "" so a full cycle takes four ticks, 400 ms at the
    ''' interval set in RecordChanged.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        If Me.Text.Length < 3 Then
            Me.Text = Me.Text + "."
        Else
            Me.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Constant answers classifying the control as a field, not a label or container.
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

    Public ReadOnly Property version() As String
        Get
            Return (thisAddon.Version)
        End Get
    End Property

    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return ("Next Activity Indicator")
        End Get
    End Property

    ''' <summary>
    ''' Builds the context menu in the order Edit, Refresh, separator, Online Help, About; a
    ''' MenuItem with text "-" renders as a separator line.
    ''' </summary>
    Public Sub New()
        Timer = New Timer
        ContextMenu1 = New ContextMenu
        mnuSep = New MenuItem
        mnuAbout = New MenuItem
        mnuOnlineHelp = New MenuItem
        mnuEdit = New MenuItem
        mnuRefresh = New MenuItem

        mnuSep.Text = "-"

        mnuAbout.Text = "About..."
        mnuEdit.Text = "Edit"
        mnuRefresh.Text = "Refresh"
        mnuOnlineHelp.Text = "Online Help"
        ContextMenu1.MenuItems.AddRange(New MenuItem() {mnuEdit, mnuRefresh, mnuSep, mnuOnlineHelp, mnuAbout})

        Me.ContextMenu = ContextMenu1
        ' Turns off the cross-thread check for every control in the process, so setting control
        ' properties from a thread other than the creating one raises no exception.
        Control.CheckForIllegalCrossThreadCalls = False
    End Sub
End Class

''' <summary>
''' Designer used in layout editing; it adjusts the property grid, seeds a sample date and exposes
''' the filter dialog.
''' </summary>
Public Class ControlDesigner
    Inherits LayoutControlDesigner

    Public Sub New()

    End Sub

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)
        ' A newly placed control shows the current date formatted with DateFormat.
        CType(Me.Control, NextActivityIndicator).curDate = Now
    End Sub

    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)

        ' Removing these entries before the base call keeps them out of the property grid,
        ' including data binding, ListComponent, ReadOnly, Cursor and curDate, which the control
        ' manages itself.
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
        properties.Remove("AcceptsReturn")
        properties.Remove("ScrollBars")
        properties.Remove("Lines")
        properties.Remove("RightToLeft")
        properties.Remove("AcceptsTab")
        properties.Remove("Enabled")
        properties.Remove("HideSelection")
        properties.Remove("ImeMode")
        properties.Remove("MaxLength")
        properties.Remove("Multiline")
        properties.Remove("PasswordChar")
        properties.Remove("ReadOnly")
        properties.Remove("ShortcutsEnabled")
        properties.Remove("UseSystemPasswordChar")
        properties.Remove("Visible")
        properties.Remove("WordWrap")
        properties.Remove("DataBindings")
        properties.Remove("Tag")
        properties.Remove("MinimumSize")
        properties.Remove("MaximumSize")
        properties.Remove("Margin")
        properties.Remove("AutoCompleteCustomSource")
        properties.Remove("AutoCompleteMode")
        properties.Remove("AutoCompleteSource")
        properties.Remove("curDate")
        MyBase.PreFilterProperties(properties)
    End Sub

    ''' <summary>
    ''' A new collection holding one verb is built on every read.
    ''' </summary>
    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get
            Dim myCol As New System.ComponentModel.Design.DesignerVerbCollection
            Dim myverb As New System.ComponentModel.Design.DesignerVerb("Activity Filter...", AddressOf SelectFilters)
            myCol.Add(myverb)
            Return (myCol)
        End Get
    End Property

    Private Sub SelectFilters(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctl As NextActivityIndicator = CType(Me.Control, NextActivityIndicator)
        Dim frm As New frmSelect(ctl)
        ' Only OK applies the result; an empty returned value is ignored by the ActivityFilter
        ' setter.
        If frm.ShowDialog() = DialogResult.OK Then
            ctl.ActivityFilter = frm.ReturnedValue
            ' Tells the designer the component changed so the new filter is treated as an edit to
            ' the layout.
            Me.RaiseComponentChanged(Nothing, Nothing, Nothing)
        End If
    End Sub
End Class
#End Region

End Namespace
