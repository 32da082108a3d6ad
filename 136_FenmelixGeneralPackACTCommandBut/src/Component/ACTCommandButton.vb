' Provides a layout-designer button that runs a stored ACT! command when clicked. The constructor
' wires clicks to Button_Click, which passes ACTCommand to the running application, and wires
' right-clicks to ShowMenu, which builds a small help and About menu. Binding a
' MutableEntityListComponent through ListComponent hooks its Connected event, so the add-on's
' registration object is created lazily once a data source connects. Register does the same lazy
' setup before it shows the About window. The attributes and static members describe the control
' to the layout designer and toolbox, and ControlDesigner supplies its design-time behaviour.
Imports System.ComponentModel
Imports Act.Shared.ComponentModel
Imports Act.Framework
Imports Act.Framework.ComponentModel

Namespace Component
    <Designer(GetType(ControlDesigner))> _
    <LayoutToolboxItemFriendlyName()> _
    <ToolboxItemFilter("Standard")> _
    <Tabable(True)> _
    <CustomControlAttribute(True)> _
    Partial Public Class ACTCommandButton : Inherits ACTCommandButtonCtl
        Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl

#Region "Declaration of variables"
        'Custom control

        Private dataSource As MutableEntityListComponent
        Private ListManager As CurrencyManager
        Private _Field As DBFieldDescriptor 'ACT Local variable

        Private m_FileName As String
        Private m_Text As String
        Private DBPath As String
        Private DBIndex As Integer
        Private bRegistered As Boolean

        Private IsDirty As Boolean = False
        Private bAlreadyDisplayed As Boolean = False
        Dim Table As Fenmelix.ACTExpo.ACTFunctions.TableType

        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
        Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
        Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
#End Region

        ''' <summary>
        ''' Click and right-button handlers are attached to the inherited Button1 only outside
        ''' design mode, so the designer surface does not run a command or pop up the menu.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            If Not Me.DesignMode Then
                AddHandler Button1.Click, AddressOf Button_Click
                AddHandler Button1.MouseDown, AddressOf Button_MouseDown
            End If
        End Sub

        ''' <summary>
        ''' The command runs only when the registration check returns True; otherwise the click does
        ''' nothing.
        ''' </summary>
        Public Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            If ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days() Then
                Act.UI.ActApplication.Instance.ExecuteCommand(Me.ACTCommand)
            End If
        End Sub

#Region "Designer"
        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "ACT! Command Button"
            End Get
        End Property

        Public ReadOnly Property version As String
            Get
                Return ThisAddon.Version
            End Get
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
        ''' Handles the data source's Connected event. The registration object is created and
        ''' initialised only on the first connection, and later reconnects reuse it. Register
        ''' repeats this guard because the About menu can be opened before any connection.
        ''' </summary>
        Private Sub OnConnected()
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If
        End Sub

        Private Sub Button_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            If e.Button = MouseButtons.Right Then
                ShowMenu(sender, e)
            End If
        End Sub

        ''' <summary>
        ''' Clamps the requested size to at least 4 by 4 pixels before passing it on. For example, a
        ''' resize to width 1 and height 30 becomes 4 by 30, so the control cannot shrink to nothing
        ''' in the layout.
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

#End Region 'Designer

        ''' <summary>
        ''' Rebuilds the menu on every right-click. The previous ContextMenu is disposed first so
        ''' repeated clicks do not pile up menus, and the fresh items get fresh Click handlers.
        ''' WinForms draws the item whose text is a single dash as a separator. The menu opens at
        ''' the mouse coordinates taken from the event.
        ''' </summary>
        Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
            ContextMenu1 = New System.Windows.Forms.ContextMenu
            mnuSep = New System.Windows.Forms.MenuItem
            mnuAbout = New System.Windows.Forms.MenuItem
            mnuOnlineHelp = New System.Windows.Forms.MenuItem

            ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuOnlineHelp, mnuSep, mnuAbout})

            mnuOnlineHelp.Index = 0
            mnuOnlineHelp.Text = "Online help"

            mnuSep.Index = 1
            mnuSep.Text = "-"

            mnuAbout.Index = 2
            mnuAbout.Text = "About..."


            AddHandler mnuOnlineHelp.Click, AddressOf OnlineHelp
            AddHandler mnuAbout.Click, AddressOf Register


            Me.ContextMenu1.Show(Me, New System.Drawing.Point(e.X, e.Y))

        End Sub

        Private Sub OnlineHelp(ByVal sender As Object, ByVal e As System.EventArgs)
            ThisAddon.OpenOnlineManual()
        End Sub

        Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If

            ThisAddon.Registration.ShowAboutWindow()
        End Sub

        Public Property FieldDescriptor As Act.Framework.MutableEntities.MutableEntityFieldDescriptor Implements IMutableEntityFieldBoundControl.FieldDescriptor
            Get
                Return _Field 'required get function - ACT Local Implementation
            End Get
            Set(ByVal Value As Act.Framework.MutableEntities.MutableEntityFieldDescriptor)
                _Field = Value 'required let function  - ACT Local Implementation
            End Set
        End Property


        ' This property (required part of the implementation of IMutableEntityFieldBoundControl) allows this control's designer 
        ' to access to internal services to the control.
        ' If you choose not to implement the MutableEntityFieldDescriptor get OR set property yourself in the designer class,
        ' then the designer class must be derived from Act.Shared.ComponentModel.LayoutControlDesigner abstact class
        ' - ACT Local implementation
        Public Property ListComponent As Act.Framework.ComponentModel.MutableEntityListComponent Implements IMutableEntityFieldBoundControl.ListComponent
            Get
                Return dataSource
            End Get
            Set(ByVal value As Act.Framework.ComponentModel.MutableEntityListComponent)
                ' The handler is removed from the old source before the source is replaced, so a
                ' button rebound to another list does not keep listening to the previous one.
                ' OnConnected then fires only for the current source, and assigning Nothing simply
                ' unhooks.
                If dataSource IsNot Nothing Then RemoveHandler dataSource.Connected, AddressOf OnConnected
                dataSource = value

                If dataSource IsNot Nothing Then
                    AddHandler dataSource.Connected, AddressOf OnConnected
                End If
            End Set
        End Property
    End Class
End Namespace
