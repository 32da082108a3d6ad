' Turns the base button into a layout control whose clicks are forwarded, through reflection, to a
' plugin assembly loaded from the Plugins folder beside the application. Both click and edit
' create a fresh plugin object by type name and make a late-bound call that passes the scheme name
' and the layout type. The plugin assembly and the layout type are each worked out on first read
' and cached in a field. A right click rebuilds a one-item context menu whose Edit command is
' refused when the constructor has flagged the user as restricted. SetBoundsCore keeps the control
' at least 4 by 4 pixels.
Imports Fenmelix.AlleVo
Imports Fenmelix.AutoNumbers
Imports System.ComponentModel.Design

Namespace Component
    ''' <summary>
    ''' The Designer attribute makes ControlDesigner handle this control at design time.
    ''' </summary>
    <Act.Shared.ComponentModel.TabableAttribute(True), _
     Act.Shared.ComponentModel.CustomControlAttribute(True), _
     System.ComponentModel.ToolboxItemFilter("Standard"), _
     Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute(), _
     System.ComponentModel.Designer(GetType(ControlDesigner))> _
    Public Class AutoNumberButton
        Inherits AutoNumberButtonCtl

        Dim _ACTAPPL As Act.UI.ActApplication

        Dim _Addon As FenmelixAddon

        Dim ListManager As CurrencyManager
        Dim _Field As Act.Framework.ComponentModel.DBFieldDescriptor
        ''' <summary>
        ''' LayoutType treats NotSet as "not yet worked out" and recomputes while the field holds
        ''' it.
        ''' </summary>
        Dim _LayoutType As ACTFunctions.TableType
        ''' <summary>
        ''' Stays Nothing while the plugin DLL is missing, so every read of Plugin checks the file
        ''' again.
        ''' </summary>
        Dim _Plugin As System.Reflection.Assembly = Nothing

        ''' <summary>
        ''' Stays False unless the restricted setting is on and the current user is not an
        ''' administrator.
        ''' </summary>
        Public bUserIsRestricted As Boolean
        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents mnuEditScheme As System.Windows.Forms.MenuItem
        ''' <summary>
        ''' Boolean setting with a default of False; the constructor reads it through
        ''' GetSettingFromAllLocations.
        ''' </summary>
        Friend AUTONUMBER_RESTRICTED_ADMIN As New ApplicationSettings.BooleanSetting("Restr", False)
        ''' <summary>
        ''' CLSBUTTON_INSTANCE is the full type name handed to Assembly.CreateInstance on click and
        ''' edit; PLUGIN_DLL is the file name looked up under Plugins.
        ''' </summary>
        Public Shared CLSBUTTON_INSTANCE As String = "Fenmelix.AutoNumbers.clsButton"
        Public Shared PLUGIN_INSTANCE As String = "Fenmelix.AutoNumbers.Plugin"
        Public Shared PLUGIN_DLL As String = "Fenmelix.AutoNumbers.DLL"


        ''' <summary>
        ''' Does nothing when the DLL is absent or the type cannot be found; otherwise it creates a
        ''' new object on every click.
        ''' </summary>
        Public Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            If Not Plugin Is Nothing Then
                Dim clsButton As Object
                clsButton = Plugin.CreateInstance(Me.CLSBUTTON_INSTANCE)
                If Not clsButton Is Nothing Then
                    ' Late-bound call: at run time the plugin type must have a Clicked member that
                    ' accepts these two arguments.
                    clsButton.Clicked(Me.Scheme, Me.LayoutType)
                End If
            End If
        End Sub
        Private Sub Button_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Only the right button opens the menu; left clicks reach Button_Click through the
            ' Click event.
            If e.Button = MouseButtons.Right Then
                ShowMenu(sender, e)
            End If
        End Sub

        Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            '
            ' Contextmenu version
            '
            If Not ContextMenu1 Is Nothing Then ContextMenu1.Dispose()
            ' Building a new menu and item on each right click means the handler added below is
            ' attached once to a fresh item, so Edit never fires twice.
            ContextMenu1 = New ContextMenu()
            mnuEditScheme = New MenuItem()


            ContextMenu1.MenuItems.AddRange(New MenuItem() {Me.mnuEditScheme})

            Me.mnuEditScheme.Index = 0
            ' VB string equality treats Nothing as equal to String.Empty, so an unset scheme also
            ' gives the disabled item.
            If Not MyBase.Scheme = String.Empty Then

                ' A scheme "Invoice" gives the caption "Edit Invoice...".
                Me.mnuEditScheme.Text = "Edit " & Me.Scheme & "..."
            Else
                Me.mnuEditScheme.Text = "Edit AutoNumber Scheme..."
                Me.mnuEditScheme.Enabled = False

            End If

            AddHandler Me.mnuEditScheme.Click, AddressOf Me.MnuEditScheme_Click
            ContextMenu1.Show(Me, New Point(e.X, e.Y))

        End Sub

        Private Sub MnuEditScheme_Click(ByVal Sender As Object, ByVal e As System.EventArgs)

            If bUserIsRestricted Then
                System.Windows.Forms.MessageBox.Show("Sorry. You need to be an administrator of the database!", _
                                                     ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Else

                If Not Me.Plugin Is Nothing Then
                    Dim clsButton As Object

                    ' Same lookup as Button_Click: a new plugin object for each edit, and silence
                    ' if it cannot be made.
                    clsButton = Plugin.CreateInstance(Me.CLSBUTTON_INSTANCE)

                    If Not clsButton Is Nothing Then

                        ' Late-bound like Clicked, with the same scheme and layout arguments.
                        clsButton.Edit(Me.Scheme, Me.LayoutType)

                    End If
                End If
            End If
        End Sub


        Public ReadOnly Property version() As String
            Get
                Return ThisAddon.Version
            End Get
        End Property

        Public ReadOnly Property Plugin() As System.Reflection.Assembly
            Get


                If _Plugin Is Nothing Then
                    ' The DLL is expected at the application's directory followed by
                    ' \Plugins\Fenmelix.AutoNumbers.DLL.
                    Dim PlugInfo As New System.IO.FileInfo(My.Application.Info.DirectoryPath & "\Plugins\" & PLUGIN_DLL)
                    If PlugInfo.Exists Then

                        _Plugin = System.Reflection.Assembly.LoadFrom(PlugInfo.FullName)

                    End If
                End If
                Return _Plugin
            End Get
        End Property

        Public Overloads ReadOnly Property LayoutType() As ACTFunctions.TableType
            Get
                ' Any exception is swallowed and leaves NotSet in place, so the next read tries
                ' again.
                If _LayoutType = ACTFunctions.TableType.NotSet Then
                    Try
                        If Me.DesignMode Then
                            ' At design time the type is inferred by scanning the other components
                            ' in the designer's container; at run time it comes from the current
                            ' view.
                            _LayoutType = Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Site.Container.Components)
                        Else
                            _LayoutType = ACTFunctions.GetTableTypeFromView(Act.UI.ActApplication.Instance)
                        End If
                    Catch ex As Exception

                    End Try
                End If
                Return _LayoutType
            End Get

        End Property

        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "AutoNumber Button"
            End Get
        End Property

        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal s As System.Windows.Forms.BoundsSpecified)

            ' Clamps each side separately, so a request of 2x50 becomes 4x50.
            If (w < 4) Then w = 4
            If (h < 4) Then h = 4
            MyBase.SetBoundsCore(x, y, w, h, s)

        End Sub

        Sub New()

            MyBase.New()
            ' Click and MouseDown are wired only when DesignMode is False.
            If Not Me.DesignMode() Then
                AddHandler Button1.Click, AddressOf Button_Click
                AddHandler Button1.MouseDown, AddressOf Button_MouseDown
            End If

            ' The administrator check runs only when the restricted setting is on.
            If Me.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(Me.AUTONUMBER_RESTRICTED_ADMIN) Then
                Me.bUserIsRestricted = Not UserRoles.isAdministrator(Act.UI.ActApplication.Instance)
            End If
        End Sub

        ''' <summary>
        ''' VB runs field initializers right after MyBase.New(), so ThisAddon already exists when
        ''' the constructor body uses it; its Name is the message box caption and its Version backs
        ''' the version property.
        ''' </summary>
        Friend ThisAddon As New FenmelixAddon("AutoNumbers", 154, FenmelixAddon.ActVersion.Version700, "SDKAATN2", "http://www.addonvendor.example/products/2005/autonumbers.asp")

    End Class
End Namespace
