' A button placed on a layout that, when clicked at run time, asks a plugin assembly to run the
' configured template with the chosen autonumber scheme and the layout's table type. The plugin
' assembly, the application handle, the addon object and the layout type are each resolved on
' first read and cached in private fields. Errors along the way are swallowed, so a getter can
' return Nothing or None, and the next read tries again. The click path needs Plugin to be found,
' and ACTAPPL and ThisAddon come from a second type in that same assembly.
Imports Fenmelix.AlleVo
Imports Act.Framework.ComponentModel.Core
Imports Act.Framework.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports Act.Shared.ComponentModel


Namespace Component
<LayoutToolboxItemFriendlyName()> _
<Tabable(True)> _
<System.ComponentModel.ToolboxItemFilter("Standard")> _
<CustomControl(True)> _
<System.ComponentModel.DesignerAttribute(GetType(ControlDesigner))> _
Public Class ExcelQuoteInvoiceMakerButton
    Inherits EQIMButtonCtl

    Private _ACTAPPL As Act.UI.ActApplication
    Private _Addon As FenmelixAddon

    Private dataSource As MutableEntityListComponent
    Private ListManager As System.Windows.Forms.CurrencyManager

    Private _Field As DBFieldDescriptor
    Private _LayoutType As ACTFunctions.TableType

    Private _Plugin As Reflection.Assembly = Nothing

    Public Shared CLSBUTTON_INSTANCE As String = "Fenmelix.ExcelQuoteInvoiceMaker.clsButton"
    Public Shared PLUGIN_INSTANCE As String = "Fenmelix.ExcelQuoteInvoiceMaker.Plugin"
    Public Shared PLUGIN_DLL As String = "Fenmelix.ExcelQuoteInvoiceMaker.DLL"

    Public Shared CONTACT_TEMPLATE_EXTENSION As String = ".XCT"
    Public Shared COMPANY_TEMPLATE_EXTENSION As String = ".XYT"
    Public Shared GROUP_TEMPLATE_EXTENSION As String = ".XGT"

    ''' <summary>
    ''' Index 0 is Nothing. Indexes 1 to 3 hold the contact, company and group template extensions
    ''' in that order.
    ''' </summary>
    Public Shared EXTENSIONS() As String = {Nothing, CONTACT_TEMPLATE_EXTENSION, COMPANY_TEMPLATE_EXTENSION, GROUP_TEMPLATE_EXTENSION}

    Public Sub New()
        MyBase.New()

        ' The click handler does nothing in design mode, so clicking the button in the
        ' layout designer does not run a template.
        If Not Me.DesignMode Then

            AddHandler Me.Button1.Click, AddressOf Button_Click

        End If
    End Sub


    Public Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Nothing happens if the plugin DLL is missing, because Plugin then returns Nothing.
        If Not Me.DesignMode AndAlso Plugin IsNot Nothing Then
            Dim plug As Object = Nothing
            Dim ex As Exception

            Try
                ' CreateInstance yields Nothing when the type is absent, and any exception is
                ' swallowed, so a failure in either case leads to the save-and-retry branch below.
                plug = Plugin.CreateInstance(Me.CLSBUTTON_INSTANCE)
            Catch ex
            End Try

            If plug IsNot Nothing Then
                ' plug is typed Object, so Clicked is bound late at run time, and a missing or
                ' mismatched member throws here uncaught.
                plug.Clicked(Template, AutoNumber, LayoutType)
            Else
                ' In this case we are probably on a tab; then there is no current view, and we will do an explicit save and then try to execute the clicked
                ' event again. In case this is an actual tab you should specify the table of the record to save otherwise we will save the wrong table
                Try
                    ' ACTAPPL may itself be Nothing if the plugin's application type could not be
                    ' created.
                    ACTFunctions.SaveCurrentRecord(ACTAPPL)
                Catch ex
                End Try

                Try
                    plug = Plugin.CreateInstance(Me.CLSBUTTON_INSTANCE)
                Catch ex
                End Try

                If plug IsNot Nothing Then
                    plug.Clicked(Template, AutoNumber, LayoutType)
                Else
                    MsgBox("Unable to create an instance of the button!")
                End If
            End If
        End If

    End Sub

    ' Set a limit for the button size, even if the designer is trying to multiply it by zero, it wont allow it
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
        ' A requested size of 0 by 0 becomes 4 by 4, so the control never collapses to nothing.
        If width < 4 Then width = 4
        If height < 4 Then height = 4

        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "Excel Quote-Invoice Maker Button"
        End Get
    End Property

    ''' <summary>
    ''' Get the version of the plug in
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public ReadOnly Property version() As String
        Get
            Return Me.ThisAddon.Version
        End Get
    End Property

    Public ReadOnly Property ACTAPPL() As Act.UI.ActApplication
        Get
            If _ACTAPPL Is Nothing Then
                Try
                    If Me.Plugin IsNot Nothing Then
                        Dim plug As Object = Me.Plugin.CreateInstance(PLUGIN_INSTANCE)
                        ' The handle is cached only once it is non-Nothing, so every failed read
                        ' repeats the plugin lookup.
                        _ACTAPPL = CType(plug.ACTAPPL, Act.UI.ActApplication)
                    End If
                Catch ex As Exception
                End Try
            End If
            Return _ACTAPPL
        End Get
    End Property

    Public ReadOnly Property ThisAddon() As FenmelixAddon
        Get
            If _Addon Is Nothing Then
                Try
                    If Me.Plugin IsNot Nothing Then
                        Dim plug As Object = Me.Plugin.CreateInstance(PLUGIN_INSTANCE)
                        _Addon = CType(plug.ThisAddon, FenmelixAddon)
                    End If
                Catch ex As Exception
                End Try
            End If
            Return _Addon
        End Get
    End Property


    Public ReadOnly Property Plugin() As Reflection.Assembly
        Get
            If _Plugin Is Nothing Then
                Try
                    ' The path is built as the application folder, then "\Plugins\", then
                    ' PLUGIN_DLL.
                    Dim plugin_file As New System.IO.FileInfo(My.Application.Info.DirectoryPath & "\Plugins\" & Me.PLUGIN_DLL)
                    If plugin_file.Exists Then
                        ' The assembly is loaded once and reused by every later click and property
                        ' read. A missing file leaves _Plugin as Nothing without raising an error.
                        _Plugin = System.Reflection.Assembly.LoadFrom(plugin_file.FullName)
                    End If
                Catch ex As Exception
                End Try
            End If
            Return _Plugin
        End Get
    End Property
    Public ReadOnly Property LayoutType() As ACTFunctions.TableType
        Get
            ' None doubles as "not yet known", so a detection that yields None is repeated on
            ' every read.
            If _LayoutType = ACTFunctions.TableType.None Then
                Try
                    If Me.DesignMode Then
                        ' In the designer there is no current view, so the type is inferred from
                        ' the other components on the design surface.
                        _LayoutType = Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Site.Container.Components)
                    Else
                        ' At run time the type comes from the application's current view.
                        _LayoutType = ACTFunctions.GetTableTypeFromView(Me.ACTAPPL)
                    End If
                Catch ex As Exception
                End Try
            End If
            Return _LayoutType
        End Get
    End Property

End Class
End Namespace

Module modAddon
    ''' <summary>
    ''' Module fields initialise in textual order, so this addon exists before TEMPLATE_FOLDER reads
    ''' its DataFolder below.
    ''' </summary>
    Public ThisAddon As FenmelixAddon = New FenmelixAddon("Excel Quote-Invoice Maker", 930, Fenmelix.AlleVo.FenmelixAddon.ActVersion.Act12, "", "")

    ''' <summary>
    ''' The default folder is "Templates" under the addon's data folder, stored under the key
    ''' "DefaultTemplateLocation".
    ''' </summary>
    Friend TEMPLATE_FOLDER As New ApplicationSettings.StringSetting("DefaultTemplateLocation", ThisAddon.DataFolder & "\Templates")
End Module
