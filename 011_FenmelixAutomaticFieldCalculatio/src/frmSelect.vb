' Dialog for choosing a calculation. On load it reads the plugin DLL from the Plugins folder and
' asks the plugin's button class to fill the combo box for the given layout type. It then
' preselects the item whose DisplayName matches the current calculation. OK stores the selected
' DisplayName in ReturnedValue and closes with an OK result; callers read ReturnedValue only after
' OK.
Imports Fenmelix.AlleVo
Imports System.IO
Imports System.Reflection

Public Class frmSelect
	Private _LayoutType As ACTFunctions.TableType
	Private _SelectedCalc As String
	''' <summary>
	''' Stays Nothing unless OK is pressed with an item selected.
	''' </summary>
	Public ReturnedValue As Object
	Private Plugin As Assembly
	Private PluginComponent As Object
	Public Sub New(ByVal lt As ACTFunctions.TableType, ByVal SelectedCalc As String)
		MyBase.New()
		InitializeComponent()
		_LayoutType = lt
		_SelectedCalc = SelectedCalc
	End Sub

	Private Sub frmSelectCalc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'check to see if plugin.dll exists in the plugin folder
		Dim plugFile As New System.IO.FileInfo(My.Application.Info.DirectoryPath & "\Plugins\" & Component.CalculationButton.PLUGIN_DLL)
		If plugFile.Exists Then
			' Load this assembly from the Plugin folder
			Plugin = Assembly.LoadFrom(plugFile.FullName)
			If Not Plugin Is Nothing Then
				' load up the plugin class
				PluginComponent = Plugin.CreateInstance(Component.CalculationButton.CLSBUTTON_INSTANCE)
				If Not PluginComponent Is Nothing Then
					' Call our instance as though it was an instance of the object
					PluginComponent.PopulateListFromButtonControl(cbo, _LayoutType)
				End If
			End If
		End If


		' Items are read late-bound through DisplayName; if no item matches, the combo keeps its
		' default selection.
		If _SelectedCalc <> String.Empty AndAlso cbo.Items.Count <> 0 Then
			For i As Integer = 0 To cbo.Items.Count - 1
				If cbo.Items.Item(i).DisplayName = _SelectedCalc Then
					cbo.SelectedIndex = i
					Exit For
				End If
			Next i
		End If
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' With nothing selected, OK does nothing and the dialog stays open.
		If cbo.SelectedItem Is Nothing Then Exit Sub
		ReturnedValue = cbo.SelectedItem.DisplayName
		Me.DialogResult = DialogResult.OK
	End Sub

	Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.DialogResult = DialogResult.Cancel
	End Sub
End Class
