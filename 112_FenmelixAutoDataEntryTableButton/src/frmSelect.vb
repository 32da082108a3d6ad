' A dialog that fills the combo box cbo from a plugin assembly loaded at run time. The constructor
' stores the table type and current scheme. Load passes them to the plugin to populate cbo. OK
' stores the selected item's ReferenceFieldDisplayName in ReturnedValue and closes with
' DialogResult.OK.
Imports System.Reflection
Imports Fenmelix.ACTExpo.ACTFunctions

Public Class frmSelect
    Private _Table As TableType
    Private _SelectedScheme As String
    ''' <summary>
    ''' ReturnedValue has no declared type, so it is Object, and it stays Nothing unless OK
    ''' succeeds.
    ''' </summary>
    Public ReturnedValue

    'Plugin variables
    Private Plugin As Assembly
    Private PluginComponent As Object

    Public Sub New(ByVal Table As TableType, ByVal SelectedScheme As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Table = Table
        _SelectedScheme = SelectedScheme
    End Sub

    Private Sub frmSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The plugin file is looked for in the Plugins folder under the application directory. If
        ' the file is absent, cbo stays empty.
        Dim FI As New System.IO.FileInfo(My.Application.Info.DirectoryPath & "\Plugins\" & _
                                         Fenmelix.AutoDataEntryTable.Button.Component.ADETableButton.PLUGIN_DLL)
        If FI.Exists Then
            Plugin = Assembly.LoadFrom(FI.FullName)
            If Not (Plugin Is Nothing) Then
                PluginComponent = Plugin.CreateInstance(Fenmelix.AutoDataEntryTable.Button.Component.ADETableButton.CLSBUTTON_INSTANCE)
                If PluginComponent IsNot Nothing Then
                    ' PluginComponent is typed Object, so this call is bound late and resolved at
                    ' run time.
                    PluginComponent.PopulateListFromButtonControl(cbo, _Table, _SelectedScheme)
                End If
            End If
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' With nothing selected, OK does nothing and the dialog stays open.
        If cbo.SelectedItem Is Nothing Then Exit Sub
        ReturnedValue = cbo.SelectedItem.ReferenceFieldDisplayName
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
