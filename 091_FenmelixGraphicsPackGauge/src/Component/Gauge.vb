' A numeric needle gauge for layouts that shows the value of one bound field of the current
' record, plus a designer that asks for that field when the gauge is created. Binding waits for a
' connection. Setting ListComponent hooks the Connected event, and OnConnected then adds the gauge
' to the shared Gauges list, links to an external field-monitor assembly by reflection and
' subscribes to the currency manager's position and reset events. Record changes and monitor
' events both end in SetBarValue, which shows the value only to authorized users. On disposal the
' gauge leaves the list and detaches its record and monitor handlers.
Imports Act.Framework.ComponentModel
Imports System.Reflection
Imports Act.Framework.ComponentModel.Core
Imports Fenmelix.AlleVo
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports Act.Shared.ComponentModel

Namespace Component
    ''' <summary>
    ''' The Designer attribute attaches ControlDesigner, which hides many inherited properties from
    ''' the grid and prompts for a field when a gauge is created.
    ''' </summary>
    <Designer(GetType(ControlDesigner)), LayoutToolboxItemFriendlyName(), ToolboxItemFilter("Standard"), TabableAttribute(True), CustomControl(True)> _
    Public Class Gauge : Inherits Teroid.NeedleGauge.NeedleGauge : Implements IMutableEntityFieldBoundControl

        ''' <summary>
        ''' Set through ListComponent; OnConnected does nothing while it is Nothing.
        ''' </summary>
        Private dataSource As MutableEntityListComponent
        ''' <summary>
        ''' Currency manager taken from the BindingContext for the entity list, kept so its handlers
        ''' can be detached on reconnect and on disposal.
        ''' </summary>
        Private ListManager As CurrencyManager
        ''' <summary>
        ''' Field whose value drives the needle; RecordChanged reads it, and monitor events and
        ''' other gauges are matched against its name.
        ''' </summary>
        Private _Field As DBFieldDescriptor

        Public Sub New()
            Me.LicenceKey = "LICENCE_KEY_PLACEHOLDER"
            ' InStr returns 0 when the text is absent, so any title that contains that word is
            ' cleared.
            If InStr(Me.TitleText, "teroid") > 0 Then Me.TitleText = ""
            ' At run time the title is set from _Text, the mirror that the Title setter keeps.
            If Not Me.DesignMode Then Me.TitleText = _Text
        End Sub

        ''' <summary>
        ''' Runs on each Connected event and does the actual binding. The steps past the guard can
        ''' repeat, because each handler is removed before it is added again.
        ''' </summary>
        Private Sub OnConnected()
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If

            ' Binding is skipped in the designer and until both a list component and a binding
            ' context exist. Any exception in the block is swallowed, so a failed connect leaves
            ' the gauge unbound with no error shown.
            If Not dataSource Is Nothing And Not Me.BindingContext Is Nothing And Not Me.DesignMode Then
                Try
                    If Not dataSource.MutableEntityList Is Nothing Then
                        ' Only one gauge per field name stays in the shared list: an earlier gauge
                        ' bound to the same field name is replaced by this one. Exit For must
                        ' follow Remove at once, because continuing a For Each over a changed List
                        ' throws.
                        For Each g As Gauge In Gauges
                            If g.FieldDescriptor?.Name = Me.FieldDescriptor?.Name Then
                                Gauges.Remove(g)
                                Exit For
                            End If
                        Next
                        Gauges.Add(Me)

                        Try
                            ' A failure to load or hook the monitor assembly is reported here but
                            ' does not stop the currency-manager binding below.
                            CreateLinkWithTriggerMonitorChangeEvent()
                        Catch ex As Exception
                            MessageBox.Show("Unable to connect with Fenmelix.ACTMonitoring.DLL!" & vbCrLf & vbCrLf & _
                                "Check that it is in the ACT! plugin folder!", ThisAddon.Name)
                        End Try

                        ' Removing and then adding keeps a single MouseDown handler even when
                        ' Connected fires more than once.
                        RemoveHandler Me.MouseDown, AddressOf ShowMenu
                        AddHandler Me.MouseDown, AddressOf ShowMenu
                        ' Handlers on an earlier currency manager are detached before the switch,
                        ' so the old list no longer moves this gauge.
                        If Not ListManager Is Nothing Then
                            RemoveHandler ListManager.PositionChanged, AddressOf RecordChanged
                            RemoveHandler ListManager.ListChanged, AddressOf ListChanged
                        End If
                        ' The binding context hands out the currency manager shared by controls
                        ' bound to this list in the same context, so the gauge follows that record
                        ' position.
                        ListManager = CType(Me.BindingContext(dataSource.MutableEntityList), CurrencyManager)
                        AddHandler ListManager.PositionChanged, AddressOf RecordChanged
                        AddHandler ListManager.ListChanged, AddressOf ListChanged
                        ' Shows the current record's value at once instead of waiting for the
                        ' first position change.
                        Me.RecordChanged(Nothing, Nothing)
                    End If
                Catch
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Only a Reset refreshes the needle; other change types leave the shown value as it is.
        ''' </summary>
        Private Sub ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
            If e.ListChangedType = ListChangedType.Reset Then
                Me.RecordChanged(Nothing, Nothing)
            End If
        End Sub

        ''' <summary>
        ''' Reads the bound field from the current record and passes it to SetBarValue. With an
        ''' empty list or no position (Position -1) nothing happens and the needle keeps its last
        ''' value. An exception from Current is swallowed and has the same result.
        ''' </summary>
        Private Sub RecordChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            If ListManager.Count > 0 And ListManager.Position > -1 Then
                Dim currRecord As Object = Nothing
                Try
                    currRecord = ListManager.Current
                Catch ex As Exception
                End Try
                If Not currRecord Is Nothing Then
                    If Not _Field Is Nothing Then
                        ' SetBarValue takes a String, so the field value is converted implicitly
                        ' before it is parsed there.
                        Me.SetBarValue(_Field.GetValue(currRecord))
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Name the layout toolbox shows for this control.
        ''' </summary>
        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As string
            Get
                Return "Gauge"
            End Get
        End Property

        Public ReadOnly Property version() As String
            Get
                Return ThisAddon.Version
            End Get
        End Property

        ''' <summary>
        ''' Mirror of the last value written through Title.
        ''' </summary>
        Private _Text As String
        <Category("Appearance"), Description("The text displayed on the face of the control.")> _
        Public Property Title() As String
            Get
                Return Me.TitleText
            End Get
            Set(ByVal Value As String)
                ' Nothing is stored as an empty string, both in the base title and in _Text.
                If Value Is Nothing Then
                    Me.TitleText = ""
                    _Text = ""
                Else
                    Me.TitleText = Value
                    _Text = Value
                End If
            End Set
        End Property

        Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
            Return False
        End Function

        Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
            Return False
        End Function

        Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Width and height below 4 are raised to 4 before the base call. For example, a drag to 2
        ''' by 10 ends as 4 by 10. Position and the specified flags pass through unchanged.
        ''' </summary>
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
            If width < 4 Then
                width = 4
            End If
            If height < 4 Then
                height = 4
            End If
            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub

        ''' <summary>
        ''' Single sink for values from record changes and monitor events, and it creates the
        ''' registration on first use. Unauthorized users get a zero needle, a prompt title and a
        ''' click handler that leads to registration. Authorized users get the parsed value, and
        ''' Nothing or non-numeric text gives 0.
        ''' </summary>
        Private Sub SetBarValue(ByVal Value As String)
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If

            If ThisAddon.Registration.IsCurrentUserAuthorized Then
                If Not Value Is Nothing Then
                    ' IsNumeric accepts decimals, and CInt rounds half to even: "12.5" gives 12
                    ' and "13.5" gives 14. Text outside the Integer range is clamped to the
                    ' Integer limits.
                    If IsNumeric(Value) Then
                        ' IsNumeric and CDbl both parse with the current culture, so text that
                        ' passes the test also converts.
                        Me.Value = CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, CDbl(Value))))
                    Else
                        Me.Value = 0
                    End If
                Else
                    Me.Value = 0
                End If
            Else
                Me.Value = 0
                Me.TitleText = "Click to register"
                ' Removing first keeps a single Register handler across repeated calls.
                RemoveHandler Me.Click, AddressOf Register
                AddHandler Me.Click, AddressOf Register
            End If
        End Sub

        ''' <summary>
        ''' ShowMenu recreates these on each mouse-down, so the fields hold only the latest
        ''' instances.
        ''' </summary>
        Friend WithEvents ContextMenu1 As ContextMenu
        Friend WithEvents mnuSep As MenuItem
        Friend WithEvents mnuOnlineHelp As MenuItem
        Friend WithEvents mnuAbout As MenuItem

        ''' <summary>
        ''' Rebuilds the context menu on every mouse-down, for any button, and disposes the previous
        ''' menu first. Handlers go only to the new items, so they do not pile up, and the menu
        ''' opens at the click point in control coordinates.
        ''' </summary>
        Private Sub ShowMenu(ByVal sender As Object, ByVal e As MouseEventArgs)

            If Not ContextMenu1 Is Nothing Then ContextMenu1.Dispose()
            ContextMenu1 = New ContextMenu()
            Me.mnuSep = New MenuItem()
            Me.mnuAbout = New MenuItem()
            Me.mnuOnlineHelp = New MenuItem()
            ' Initialize ContextMenu1
            ContextMenu1.MenuItems.AddRange(New MenuItem() {Me.mnuOnlineHelp, Me.mnuSep, Me.mnuAbout})
            ' mnuOnlineHelp
            '
            Me.mnuOnlineHelp.Index = 0
            Me.mnuOnlineHelp.Text = "Online help"
            '
            ' mnuSep
            '
            Me.mnuSep.Index = 1
            ' A caption of a single hyphen makes this item a separator line.
            Me.mnuSep.Text = "-"
            ' mnuAbout
            Me.mnuAbout.Index = 2
            Me.mnuAbout.Text = "About..."

            AddHandler Me.mnuOnlineHelp.Click, AddressOf OnlineHelp
            ' About uses the same Register routine as the click shown to unregistered users, which
            ' opens the about window.
            AddHandler Me.mnuAbout.Click, AddressOf Register

            ContextMenu1.Show(Me, New Point(e.X, e.Y))
        End Sub

        Private Sub OnlineHelp(ByVal sender As Object, ByVal e As EventArgs)
            ThisAddon.OpenOnlineManual()
        End Sub

        ''' <summary>
        ''' Creates the registration if needed, then shows the about window. It is reached from the
        ''' About item and from clicks while the user is unregistered.
        ''' </summary>
        Private Sub Register(ByVal sender As Object, ByVal e As EventArgs)
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If
            ThisAddon.Registration.ShowAboutWindow()
        End Sub

        ''' <summary>
        ''' These four fields are filled by CreateLinkWithTriggerMonitorChangeEvent so that
        ''' Notifier_Disposed can detach handler d from targetObject.
        ''' </summary>
        Private eventInfo As EventInfo
        Private info As ConstructorInfo
        Private targetObject As Object
        Private d As [Delegate]

        ''' <summary>
        ''' Loads the monitor assembly from the Plugins folder beside the application, creates its
        ''' FieldMonitor type through the parameterless constructor and hooks the shared
        ''' FieldMonitorChangeEvent to its ChangeEvent. Exceptions from the type and instance steps
        ''' reach OnConnected, which shows the plugin-folder message. Failures while binding the
        ''' delegate are shown here instead.
        ''' </summary>
        Public Sub CreateLinkWithTriggerMonitorChangeEvent()
            ' The type to instantiate should have a default constructor
            ' but it may not. If it doesn't then your code will fail. So let's put a little test.
            ' First load the type to instantiate/create
            ' This must correspond to your Custom dll name
            Dim DLLName As String = "Fenmelix.ActMonitoring.DLL"
            Dim pluginName As String = "Fenmelix.ActMonitoring.FieldMonitor"

            ' This must correspond to your Custom dll name
            Dim assemblyLocation As String = My.Application.Info.DirectoryPath & "\Plugins\" + DLLName
            ' Get your custom dll. This is a must. Loads the custom assembly.
            Dim pluginAssembly As Assembly = Nothing
            Try
                ' A load failure is swallowed and leaves pluginAssembly Nothing, so the next
                ' GetType call throws, and OnConnected reports it.
                pluginAssembly = Assembly.LoadFrom(assemblyLocation)
            Catch
            End Try

            ' This is an important step. If you miss getting the type right you'll get a nasty exception.
            Dim pluginType As Type = pluginAssembly.GetType(pluginName, False, True)
            ' GetType was called with throwOnError False and ignoreCase True, so a missing type
            ' comes back as Nothing and turns into this exception.
            If pluginType Is Nothing Then
                Throw New ArgumentException("Can't load type " + pluginName)
            End If

            ' Here is your first test - looking for a parameterless constructor.
            Dim emptyTypes As Type() = New Type(-1) {}
            ' Get the specific constructor for your required object
            info = pluginType.GetConstructor(emptyTypes)
            ' Create a new instance of your required target/source object
            ' We need a target object that implements the required custom event
            targetObject = info.Invoke(Nothing)
            ' If this object wasn't created - bail.
            If targetObject Is Nothing Then
                Throw New ArgumentException("Can't instantiate type " + pluginName)
            End If

            ' Ok, let's find the custom event now.
            eventInfo = pluginType.GetEvent("ChangeEvent")

            ' Find the method with which the custom event will be handled.
            Dim myMethod As MethodInfo = GetType(Gauge).GetMethod("FieldMonitorChangeEvent")

            ' This actually associates the custom event with the method that handles it in your app.
            Try
                ' CreateDelegate given only a MethodInfo binds a static method, so the event's
                ' handler type must be compatible with the shared one-Object signature. A mismatch
                ' throws and is shown in a message box.
                d = [Delegate].CreateDelegate(eventInfo.EventHandlerType, myMethod)
                ' Each gauge creates its own FieldMonitor instance and subscribes to that instance
                ' only.
                eventInfo.AddEventHandler(targetObject, d)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Shared handler for the monitor's ChangeEvent. ac is late bound, so its
        ''' FieldDescriptor.Name and Value are looked up at run time. Every registered gauge with
        ''' the same field name gets the value. Without cleared access the whole handler returns at
        ''' the first match.
        ''' </summary>
        Public Shared Sub FieldMonitorChangeEvent(ByVal ac As Object)
            For Each g As Gauge In Gauges
                If Not g.FieldDescriptor Is Nothing AndAlso g.FieldDescriptor.Name = ac.FieldDescriptor.Name Then
                    If Not ThisAddon.Registration.HasUserClearedAccess Then Exit Sub
                    g.SetBarValue(ac.Value)
                End If
            Next
        End Sub

#Region "IBoundControl Implementation"

        ''' <summary>
        ''' Setting the field only stores it; the needle shows the new field at the next record
        ''' change, reset or connect.
        ''' </summary>
        Public Overloads Property FieldDescriptor() As Act.Framework.MutableEntities.MutableEntityFieldDescriptor Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.FieldDescriptor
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

        ''' <summary>
        ''' Setting a list component that is not Nothing subscribes OnConnected to its Connected
        ''' event; binding happens there, not here.
        ''' </summary>
        Public Overloads Property ListComponent() As Act.Framework.ComponentModel.MutableEntityListComponent Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.ListComponent
            Get
                Return dataSource
            End Get
            Set(ByVal Value As Act.Framework.ComponentModel.MutableEntityListComponent)
                dataSource = Value
                If Not dataSource Is Nothing Then
                    AddHandler dataSource.Connected, AddressOf OnConnected
                End If
            End Set
        End Property

#End Region

        ''' <summary>
        ''' The monitor handler is removed inside Try because eventInfo stays Nothing when the link
        ''' was never made.
        ''' </summary>
        Private Sub Notifier_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed
            Gauges.Remove(Me)
            If Not ListManager Is Nothing Then
                RemoveHandler ListManager.PositionChanged, AddressOf RecordChanged
                RemoveHandler ListManager.ListChanged, AddressOf ListChanged
            End If
            Try
                eventInfo.RemoveEventHandler(targetObject, d)
            Catch ex As Exception
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Designer that Gauge names in its Designer attribute.
    ''' </summary>
    Public Class ControlDesigner : Inherits Act.Shared.ComponentModel.LayoutControlDesigner


        Public Sub New()
        End Sub

        Public Overrides Sub InitializeNewComponent(ByVal defaultValues As IDictionary)
            MyBase.InitializeNewComponent(defaultValues)
            ' After the base initialization, a newly created gauge asks for its field at once.
            Call SelectField()
        End Sub

        ''' <summary>
        ''' Removes the listed properties before the base filter, which hides them from the property
        ''' grid. TitleText is hidden while Title, which also sets it, stays visible.
        ''' </summary>
        Protected Overrides Sub PreFilterProperties(ByVal properties As IDictionary)
            properties.Remove("ImageList")
            properties.Remove("ImageIndex")

            properties.Remove("AllowDrop")
            properties.Remove("ContextMenu")

            properties.Remove("DialogResult")
            properties.Remove("Modifiers")
            properties.Remove("CausesValidation")

            properties.Remove("Anchor")
            properties.Remove("Dock")
            properties.Remove("ListComponent")
            properties.Remove("RightToLeft")
            properties.Remove("ImeMode")

            properties.Remove("AutoScroll")
            properties.Remove("AutoScrollMinSize")
            properties.Remove("DockPadding")
            properties.Remove("AutoScrollMargin")

            properties.Remove("LicenceKey")
            properties.Remove("Licensed")

            properties.Remove("BackgroundImage")
            properties.Remove("BackColor")
            properties.Remove("TitleText")
            properties.Remove("ACTAPPL")
            properties.Remove("Zones")
            MyBase.PreFilterProperties(properties)
        End Sub

        ''' <summary>
        ''' Finds the layout's table type by scanning the components on the design surface and asks
        ''' the user when the scan yields None. It then opens a field dialog limited to numeric
        ''' fields. Only OK assigns the chosen field through the bound-control interface; cancelling
        ''' leaves the gauge unbound.
        ''' </summary>
        Private Sub SelectField()
            Dim layoutType As ACTFunctions.TableType = Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Component.Site.Container.Components)
            If layoutType = ACTFunctions.TableType.None Then
                Dim frm As New AlleVo.FormChooseLayoutType
                frm.ShowDialog()
                layoutType = frm.Returned
            End If
            Dim fieldDialog As New FormFields(Act.UI.ActApplication.Instance, layoutType, FormFields.FieldTypes.Numeric, "Select a field", "Field containing the value to display in a gauge:")
            If fieldDialog.ShowDialog = DialogResult.OK Then
                Dim obj As IMutableEntityFieldBoundControl = Me.Control
                obj.FieldDescriptor = fieldDialog.ReturnedField
            End If
        End Sub

    End Class

End Namespace
