' Designer for CalculationButton that hides property-grid entries not meant to be edited on a
' layout, including the control's own Plugin, ThisAddon and LayoutType. It also adds a "Select
' calculations..." verb. The verb opens frmSelect with the control's layout type and current
' Calculation, writes the chosen name back, and raises a component-changed notification so the
' designer records the edit.
Imports Act.Shared.ComponentModel
Namespace Component
	Public Class ControlDesigner
		Inherits LayoutControlDesigner

		Public Overloads Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
			MyBase.InitializeNewComponent(defaultValues)
		End Sub

		''' <summary>
		''' Names not present in the dictionary are simply not removed; the trimmed set is then
		''' passed to the base class.
		''' </summary>
		Protected Overloads Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
			properties.Remove("ImageList")
			properties.Remove("ImageIndex")
			properties.Remove("AllowDrop")
			properties.Remove("ContextMenu")
			properties.Remove("DialogResult")
			properties.Remove("Modifiers")
			properties.Remove("CausesValidation")
			properties.Remove("Anchor")
			properties.Remove("Dock")
			properties.Remove("ListComponent")
			properties.Remove("ImeMode")
			properties.Remove("AutoScroll")
			properties.Remove("AutoScrollMargin")
			properties.Remove("AutoScrollMinSize")
			properties.Remove("DockPadding")
			properties.Remove("ACTAPPL")
			properties.Remove("ThisAddon")
			properties.Remove("Plugin")
			properties.Remove("Name")
			properties.Remove("LayoutType")
			properties.Remove("ContextMenuStrip")

			' Call this at last in case you're overriding
			' an existing property.

			MyBase.PreFilterProperties(properties)
		End Sub

		''' <summary>
		''' A new collection holding the single verb is built each time the property is read.
		''' </summary>
		Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
			Get
				Dim vbs As New System.ComponentModel.Design.DesignerVerbCollection
				Dim vb As System.ComponentModel.Design.DesignerVerb

				vb = New System.ComponentModel.Design.DesignerVerb("Select calculations...", New EventHandler(AddressOf SelectScheme))
				vbs.Add(vb)

				Return vbs
			End Get
		End Property

		Private Sub SelectScheme(ByVal sender As Object, ByVal e As EventArgs)
			Dim ctl As CalculationButton = CType(Me.Control, CalculationButton)
			Dim frmScheme As New frmSelect(ctl.LayoutType, ctl.Calculation)

			If frmScheme.ShowDialog() = DialogResult.OK Then
				ctl.Calculation = CStr(frmScheme.ReturnedValue)
				' Without this notification the designer would not register that Calculation
				' changed.
				RaiseComponentChanged(Nothing, Nothing, Nothing)
			End If
			frmScheme.Dispose()
		End Sub

	End Class

End Namespace
