' A layout-toolbox button, built on ADEButtonCtl, that hands its clicks at run time to a class
' inside a plugin assembly loaded by reflection from the application's Plugins folder. Plugin,
' ThisAddon, ACTAPPL and LayoutType are lazy properties: each caches its first usable result,
' swallows any exception and returns Nothing or TableType.None on failure, so a failed lookup is
' simply tried again on the next access. A click creates the plugin's button class and calls its
' Clicked with Template, AutoNumber and LayoutType. If that instance cannot be made, the current
' record is saved and creation is tried once more before an error message is shown.
Imports Fenmelix.AlleVo
Imports Fenmelix.AlleVo.ACTFunctions

Namespace Component
''' -----------------------------------------------------------------------------
''' Project	 : Fenmelix.AdvancedExcelTemplates.Button
''' Class	 : Component.AdvExcelTemplatesButton
''' 
''' -----------------------------------------------------------------------------
<System.ComponentModel.Designer(GetType(ControlDesigner)), _
 Act.Shared.ComponentModel.TabableAttribute(True), _
 System.ComponentModel.ToolboxItemFilter("Standard"), _
 Act.Shared.ComponentModel.CustomControlAttribute(True), _
 Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute()> _
Public Class AdvExcelTemplatesButton
    Inherits ADEButtonCtl


    ''' <summary>
    ''' Shared, so it can be read without creating a control instance.
    ''' </summary>
    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "Adv Excel Templates Button"
        End Get
    End Property

    ''' <summary>
    ''' These names are looked up in the Plugin assembly by CreateInstance, and PLUGIN_DLL is the
    ''' file name sought under the Plugins folder; all are public shared fields, so changing one
    ''' affects every instance.
    ''' </summary>
    Public Shared CLSBUTTON_INSTANCE As String = "Fenmelix.AdvancedExcelTemplates.clsButton"
    Public Shared PLUGIN_INSTANCE As String = "Fenmelix.AdvancedExcelTemplates.Plugin"
    Public Shared PLUGIN_DLL As String = "Fenmelix.AdvancedExcelTemplates.DLL"

    Public Shared CONTACT_TEMPLATE_EXTENSION As String = ".ECT"
    Public Shared COMPANY_TEMPLATE_EXTENSION As String = ".EYT"
    Public Shared GROUP_TEMPLATE_EXTENSION As String = ".EGT"
    Public Shared OPPORTUNITY_TEMPLATE_EXTENSION As String = ".EOT"
    ''' <summary>
    ''' Slot 0 holds Nothing, so the four extensions sit at indexes 1 to 4.
    ''' </summary>
    Public Shared EXTENSIONS As String() = {Nothing, CONTACT_TEMPLATE_EXTENSION, COMPANY_TEMPLATE_EXTENSION, GROUP_TEMPLATE_EXTENSION, OPPORTUNITY_TEMPLATE_EXTENSION}

    Private dataSource As Act.Framework.ComponentModel.MutableEntityListComponent
    Private ListManager As System.Windows.Forms.CurrencyManager
    Private _Field As Act.Framework.ComponentModel.DBFieldDescriptor

    ''' <summary>
    ''' The click handler is attached only when DesignMode is False at construction; otherwise
    ''' clicking the button does nothing.
    ''' </summary>
    Public Sub New()
        If Not Me.DesignMode Then
            AddHandler Button1.Click, AddressOf Button_Click
        End If
    End Sub

    Public ReadOnly Property version() As String
        Get
            Return ThisAddon.Version
        End Get
    End Property

    Private _ACTAPPL As Act.UI.ActApplication
    Public ReadOnly Property ACTAPPL() As Act.UI.ActApplication
        Get
            ' Cached only once a non-Nothing value is obtained; each uncached access creates a new
            ' plugin object and reads its ACTAPPL member late-bound.
            If _ACTAPPL Is Nothing Then
                Try
                    If Not Plugin Is Nothing Then
                        Dim clsAddin As Object = Plugin.CreateInstance(PLUGIN_INSTANCE)
                        _ACTAPPL = DirectCast(clsAddin.ACTAPPL, Act.UI.ActApplication)
                    End If
                Catch ex As Exception

                End Try
            End If
            Return _ACTAPPL
        End Get
    End Property

    Private _Addon As FenmelixAddon
    Public ReadOnly Property ThisAddon() As FenmelixAddon
        Get
            ' Same lazy pattern as ACTAPPL, reading the ThisAddon member of a freshly created
            ' plugin object; version depends on this and throws if it is still Nothing.
            If _Addon Is Nothing Then
                Try
                    If Not Plugin Is Nothing Then
                        Dim clsAddin As Object = Plugin.CreateInstance(PLUGIN_INSTANCE)
                        _Addon = DirectCast(clsAddin.ThisAddon, FenmelixAddon)
                    End If
                Catch ex As Exception

                End Try
            End If
            Return _Addon
        End Get
    End Property

    ' Plugin Management
    Private _Plugin As Reflection.Assembly = Nothing

    Public ReadOnly Property Plugin() As Reflection.Assembly
        Get
            If _Plugin Is Nothing Then
                Try
                    ' The path is the application's directory plus "\Plugins\" plus PLUGIN_DLL;
                    ' the assembly is loaded only if that file exists, so a missing file yields
                    ' Nothing and is checked again on the next access.
                    Dim pluginFile As New IO.FileInfo(My.Application.Info.DirectoryPath & "\Plugins\" & PLUGIN_DLL)
                    If pluginFile.Exists Then
                        _Plugin = Reflection.Assembly.LoadFrom(pluginFile.FullName)
                    End If
                Catch ex As Exception
                End Try
            End If
            Return _Plugin
        End Get
    End Property

    Private _LayoutType As ACTFunctions.TableType
    Public ReadOnly Property LayoutType() As ACTFunctions.TableType
        Get
            ' None doubles as "not yet computed", so a detection that fails or itself yields None
            ' is repeated on every access.
            If _LayoutType = ACTFunctions.TableType.None Then
                Try
                    ' In the designer the type comes from scanning the sibling components of the
                    ' site's container; at run time it is asked of the running application through
                    ' ACTAPPL.
                    If DesignMode Then
                        'Try to identify the right default view of the template depending on the
                        _LayoutType = Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Site.Container.Components)
                    Else
                        ' We try to identify the type of Layout through a lookup in its map
                        _LayoutType = ACTFunctions.GetTableTypeFromView(Me.ACTAPPL)
                    End If
                Catch ex As Exception
                End Try
            End If
            Return _LayoutType
        End Get
    End Property

    Public Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Read as (Plugin Is Nothing) = False: without a loaded plugin a click does nothing at
        ' all, not even show a message.
        If Plugin Is Nothing = False Then
            Dim clsButton As Object = Nothing
            Try
                clsButton = Plugin.CreateInstance(CLSBUTTON_INSTANCE)
            Catch ex As Exception
            End Try
            If Not clsButton Is Nothing Then
                ' LayoutType is evaluated at click time, so its lazy detection may run here for
                ' the first time.
                Call clsButton.Clicked(Template, AutoNumber, LayoutType)
            Else
                ' Fallback path: save the current record, then make exactly one more attempt.
                Try
                    ' We lazy cleanup previous data
                    SaveCurrentRecord(ACTAPPL)
                Catch ex As Exception
                End Try

                ' Try again.
                Try
                    clsButton = Plugin.CreateInstance(CLSBUTTON_INSTANCE)
                Catch ex As Exception
                End Try
                If Not clsButton Is Nothing Then
                    Call clsButton.Clicked(Template, AutoNumber, LayoutType)
                Else
                    ' Reached only when both creation attempts produced Nothing.
                    MsgBox("Unable to create an instance of the button!")
                End If
            End If
        End If
    End Sub


#Region "Enforce minimum sizes for controls on resizing"
    ''' <summary>
    ''' Any bounds change that passes through here is clamped to at least 4 by 4 pixels; for
    ''' example, width 0 and height 10 become width 4 and height 10 before the base call.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
        Const MinimumWidth As Integer = 4
        Const MinimumHeight As Integer = 4

        If width < MinimumWidth Then width = MinimumWidth
        If height < MinimumHeight Then height = MinimumHeight

        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub
#End Region
End Class

End Namespace
