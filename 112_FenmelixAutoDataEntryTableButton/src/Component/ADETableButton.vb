' Turns the wrapper button into a layout toolbox control that hands its work to a plugin assembly
' loaded from the Plugins folder beside the application. A left click creates the plugin's button
' class by name and calls its Clicked method with the scheme and table type. A right click builds
' a fresh context menu whose one item calls that class's Edit method. Plugin, ACTAPPL and
' ThisAddon are cached on first successful use, and LayoutType is resolved once, from the
' designer's components at design time or from the current view at run time.
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports Act.Shared.ComponentModel

Namespace Component

''' <summary>
''' Button to be used to run a Data Entry from Table scheme
''' associated with the current table.
''' </summary>
<LayoutToolboxItemFriendlyNameAttribute(), _
 Designer(GetType(ControlDesigner)), _
 CustomControlAttribute(True), _
 TabableAttribute(True), _
 ToolboxItemFilter("Standard")> _
Public Class ADETableButton
    Inherits AutoDataEntryTableButtonCtl

    Private _ACTAPPL As ACT.UI.ActApplication
    Private _Addon As AlleVo.FenmelixAddon

    Dim ListManager As System.Windows.Forms.CurrencyManager

    Dim _Field As ACT.Framework.ComponentModel.DBFieldDescriptor
    Private _LayoutType As ACTExpo.ACTFunctions.TableType

    ''' <summary>
    ''' These names are used to reach the plugin by reflection. They are shared and writable, but
    ''' Plugin caches the loaded assembly, so changing PLUGIN_DLL after the first load doesn't
    ''' affect an instance that already loaded it.
    ''' </summary>
    Public Shared CLSBUTTON_INSTANCE As String = "Fenmelix.AutoDataEntryTable.clsButton"
    Public Shared PLUGIN_INSTANCE As String = "Fenmelix.AutoDataEntryTable.Plugin"
    Public Shared PLUGIN_DLL As String = "Fenmelix.AutoDataEntryTable.DLL"

    Private _Plugin As System.Reflection.Assembly = Nothing
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuEditScheme As System.Windows.Forms.MenuItem

    Public Sub New()
        MyBase.New()

        If Not Me.DesignMode Then
            ' The handlers go on Button1 rather than the user control because the button fills the
            ' control and receives the mouse events.
            AddHandler Button1.Click, AddressOf Button_Click
            AddHandler Button1.MouseDown, AddressOf Button_MouseDown
        End If
    End Sub

    'Captures the button click and passes it on to the plugin.
    Public Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Me.Plugin Is Nothing Then
            ' A new plugin object is created on every click. CreateInstance returns Nothing when
            ' the type name isn't found, hence the check. The call is late bound, so a missing
            ' Clicked member fails only when it runs.
            Dim CLS As Object = Plugin.CreateInstance(CLSBUTTON_INSTANCE)
            If Not CLS Is Nothing Then
                CLS.Clicked(Me.Scheme, Me.LayoutType)
            End If
        End If
    End Sub

    Private Sub Button_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            ShowMenu(sender, e)
        End If
    End Sub

    Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The menu is rebuilt on each right click after the old one is disposed, so the item's
        ' text and enabled state match the current Scheme.
        If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuEditScheme = New System.Windows.Forms.MenuItem

        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditScheme})
        Me.mnuEditScheme.Index = 0
        ' In VB a Nothing string compares equal to String.Empty, so an unset Scheme also disables
        ' the item; a scheme named Invoices gives the text "Edit Invoices...".
        If Me.Scheme <> String.Empty Then
            Me.mnuEditScheme.Text = "Edit " & Me.Scheme & "..."
        Else
            Me.mnuEditScheme.Text = "Edit Automatic Data Entry Scheme..."
            Me.mnuEditScheme.Enabled = False
        End If
        AddHandler Me.mnuEditScheme.Click, AddressOf MnuEditScheme_Click

        Me.ContextMenu1.Show(Me, New Point(e.X, e.Y))
    End Sub

    Private Sub MnuEditScheme_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' Same late-bound pattern as Button_Click, but it asks the plugin to edit the current
        ' scheme.
        If Not Me.Plugin Is Nothing Then
            Dim CLS As Object = Plugin.CreateInstance(CLSBUTTON_INSTANCE)
            If Not CLS Is Nothing Then
                CLS.Edit(Me.Scheme, Me.LayoutType)
            End If
        End If
    End Sub

    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
        ' Each dimension is clamped to at least 4 pixels, so dragging the control to 0x10 in the
        ' designer yields 4x10 before the base class applies it.
        If width < 4 Then
            width = 4
        End If
        If height < 4 Then
            height = 4
        End If
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "AutoDataEntry Table Button"
        End Get
    End Property

    Public ReadOnly Property version() As String
        Get
            Return Me.ThisAddon.Version
        End Get
    End Property

    Public ReadOnly Property ACTAPPL() As ACT.UI.ActApplication
        Get
            ' Any exception from creating the plugin object or reading ACTAPPL is swallowed and
            ' the field stays Nothing, so the lookup is tried again on the next get.
            If Me._ACTAPPL Is Nothing Then
                Try
                    If Not Me.Plugin Is Nothing Then
                        Dim CLS As Object = Plugin.CreateInstance(PLUGIN_INSTANCE)
                        Me._ACTAPPL = CLS.ACTAPPL
                    End If
                Catch ex As Exception
                End Try
            End If
            Return Me._ACTAPPL
        End Get
    End Property

    Public ReadOnly Property ThisAddon() As AlleVo.FenmelixAddon
        Get
            ' Cached the same way as ACTAPPL, but from its own plugin instance; a failure leaves
            ' the field Nothing to be retried.
            If Me._Addon Is Nothing Then
                Try
                    If Not Me.Plugin Is Nothing Then
                        Dim CLS As Object = Plugin.CreateInstance(PLUGIN_INSTANCE)
                        Me._Addon = CLS.ThisAddon
                    End If
                Catch ex As Exception
                End Try
            End If
            Return Me._Addon
        End Get
    End Property

    Public ReadOnly Property Plugin() As System.Reflection.Assembly
        Get
            If Me._Plugin Is Nothing Then
                ' If the file is missing nothing is cached, so every access checks the disk again
                ' and returns Nothing.
                Dim PLUGINFILE As IO.FileInfo = New IO.FileInfo(My.Application.Info.DirectoryPath & "\Plugins\" & PLUGIN_DLL)
                If PLUGINFILE.Exists Then
                    Me._Plugin = System.Reflection.Assembly.LoadFrom(PLUGINFILE.FullName)
                End If
            End If
            Return Me._Plugin
        End Get
    End Property

    Public Property LayoutType() As ACTExpo.ACTFunctions.TableType
        Get
            ' Invalid marks "not yet resolved": assigning Invalid forces a fresh lookup, and a
            ' failed lookup leaves it Invalid to be retried.
            If Me._LayoutType = ACTExpo.ACTFunctions.TableType.Invalid Then
                Try
                    If Me.DesignMode Then
                        ' used at design time.
                        Me._LayoutType = AlleVo.Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Site.Container.Components)
                    Else
                        ' At run time the table type is taken from the current view of the
                        ' application object obtained through the plugin.
                        Me._LayoutType = ACTExpo.ACTFunctions.GetTableTypeFromView(Me.ACTAPPL)
                    End If
                Catch ex As Exception
                End Try
            End If
            Return Me._LayoutType
        End Get
        Set(ByVal Value As ACTExpo.ACTFunctions.TableType)
            Me._LayoutType = Value
        End Set
    End Property

End Class

End Namespace
