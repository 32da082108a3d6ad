' Holds plugin-wide settings and a ListBox-based layout control with its designer. The designer's
' PreFilterProperties, and the control's Template setter outside design mode, both read
' TemplatesPath from the current user's registry key cPluginKey\Current into the shared
' cTemplatesPath. Template.File and clsFileNameEditor then use that value. The designer also hides
' a fixed set of ListBox properties, and the control exposes a Templates collection edited through
' clsCollectionEditor.
Option Strict Off
Option Explicit On 
Imports System
Imports System.IO
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports Act.Shared.ComponentModel

Module Module1
#Region "Globals"

    ' Globals for plugin
    Public cAppName As String = "Advanced Layout Tools General Pack"
    Public cAppVersion As String = "5.5.1"
    ''' <summary>
    ''' Assigned only from the TemplatesPath registry value, so it stays Nothing until one of those
    ''' reads has run, or when the value is absent.
    ''' </summary>
    Public cTemplatesPath As String
    Public cAppPath As String = Application.StartupPath & "\Plugins\Fenmelix\Advanced Layout Tools - General Pack"
    Public cPluginKey As String = "Software\Fenmelix\Advanced Layout Tools"
#End Region
End Module

Namespace JalriBex
    Public Class MyControlDesigner
        Inherits LayoutControlDesigner
#Region "Properties managment."
        Private Key As Microsoft.Win32.RegistryKey
        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()
        End Sub
        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
            ' CreateSubKey opens the key or creates it empty, so a missing key raises no error and
            ' GetValue then yields Nothing.
            Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
            cTemplatesPath = Key.GetValue("TemplatesPath")
            Key.Close()
            ' Entries removed here never reach the base designer, so these members don't show for
            ' editing in the layout.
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
            MyBase.PreFilterProperties(properties)
        End Sub
#End Region
    End Class

    <LayoutToolboxItemFriendlyNameAttribute()> _
       <CustomControlAttribute(True)> _
       <DesignerAttribute(GetType(MyControlDesigner))> _
       <ToolboxItemFilterAttribute("Standard")> _
    Public Class ContactGenerateDocumentList
        Inherits ListBox

        ''' <summary>
        ''' Initialize the component.
        ''' </summary>
        Sub InitializeComponent()
            Try
                Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
                cTemplatesPath = Key.GetValue("TemplatesPath")

                Me.SelectionMode = SelectionMode.MultiExtended
            Catch ex As Exception
            End Try
        End Sub

        Private m_Template As String

        Private srData As StreamReader

        Private Key As Microsoft.Win32.RegistryKey
        ''' <summary>
        ''' Starts as an empty collection, so Templates is not Nothing unless a caller assigns
        ''' Nothing.
        ''' </summary>
        Private _str As New Templates

        <Editor(GetType(clsCollectionEditor), GetType(System.Drawing.Design.UITypeEditor))> _
        Public Property Templates() As Templates
            Get
                Return _str
            End Get
            Set(ByVal Value As Templates)
                _str = Value
            End Set
        End Property

        Public ReadOnly Property version() As String
            Get
                Return cAppVersion
            End Get
        End Property

        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "Contact GenerateDocumentList"
            End Get
        End Property
        <Browsable(False)> _
        Public Property Template() As String
            Get

            End Get
            Set(ByVal Value As String)
                ' The assigned value itself is not kept. At run time, setting it only re-reads the
                ' templates path and turns on MultiExtended selection, and any error there is
                ' swallowed.
                If Not DesignMode Then
                    InitializeComponent()
                End If
            End Set
        End Property

    End Class

End Namespace
