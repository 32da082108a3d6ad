' A progress bar for ACT! layouts that shows a numeric field of the current record, with an
' optional second field as its maximum. Once its list component reports Connected, the bar binds
' to the record list's CurrencyManager and redraws on position changes and list resets. Connected
' bars are kept in the shared ProgressBars collection. A single shared handler, hooked by
' reflection into a monitor class loaded from a plugin DLL, pushes changed field values to each
' bar bound to that field. Display depends on the add-on's registration: an unregistered user sees
' a set value and a prompt that opens the about window.
Imports Fenmelix.AlleVo
Imports Act.Shared.ComponentModel
Imports Act.Framework.ComponentModel.Core
Imports Act.Framework.ComponentModel

Namespace Component
<System.ComponentModel.Designer(GetType(ControlDesigner)), LayoutToolboxItemFriendlyName, System.ComponentModel.ToolboxItemFilter("Standard"), Tabable(False), CustomControl(True)> Public Class Progressbar
    Inherits ProgressBarCtrl
    Implements IMutableEntityFieldBoundControl

#Region "Variables"
    ''' <summary>
    ''' Set through ListComponent. OnConnected does nothing while this is Nothing.
    ''' </summary>
    Private dataSource As Act.Framework.ComponentModel.MutableEntityListComponent
    ''' <summary>
    ''' Manager for the current record list, kept so its handlers can be removed on reconnect and on
    ''' dispose.
    ''' </summary>
    Private ListManager As CurrencyManager
    ''' <summary>
    ''' Both descriptors are stored as DBFieldDescriptor and cast to MutableEntityFieldDescriptor by
    ''' their properties.
    ''' </summary>
    Private _Field As DBFieldDescriptor
    Private _MaximumValueField As DBFieldDescriptor
#End Region

#Region "Properties"
    Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "ProgressBar"
        End Get
    End Property
#End Region

#Region "Functions"
    Public ReadOnly Property version() As String
        Get

            Return ThisAddon.Version

        End Get
    End Property
#End Region

    ''' <summary>
    ''' Answers False, and so do the two functions below.
    ''' </summary>
    Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
        Return False
    End Function


    Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
        Return False
    End Function


    Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Optional. When it is Nothing, RecordChanged leaves Maximum as it is and sets only the value.
    ''' </summary>
    <System.ComponentModel.Category("Data"), System.ComponentModel.Description("The field which contains the maximum value for the bar.")> Public Property MaximumValueFieldDescriptor() As Act.Framework.MutableEntities.MutableEntityFieldDescriptor
        Get
            Return (CType(_MaximumValueField, Act.Framework.MutableEntities.MutableEntityFieldDescriptor))
        End Get
        Set(ByVal value As Act.Framework.MutableEntities.MutableEntityFieldDescriptor)
            _MaximumValueField = value
        End Set
    End Property

#Region "DataBinding"

    ''' <summary>
    ''' Runs on the list component's Connected event. Registration is created lazily here, as in
    ''' SetBarValue and Register, so whichever of them runs first creates it.
    ''' </summary>
    Private Sub OnConnected()

        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If

        ' Skipped in design mode and when no binding context exists, since the CurrencyManager
        ' below is taken from BindingContext.
        If (Not dataSource Is Nothing And Not MyBase.BindingContext Is Nothing And Not MyBase.DesignMode) Then

            Try

                If (Not dataSource.MutableEntityList Is Nothing) Then

                    'Remove any stored ProgressBars
                    For Each SavedControl As Progressbar In ProgressBars
                        ' Keeps one bar per field name. An earlier bar with the same name,
                        ' including this bar when it reconnects, is dropped before this one is
                        ' added. Exit For is required because removing from the collection inside
                        ' For Each would break the enumeration.
                        If SavedControl.FieldDescriptor?.Name = FieldDescriptor?.Name Then
                            ProgressBars.Remove(SavedControl)
                            Exit For
                        End If
                    Next
                    ProgressBars.Add(Me)

                    'Hook into ACTMonitoring, once for every bar
                    Try
                        ' d stays set after the first successful hook, so later bars skip this.
                        ' Any exception from loading the monitor DLL ends here in a message box.
                        If d Is Nothing Then CreateLinkWithTriggerMonitorChangeEvent()
                    Catch ex As Exception
                        MessageBox.Show("Unable to connect with Fenmelix.ACTMonitoring.DLL!" & vbCrLf & vbCrLf & "Check that it is in the ACT! plugin folder!", ThisAddon.Name)
                    End Try

                    ' Removing before adding keeps a single subscription when Connected fires more
                    ' than once. The list manager handlers below follow the same pattern.
                    RemoveHandler BarRightClick, AddressOf RightClick
                    AddHandler BarRightClick, AddressOf RightClick
                    If (ListManager Is Nothing = False) Then
                        RemoveHandler ListManager.PositionChanged, AddressOf RecordChanged
                        RemoveHandler ListManager.ListChanged, AddressOf ListChanged
                    End If

                    ' Binds to whatever list the data source currently exposes, then calls
                    ' RecordChanged once so the bar reflects the current record immediately.
                    ListManager = CType(Me.BindingContext(dataSource.MutableEntityList), CurrencyManager)
                    AddHandler ListManager.PositionChanged, AddressOf RecordChanged
                    AddHandler ListManager.ListChanged, AddressOf ListChanged
                    RecordChanged(Nothing, Nothing)

                End If
            Catch
                ' Ignore designtime PositionChanged events
            End Try
        End If
    End Sub

    Private Sub ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        ' Only a Reset refreshes the bar; other change types, such as ItemChanged, are ignored
        ' here.
        If (e.ListChangedType = System.ComponentModel.ListChangedType.Reset) Then RecordChanged(Nothing, Nothing)
    End Sub

    Private Sub RecordChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' An empty list or a position of -1 means there is no current record, so the bar is left
        ' unchanged.
        If ((ListManager.Count > 0) And (ListManager.Position > -1)) Then

            Dim CurrentRecord As Act.Framework.MutableEntities.IMutableEntity = Nothing

            ' A current item that is not an IMutableEntity makes the cast throw. The exception is
            ' swallowed and the record is treated as absent.
            Try
                CurrentRecord = CType(ListManager.Current, Act.Framework.MutableEntities.IMutableEntity)
            Catch ex As Exception
                ' current record isn't a ACT record
            End Try

            If CurrentRecord Is Nothing = False Then

                ' The maximum is applied before the value, and both are read from the same record.
                If MaximumValueFieldDescriptor Is Nothing = False Then
                    SetBarMaxValue(MaximumValueFieldDescriptor.GetValue(CurrentRecord))
                End If

                If Not FieldDescriptor Is Nothing Then

                    ' CStr turns a Nothing field value into Nothing, which SetBarValue maps to 0.
                    SetBarValue(CStr(FieldDescriptor.GetValue(CurrentRecord)))

                End If
            End If

        End If
    End Sub

    Private Sub RightClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        ShowMenu(sender, e)
    End Sub


    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
        ' Keeps the bar at least 4 by 4 pixels, so a request for 2 by 30 becomes 4 by 30.
        If width < 4 Then width = 4
        If height < 4 Then height = 4
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    Friend Sub SetBarMaxValue(ByVal FieldValue As Object)
        Try
            ' Non-numeric values leave Maximum unchanged. A numeric value is rounded to Integer,
            ' so 99.6 gives 100. A value outside the Integer range throws OverflowException, which
            ' is swallowed.
            If (IsNumeric(FieldValue)) Then
                Maximum = (CType(FieldValue, Integer))
            End If

        Catch ex As Exception
            ' Do nothing
        End Try
    End Sub

    Friend Sub SetBarValue(ByVal Value As String)

        ' Same lazy registration setup as in OnConnected, needed because the field monitor can
        ' call this directly.
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If

        If ThisAddon.Registration.IsCurrentUserAuthorized Then

            ' With no value field bound, an authorized user's bar is left untouched.
            If Not _Field Is Nothing Then
                If Not (Value Is Nothing) Then
                    ' Numeric strings are rounded by CInt, so 42.6 shows 43. Text such as n/a
                    ' gives 0, as does a Nothing value.
                    If IsNumeric(Value) Then
                        MyBase.Value = (CInt(Value))
                    Else
                        MyBase.Value = 0
                    End If
                Else
                    MyBase.Value = (CType(0, Integer))
                End If
            End If

        Else 'not registered
            ' Unregistered users get a value of 100, a Click prompt, and a click handler that
            ' opens the about window. Removing the handler before adding it keeps repeated calls
            ' from attaching it twice.
            MyBase.Value = 100
            WarningText = "Click"
            RemoveHandler Me.Click, AddressOf Register
            AddHandler Me.Click, AddressOf Register
        End If

    End Sub

#End Region

#Region "Menu"

    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

    Private Sub ShowMenu(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' A new menu is built on every right-click, and the previous one is disposed first.
        If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
        ContextMenu1 = New ContextMenu
        mnuSep = New MenuItem
        mnuAbout = New MenuItem
        mnuOnlineHelp = New MenuItem

        ContextMenu1.MenuItems.AddRange(New MenuItem() {mnuOnlineHelp, mnuSep, mnuAbout})
        mnuOnlineHelp.Index = 0
        mnuOnlineHelp.Text = "Online help"
        mnuSep.Index = 1
        ' A menu item whose text is a single hyphen is drawn as a separator line.
        mnuSep.Text = "-"

        mnuAbout.Index = 2
        mnuAbout.Text = "About..."

        AddHandler mnuOnlineHelp.Click, AddressOf OnlineHelp
        ' About reuses Register, which opens the add-on's about window.
        AddHandler mnuAbout.Click, AddressOf Register

        ' The menu opens at the mouse position, in coordinates relative to this bar.
        ContextMenu1.Show(Me, New System.Drawing.Point(e.X, e.Y))

    End Sub

    Private Sub OnlineHelp(ByVal sender As Object, ByVal evt As EventArgs)

        ThisAddon.OpenOnlineManual()

    End Sub

    Private Sub Register(ByVal sender As Object, ByVal e As EventArgs)

        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If

        ThisAddon.Registration.ShowAboutWindow()

    End Sub

#End Region
#Region "Changemonitor"

    Shared eventInfo As System.Reflection.EventInfo
    Private info As System.Reflection.ConstructorInfo
    Private Shared targetObject As Object

    ''' <summary>
    ''' Loads the monitor assembly from the Plugins folder under the application directory and
    ''' creates its FieldMonitor with a fixed name argument. It then attaches the shared
    ''' FieldMonitorChangeEvent to the monitor's ChangeEvent. The type lookup ignores case and
    ''' returns Nothing instead of throwing, hence the explicit check. Load and lookup failures
    ''' propagate to OnConnected.
    ''' </summary>
    Sub CreateLinkWithTriggerMonitorChangeEvent()

        Dim [Lib] As String = "Fenmelix.ActMonitoring.DLL"

        Dim Instance As String = "Fenmelix.ActMonitoring.FieldMonitor"
        Dim srcpath As String = My.Application.Info.DirectoryPath & "\Plugins\" & [Lib]

        Dim sourceAssembly As System.Reflection.Assembly = Nothing


        'laden van dll
        sourceAssembly = System.Reflection.Assembly.LoadFrom(srcpath)

        'Verkrijgen van Type
        Dim MonitorType As Type = sourceAssembly.GetType(Instance, False, True)

        If MonitorType Is Nothing Then Throw New System.ArgumentException("Can't load type " & Instance)

        Dim args(0) As Object
        args(0) = "Advanced Layout Tools - Notifier"

        'creeren InstanceExample
        targetObject = Activator.CreateInstance(MonitorType, args)

        'laden van event
        eventInfo = MonitorType.GetEvent("ChangeEvent")

        ' laden van handler
        Dim MethodInfo As System.Reflection.MethodInfo = GetType(Progressbar).GetMethod("FieldMonitorChangeEvent")

        ' The handler is Shared, so the delegate has no target instance and one subscription
        ' serves every bar. d, eventInfo and targetObject are kept in shared fields so the last
        ' disposed bar can unhook it.
        Try
            'laden van handler in event
            d = System.Delegate.CreateDelegate(eventInfo.EventHandlerType, MethodInfo)
            eventInfo.AddEventHandler(targetObject, d)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>The link to the field monitor, made once for every bar (its handler serves them all).</summary>
    Shared d As System.Delegate
    ''' <summary>
    ''' Receives the monitor's change argument late-bound. For each stored bar, it updates the value
    ''' if the changed field is the bar's value field, otherwise the maximum if it is the bar's
    ''' maximum field.
    ''' </summary>
    Shared Sub FieldMonitorChangeEvent(ByVal ac As Object)



        ' Does nothing unless the registration reports cleared access.
        If ThisAddon.Registration.HasUserClearedAccess = False Then Exit Sub
        For Each MyProgressbar As Progressbar In ProgressBars

            ' run deze funtie per data control

            'If they select a regular field
            If Not MyProgressbar.FieldDescriptor Is Nothing AndAlso MyProgressbar.FieldDescriptor.Name = ac.FieldDescriptor.Name Then
                MyProgressbar.SetBarValue(ac.Value)
            ElseIf Not MyProgressbar.MaximumValueFieldDescriptor Is Nothing Then
                If MyProgressbar.MaximumValueFieldDescriptor.Name = ac.FieldDescriptor.Name Then
                    MyProgressbar.SetBarMaxValue(ac.value)
                End If
            End If

        Next

    End Sub

#End Region


#Region "EntityFieldBoundControl"

    ''' <summary>
    ''' Field whose value the bar shows, set by the designer's field dialog.
    ''' </summary>
    Public Property FieldDescriptor() As Act.Framework.MutableEntities.MutableEntityFieldDescriptor Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.FieldDescriptor
        Get
            Return (CType(_Field, Act.Framework.MutableEntities.MutableEntityFieldDescriptor))

        End Get
        Set(ByVal Value As Act.Framework.MutableEntities.MutableEntityFieldDescriptor)

            _Field = Value

        End Set
    End Property

    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.GetFieldTypeFilter
        ' Returns Nothing, so no type filter array is supplied here; the designer's own dialog
        ' asks for numeric fields.
        Return Nothing
    End Function

    Public Property ListComponent() As Act.Framework.ComponentModel.MutableEntityListComponent Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.ListComponent
        Get

            Return dataSource

        End Get
        Set(ByVal Value As Act.Framework.ComponentModel.MutableEntityListComponent)

            ' Each non-null assignment subscribes OnConnected to the list component's Connected
            ' event.
            dataSource = Value

            If Not dataSource Is Nothing Then
                AddHandler dataSource.Connected, AddressOf OnConnected
            End If

        End Set
    End Property

    ''' <summary>
    ''' Takes the bar out of the list and off its record list; the last bar to go removes the
    ''' monitor hook, which the next bar connected makes again. Any failure is ignored.
    ''' </summary>
    Private Sub Notifier_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ProgressBars.Remove(Me)
        If Not ListManager Is Nothing Then
            RemoveHandler ListManager.PositionChanged, AddressOf RecordChanged
            RemoveHandler ListManager.ListChanged, AddressOf ListChanged
        End If
        If ProgressBars.Count > 0 OrElse d Is Nothing Then Exit Sub
        ' delete changemonitor hook
        Try
            eventInfo.RemoveEventHandler(targetObject, d)
            d = Nothing
        Catch


        End Try

    End Sub
#End Region

End Class
End Namespace
