' A ListBox control for the layout designer that fills itself with files named in a per-control
' data file. The data file's suffix comes from the control's name, so several such controls can
' read different lists under the plugin folder held by the shared module. Assigning Template at
' run time triggers the reload. Each readable line that names an existing file is added as a
' FileInfo and shown by its Name. A companion designer hides unneeded properties at design time.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports Act.Shared.ComponentModel


Namespace Fenmelix.Contact_GenerateDocumentList
''' <summary>
''' Shared constants; cAppPath is built once from the startup folder and is the base for the Data
''' files the list reads.
''' </summary>
Module Module1
    '//The Application name
    Public cAppName As String = "Generate Document"
    '//The Application version
    Public cAppVersion As String = "4.4.0"
    '//The Application path
    Public cAppPath As String = Application.StartupPath & "\Plugins\Fenmelix\" & cAppName
End Module
End Namespace


Namespace Fenmelix.Contact_GenerateDocumentList.CustomComponent

    Public Class MyControlDesigner
        Inherits LayoutControlDesigner

        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()

            AddHandler Me.Control.HandleCreated, AddressOf SelectField

        End Sub

        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)

            ' Removing these entries keeps them out of the designer's property grid before the
            ' base class applies its own filtering.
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
            MyBase.PreFilterProperties(properties)

        End Sub

        Private Sub SelectField(ByVal sender As Object, ByVal E As EventArgs)
        End Sub

    End Class

    <ToolboxItemFilter("Standard"), LayoutToolboxItemFriendlyName(), CustomControl(True), Designer(GetType(MyControlDesigner))> _
    Public Class ContactGenerateDocumentList
        Inherits System.Windows.Forms.ListBox

#Region " Custom Member Variables "

        Friend WithEvents _ContextMenu As System.Windows.Forms.ContextMenu
        Friend WithEvents _MenuRun As System.Windows.Forms.MenuItem

#Region " Member Variables "
        Private m_Template As String
        Private srData As StreamReader
#End Region

#End Region

        Public Sub InitializeComponent()
            Try
                Me.Items.Clear()
                Me.DisplayMember = "Name"

                Dim Ind As String = Me.GetIndex()
                Dim CustomName As FileInfo
                CustomName = New FileInfo(cAppPath & "\Data" & Ind & ".dat")
                If CustomName.Exists Then
                    srData = File.OpenText(CustomName.FullName)
                    Dim line As String

                    line = srData.ReadLine()
                    While Not line Is Nothing
                        Try
                            Dim listFile As FileInfo
                            listFile = New FileInfo(line)
                            If listFile.Exists Then
                                Me.Items.Add(listFile)
                            End If
                        Catch ex As Exception

                        End Try
                        line = srData.ReadLine()
                    End While
                    srData.Close()
                End If
                Me.SelectedIndex = 0
            Catch ex As Exception

            End Try
        End Sub

        Private Function GetIndex() As String
            ' Takes a two-character numeric suffix if there is one, else the last character:
            ' 'List12' gives '12' (Data12.dat), while 'List3' gives '3' because 't3' is not
            ' numeric.
            If IsNumeric(Microsoft.VisualBasic.Right(Me.Name, 2)) Then
                Return Microsoft.VisualBasic.Right(Me.Name, 2)
            Else
                Return Microsoft.VisualBasic.Right(Me.Name, 1)
            End If
        End Function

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

        Public Property Template() As String
            Get
            End Get
            Set(ByVal Value As String)
                If Not DesignMode Then
                    Me.InitializeComponent()
                End If
            End Set
        End Property

    End Class

End Namespace
