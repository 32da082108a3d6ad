' A modal property-grid editor. It takes the button being edited from the descriptor context and
' opens frmSelect with the button's LayoutType and the current value. It returns the dialog's
' ReturnedValue on OK, or the unchanged value otherwise.
Imports System
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Public Class ADEEditor
    Inherits System.Drawing.Design.UITypeEditor

    Private es As IWindowsFormsEditorService

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Dim Component As Fenmelix.AutoDataEntryTable.Button.Component.ADETableButton
        Dim frm As frmSelect

        'Try to get the instance of the control
        Try
            ' If the context instance is not an ADETableButton, the cast throws, a message is
            ' shown and Nothing is returned.
            Component = CType(context.Instance, Component.ADETableButton)
        Catch ex As Exception
            MsgBox("Unable to get the button's instance)")
            EditValue = Nothing
            Exit Function
        End Try

        frm = New frmSelect(Component.LayoutType, value)
        If frm.ShowDialog() = DialogResult.OK Then
            EditValue = frm.ReturnedValue
        Else
            EditValue = value
        End If
        ' The dialog is disposed after either outcome.
        frm.Dispose()
    End Function

End Class
