Imports System.ComponentModel
Imports System.Drawing.Design

''' <summary>
''' Property-grid editor of the button's command: opens the command picker on the button, which
''' writes the chosen command, its category and name onto it; the property edited keeps the value
''' the button then holds.
''' </summary>
Public Class ACTCommandEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Dim button As Component.ACTCommandButton = CType(context.Instance, Component.ACTCommandButton)
        Using frm As New frmSelect(button)
            If frm.ShowDialog() = DialogResult.OK Then Return context.PropertyDescriptor.GetValue(button)
        End Using
        Return value
    End Function
End Class
