' Provides a modal property-grid editor for a CalculationButton's calculation. It opens frmSelect
' seeded with the button's layout type and the current value. It returns the chosen calculation
' name, or Nothing if the dialog is cancelled or the edited instance cannot be cast to
' CalculationButton.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports Fenmelix.AutomaticFieldCalculations.Button.Component

Public Class CalculationEditor
	Inherits UITypeEditor
	Private es As IWindowsFormsEditorService

	Public Overloads Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
		Return UITypeEditorEditStyle.Modal
	End Function

	Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
		Dim ctl As CalculationButton
		Try
			ctl = CType(context.Instance, CalculationButton)
		Catch ex As Exception
			MsgBox("Unable to get the button's instance)")
			Return Nothing
		End Try
		Using frmCalcEdit As New frmSelect(ctl.LayoutType, CStr(value))
			If frmCalcEdit.ShowDialog() = DialogResult.OK Then
				Return frmCalcEdit.ReturnedValue
			End If
		End Using
		Return Nothing
	End Function
End Class
