' Layout button that hands its work to a plugin assembly, which it loads by file path from the
' application's Plugins folder and then caches. Each left click or "Edit" menu choice creates a
' new instance of the plugin's button class by type name. It then calls Clicked or Edit
' late-bound, passing Calculation and LayoutType. LayoutType is also detected lazily and cached:
' in design mode by scanning the site's components, at run time from the current application view.
' ThisAddon caches an addon object taken from the plugin's Plugin class.
Imports System.ComponentModel
Imports Act.Shared.ComponentModel
Imports Fenmelix.AlleVo
Imports Act.Framework
Imports System.IO
Imports System.Reflection
Imports Act.UI
Imports Act.UI.SDI

Namespace Component
	<CustomControlAttribute(True), _
	 ToolboxItemFilter("Standard"), _
	 Designer(GetType(ControlDesigner)), _
	 LayoutToolboxItemFriendlyName(), _
	 Tabable(True) _
	> Public Class CalculationButton
		Inherits CalculationButtonCtl

#Region "Private Properties"
		''' <summary>
		''' Filled by ThisAddon; it stays Nothing while the plugin or its Plugin class cannot be
		''' reached, so each read tries again.
		''' </summary>
		Private _Addon As FenmelixAddon
		Private ListManager As CurrencyManager
		Private _Field As Act.Framework.ComponentModel.DBFieldDescriptor
		Private _LayoutType As ACTFunctions.TableType
		''' <summary>
		''' Stays Nothing until Plugin finds and loads the DLL, so a missing file is checked again
		''' on every read.
		''' </summary>
		Private _Plugin As Assembly = Nothing

		Friend WithEvents ContextMenu1 As ContextMenu
		Friend WithEvents mnuEditCalculation As MenuItem
#End Region

#Region "Public Properties"
        ''' <summary>
        ''' These type names go to Assembly.CreateInstance, and PLUGIN_DLL is the file looked up
        ''' under Plugins; frmSelect reads them too, so changing them affects both.
        ''' </summary>
        Public Shared CLSBUTTON_INSTANCE As String = "Fenmelix.AutoFieldCalculations.clsButton"
        Public Shared PLUGIN_INSTANCE As String = "Fenmelix.AutoFieldCalculations.Plugin"
        Public Shared PLUGIN_DLL As String = "Fenmelix.AutoFieldCalculations.DLL"
#End Region

#Region "Constructor"
		Public Sub New()
			MyBase.New()
			If Not DesignMode Then
				AddHandler Button1.Click, AddressOf Button_Click
				AddHandler Button1.MouseDown, AddressOf Button_MouseDown
			End If
		End Sub
#End Region

#Region "Event Handlers"

		''' <summary>
		''' The plugin call is late-bound, so a missing or mismatched Clicked member fails only when
		''' the button is clicked.
		''' </summary>
		Public Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
			If Not Plugin Is Nothing Then
				' load up the plugin class
				Dim PluginComponent As Object = Plugin.CreateInstance(CLSBUTTON_INSTANCE)
				If Not PluginComponent Is Nothing Then
					' Call our instance as though it was an instance of the object
					PluginComponent.Clicked(Calculation, LayoutType)
				End If
			End If
		End Sub

		Private Sub Button_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
			If e.Button = MouseButtons.Right Then
				ShowMenu(sender, e)
			End If
		End Sub

		''' <summary>
		''' Rebuilds the menu on each right-click and disposes the previous one; with Calculation
		''' "Total" the item reads "Edit Total...", and with no calculation it is disabled.
		''' </summary>
		Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
			If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
			ContextMenu1 = New ContextMenu()
			mnuEditCalculation = New MenuItem()

			ContextMenu1.MenuItems.AddRange(New MenuItem() {mnuEditCalculation})

			mnuEditCalculation.Index = 0
			If Calculation <> String.Empty Then
				mnuEditCalculation.Text = "Edit " & Calculation & "..."
			Else
				mnuEditCalculation.Text = "Edit calculation..."
				mnuEditCalculation.Enabled = False
			End If
			AddHandler mnuEditCalculation.Click, AddressOf MnuEditCalculation_Click
			ContextMenu1.Show(Me, New Point(e.X, e.Y))
		End Sub

		Private Sub MnuEditCalculation_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
			If Not Plugin Is Nothing Then
				' load up the plugin class
				Dim PluginComponent As Object = Plugin.CreateInstance(CLSBUTTON_INSTANCE)
				If Not PluginComponent Is Nothing Then
					' Call our instance as though it was an instance of the object
					PluginComponent.Edit(Calculation, LayoutType)
				End If
			End If
		End Sub


#Region "Overrides of Button"
		''' <summary>
		''' Clamps tiny sizes, so a requested 2x10 becomes 4x10 while position and the specified
		''' flags pass through unchanged.
		''' </summary>
		Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
			' Make sure we don't get sized below visibility
			If width < 4 Then width = 4
			If height < 4 Then height = 4
			MyBase.SetBoundsCore(x, y, width, height, specified)
		End Sub

		Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
			' This is the name that will be added to the Toolbox.
			Get
				Return "Calculation Button"
			End Get
		End Property

		Public ReadOnly Property version() As String
			Get
				Return ThisAddon.Version
			End Get
		End Property

		Public ReadOnly Property ThisAddon() As FenmelixAddon
			Get
				' Any failure is swallowed and Nothing is returned, so callers such as version
				' must cope with a Nothing addon.
				If _Addon Is Nothing Then
					Try
						If Not Plugin Is Nothing Then
							Dim PluginComponent As Object = Plugin.CreateInstance(PLUGIN_INSTANCE)
							_Addon = PluginComponent.ThisAddon
						End If
					Catch ex As Exception

					End Try
				End If
				Return _Addon
			End Get
		End Property

		Public ReadOnly Property Plugin() As Assembly
			Get
				' The path is the application directory plus \Plugins\ plus PLUGIN_DLL; if the
				' file is absent, nothing is shown and the property returns Nothing.
				If _Plugin Is Nothing Then
					Try
						'check to see if plugin.dll exists in the plugin folder
						Dim plugFile As New System.IO.FileInfo(My.Application.Info.DirectoryPath & "\Plugins\" & PLUGIN_DLL)
						If plugFile.Exists Then
							' Load this assembly from the Plugin folder
							_Plugin = Assembly.LoadFrom(plugFile.FullName)
						End If
					Catch ex As Exception
						MessageBox.Show("Unable to access the Act! plugins folder or the PLugins folder does not contain the Fenmelix.AutomaticField.Calculations file.", "Set up error", MessageBoxButtons.OK, MessageBoxIcon.Error)
					End Try
				End If
				Return _Plugin
			End Get
		End Property

		Public Property LayoutType() As ACTFunctions.TableType
			Get
				' NotSet triggers detection; if detection throws, the value stays NotSet and is
				' retried on the next read, while an explicit Set skips detection.
				If _LayoutType = ACTFunctions.TableType.NotSet Then
					Try
						If DesignMode Then
							_LayoutType = Layouts.IdentifyTypeOfLayoutThroughScanning(Site.Container.Components)
						Else
							_LayoutType = ACTFunctions.GetTableTypeFromView(Act.UI.ActApplication.Instance)
						End If
					Catch ex As Exception
					End Try
				End If
				Return _LayoutType
			End Get
			Set(ByVal Value As ACTFunctions.TableType)
				_LayoutType = Value
			End Set
		End Property

#End Region

#End Region


	End Class
End Namespace
