' Shows a dialog that lists auto-number schemes for one table and reports the one chosen. On load
' it loads the plugin assembly from the application's Plugins folder and creates the button class
' by name. It then lets that class fill the combo box through a late-bound call, and if the file
' or type is missing the list stays empty. The scheme passed to the constructor is then
' preselected by matching item names. OK stores the chosen name in ReturnedValue, which the caller
' reads after ShowDialog returns.
Imports System.Windows.Forms
Imports Fenmelix.ACTExpo.ACTFunctions
Imports System.IO
Imports System.Reflection

Public Class frmSelect

    Public Sub New(ByVal Table As TableType, ByVal SelectedScheme As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _Table = Table
        _SelectedScheme = SelectedScheme

    End Sub

    Private _Table As TableType
    Private _SelectedScheme As String
    ''' <summary>
    ''' Declared without a type, so it holds an Object and stays Nothing unless OK is pressed.
    ''' </summary>
    Public ReturnedValue

    Private Plugin As Assembly
    ''' <summary>
    ''' Declared without a type, so PopulateListFromButtonControl is resolved at run time instead of
    ''' against a referenced type.
    ''' </summary>
    Private PluginComponent

    Private Sub frmSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DLL As New FileInfo(My.Application.Info.DirectoryPath & "\Plugins\" & Component.AutoNumberButton.PLUGIN_DLL)
        If DLL.Exists Then
            Plugin = System.Reflection.Assembly.LoadFrom(DLL.FullName)
            If Not Plugin Is Nothing Then
                PluginComponent = Plugin.CreateInstance(Component.AutoNumberButton.CLSBUTTON_INSTANCE)
                If Not PluginComponent Is Nothing Then
                    PluginComponent.PopulateListFromButtonControl(Me.cbo, _Table)
                End If
            End If
        End If

        ' Visual Basic string comparison treats Nothing as equal to an empty string, so a null
        ' scheme also skips preselection.
        If _SelectedScheme <> String.Empty Then
            If Me.cbo.Items.Count <> 0 Then
                For ctr As Integer = 0 To Me.cbo.Items.Count - 1
                    ' Items are compared through a late-bound Name property and the first match
                    ' wins; if none matches, nothing is selected.
                    If Me.cbo.Items(ctr).Name = _SelectedScheme Then
                        Me.cbo.SelectedIndex = ctr
                        Exit For
                    End If
                Next
            End If
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' With nothing selected an empty string is returned, which the caller stores as the
        ' scheme.
        If Me.cbo.SelectedIndex <> -1 Then
            ReturnedValue = Me.cbo.SelectedItem.Name
        Else
            ReturnedValue = ""
        End If
        ' Setting DialogResult on a modal form closes it and makes ShowDialog return this value.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
