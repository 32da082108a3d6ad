' A text box that shows the current record's ID and, for authorized users, copies that ID into a
' bound record field after a short delay. Setting ListComponent subscribes to the list's Connected
' event. OnConnected then makes sure registration is set up and hooks the list's CurrencyManager,
' so both record moves and list resets lead to RecordChanged. RecordChanged arms the shared timer
' when the field differs from the ID, and tmr_tick checks again before UpdateCurrent writes and
' saves the record. A right-click opens a menu with a bulk update and help entries, and a click by
' an unregistered user opens the registration window.
Imports Act.UI
Imports Act.Shared.ComponentModel
Imports ACTComp = Act.Framework.ComponentModel
Imports mini = Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.AlleVo
Imports System.ComponentModel
Imports Fenmelix.GeneralPack.IDField.modAddon

Namespace Component
<System.ComponentModel.Designer(GetType(MyControlDesigner))>
<LayoutToolboxItemFriendlyName()>
<ToolboxItemFilter("Standard")>
<Tabable(True)>
<CustomControl(True)>
Public Class IDField : Inherits TextBox : Implements Act.Framework.ComponentModel.IUpdateableComponent
    Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl

#Region " Declarations"
    Private dataSource As ACTComp.MutableEntityListComponent
    Private ListManager As CurrencyManager
    Private _Field As Act.Framework.ComponentModel.DBFieldDescriptor
    ''' <summary>
    ''' This text replaces the ID in the box when the current user is not authorized, so the field
    ''' is then never written.
    ''' </summary>
    Private Const WARNING As String = "Click to register"
    ''' <summary>
    ''' A single timer is reused for every record change, and its Tag carries whether the record was
    ''' new when the timer was armed.
    ''' </summary>
    Private tmr As New Timer
#End Region

#Region " Constructor "
    Public Sub New()
        MyBase.New()
        'Design time
        If Me.DesignMode = False Then
            Me.ReadOnly = True
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' This runs when the list component raises Connected. Registration is created first because
    ''' RecordChanged and the mouse handler read ThisAddon.Registration without checking for
    ''' Nothing.
    ''' </summary>
    Private Sub OnConnected()
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If

        If dataSource IsNot Nothing And Me.BindingContext IsNot Nothing And Me.DesignMode = False Then
            Try
                If dataSource.MutableEntityList IsNot Nothing Then
                    ' The old handlers are removed before the manager is replaced, so a reconnect
                    ' does not leave the previous list calling RecordChanged.
                    If ListManager IsNot Nothing Then
                        RemoveHandler ListManager.PositionChanged, AddressOf RecordChanged
                        RemoveHandler ListManager.ListChanged, AddressOf ListChanged
                    End If
                    ListManager = DirectCast(Me.BindingContext(dataSource.MutableEntityList), CurrencyManager)
                    AddHandler ListManager.PositionChanged, AddressOf RecordChanged
                    AddHandler ListManager.ListChanged, AddressOf ListChanged
                    ' This refreshes the box at once for the record that is current on connection,
                    ' without waiting for the first move.
                    RecordChanged(Nothing, Nothing)
                End If
            Catch
            End Try
        End If
    End Sub

    Private Sub ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
        ' Only a full reset refreshes the box, and changes to single items are ignored.
        If e.ListChangedType = ListChangedType.Reset Then
            RecordChanged(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The result of this method is the box text plus, when needed, an armed timer. A save happens
    ''' only when the text is a non-empty ID that differs from the bound field's value.
    ''' </summary>
    Private Sub RecordChanged(ByVal sender As Object, ByVal e As EventArgs)
        If ListManager.Count > 0 And ListManager.Position > -1 Then
            If ListManager.Current IsNot Nothing Then
                Me.Text = ListManager.Current.ID.ToString
                If Me.Text <> String.Empty Then
                    If FieldDescriptor IsNot Nothing Then
                        ' For example, if the ID is "X1" and the field is empty, the values differ
                        ' and the timer is armed. If the field already holds "X1", nothing
                        ' happens.
                        If Me.Text <> FieldDescriptor.GetValue(ListManager.Current) Then
                            'Register
                            If ThisAddon.Registration.IsCurrentUserAuthorized Then
                                Try
                                    'Tag will be used to know if the record was new or existing before this record changes
                                    tmr.Interval = Delay
                                    tmr.Enabled = True
                                    Try
                                        ' If IsNew throws, Tag keeps the value from an earlier
                                        ' record.
                                        tmr.Tag = ListManager.Current.IsNew
                                    Catch ex As Exception
                                        'Do nothing
                                    End Try
                                    ' Removing the handler before adding it keeps exactly one Tick
                                    ' subscription, however many times records change.
                                    RemoveHandler tmr.Tick, AddressOf tmr_tick
                                    AddHandler tmr.Tick, AddressOf tmr_tick
                                Catch ex As Exception
                                    MessageBox.Show(ex.Message)
                                End Try
                            Else
                                Me.Text = WARNING
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub tmr_tick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The timer is switched off first, so each arming leads to at most one save.
            DirectCast(sender, Timer).Enabled = False
            ' The field and the ID are read again at tick time, because the current record may
            ' have moved during the delay.
            Dim currentInTheField As String = FieldDescriptor.GetValue(ListManager.Current)
            Dim currentId As String = Nothing
            Try
                currentId = ListManager.Current.Id.ToString
            Catch ex As Exception

            End Try
            ' A save happens when the field is empty or still differs from the ID. Otherwise it
            ' happens only if the record was new when the timer was armed.
            If currentInTheField = String.Empty OrElse currentInTheField <> currentId Then
                UpdateCurrent()
            Else
                Try
                    If tmr.Tag IsNot Nothing Then   'Is null if updating only the header for example
                        Dim b As Boolean = CBool(tmr.Tag)
                        If b = True Then
                            UpdateCurrent()
                        End If
                    End If
                Catch ex As Exception
                    'do nothing
                End Try
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub UpdateCurrent()
        ' The text shown in the box is what gets stored, and Update then saves the record.
        FieldDescriptor.SetValue(ListManager.Current, Me.Text)
        ListManager.Current.Update()
    End Sub

    Private Sub Field_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ShowMenu(sender, e)
        ElseIf ThisAddon.Registration.IsCurrentUserRegistered = False Then
            Register(sender, e)
        End If
    End Sub

#End Region

#Region " Public properties "
    Public Shared ReadOnly Property LayoutToolboxFriendlyName As String
        Get
            Return "ID Field"
        End Get
    End Property

    Public ReadOnly Property version As String
        Get
            Return ThisAddon.Version
        End Get
    End Property

    Private _Delay As Integer = 500
    <Description("Delay in ms before the ID is saved to the field")>
    Public Property Delay As Integer
        Get
            Return _Delay
        End Get
        Set(ByVal value As Integer)
            _Delay = value
        End Set
    End Property

#End Region

#Region " Public methods "
    Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
        Return False
    End Function

    'Used by Magic Panel to check whether this control should be autorectanglisef.
    Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
        Return True
    End Function

    'Used by Magic Panel to check whether this control should be autorectanglisef.
    Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
        Return False
    End Function

    'Minimum size managed by setting bounds
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
        ' The size is held to at least 4 by 4 pixels. For example, a requested width of 0 becomes
        ' 4.
        If width < 4 Then width = 4
        If height < 4 Then height = 4
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

#End Region

#Region "Context menu"
    Friend WithEvents ContextMenu1 As ContextMenu
    Friend WithEvents mnuSep As MenuItem
    Friend WithEvents mnuSep1 As MenuItem
    Friend WithEvents mnuOnlineHelp As MenuItem
    Friend WithEvents mnuAbout As MenuItem
    Friend WithEvents mnuUpdateLookup As MenuItem
    Friend WithEvents mnuHelp As MenuItem

    Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The menu is thrown away and rebuilt on every right-click, so the enabled state of the
        ' update entry reflects the current authorization.
        If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
        ContextMenu1 = New ContextMenu
        mnuSep = New MenuItem
        mnuUpdateLookup = New MenuItem
        mnuAbout = New MenuItem
        mnuOnlineHelp = New MenuItem
        mnuHelp = New MenuItem
        mnuSep = New MenuItem
        mnuSep1 = New MenuItem

        ContextMenu1.MenuItems.AddRange(New MenuItem() {mnuUpdateLookup, mnuSep, mnuHelp})

        'mnuUpdateLookup
        mnuUpdateLookup.Index = 0
        mnuUpdateLookup.Text = "Update current lookup"
        mnuUpdateLookup.Enabled = ThisAddon.Registration.IsCurrentUserAuthorized

        'mnuSep
        mnuSep.Index = 1
        mnuSep.Text = "-"

        'mnuHelp
        mnuHelp.Index = 2
        mnuHelp.Text = "Help"
        mnuHelp.MenuItems.AddRange(New MenuItem() {mnuOnlineHelp, mnuSep1, mnuAbout})

        'mnuOnlineHelp
        mnuOnlineHelp.Index = 0
        mnuOnlineHelp.Text = "Online help"

        'mnuSep1
        mnuSep1.Index = 1
        mnuSep1.Text = "-"

        'mnuAbout
        mnuAbout.Index = 2
        mnuAbout.Text = "About..."
        'ADD handler
        AddHandler mnuUpdateLookup.Click, AddressOf UpdateCurrentLookup
        AddHandler mnuOnlineHelp.Click, AddressOf OnlineHelp
        AddHandler mnuAbout.Click, AddressOf Register
        ' The menu opens at the click point, in coordinates relative to this control.
        ContextMenu1.Show(Me, New Point(e.X, e.Y))
    End Sub

    Private Sub UpdateCurrentLookup(ByVal sender As Object, ByVal e As EventArgs)
        ' The progress dialog receives this control and the table type of the application's
        ' current view. It is shown modally and disposed when it closes.
        Using dialog As New frmProgressBar(Me, mini.GetTableTypeFromView(Act.UI.ActApplication.Instance))
            dialog.ShowDialog()
        End Using
    End Sub

    Private Sub OnlineHelp(ByVal sender As Object, ByVal e As EventArgs)
        ThisAddon.OpenOnlineManual()
    End Sub

    ''' <summary>
    ''' Registration is created here too when it is still missing, because this can be reached
    ''' before any list has connected.
    ''' </summary>
    Private Sub Register(ByVal sender As Object, ByVal e As EventArgs)
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        ' The About menu entry also comes here, so it shows the same window as clicking while
        ' unregistered.
        ThisAddon.Registration.ShowAboutWindow()
    End Sub

#End Region

#Region "Members implementations"

    Public Property FieldDescriptor As Act.Framework.MutableEntities.MutableEntityFieldDescriptor Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.FieldDescriptor
        Get
            Return _Field
        End Get
        Set(ByVal Value As Act.Framework.MutableEntities.MutableEntityFieldDescriptor)
            _Field = Value
        End Set
    End Property

    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.GetFieldTypeFilter
        Return Nothing
    End Function

    Public Property ListComponent() As ACTComp.MutableEntityListComponent Implements ACTComp.IMutableEntityFieldBoundControl.ListComponent
        Get
            Return dataSource
        End Get
        Set(ByVal Value As ACTComp.MutableEntityListComponent)
            dataSource = Value
            If dataSource IsNot Nothing Then
                ' Binding to the list is deferred until the component reports it is connected.
                AddHandler dataSource.Connected, AddressOf OnConnected
            End If
        End Set
    End Property

    Public Sub UpdateValue() Implements ACTComp.IUpdateableComponent.UpdateValue

    End Sub

#End Region
End Class

End Namespace
