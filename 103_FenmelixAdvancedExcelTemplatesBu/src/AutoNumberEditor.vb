' Property-grid editor that opens frmSelect as a modal dialog. It takes the layout type from the
' button being edited and returns the chosen AutoNumber name, or Nothing if the dialog is
' cancelled.
Imports System.Drawing.Design
Imports System.ComponentModel
Imports Fenmelix.AlleVo

Public Class AutoNumberEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim Instance As Component.AdvExcelTemplatesButton
        ' If the edited object cannot be read as the button, the user sees a message and no value
        ' is returned.
        Try
            Instance = context.Instance
        Catch ex As Exception
            MsgBox("Unable to get the button's instance)")
            Return Nothing
        End Try
        Dim f As New frmSelect(Instance.LayoutType, CType(value, String))
        If f.ShowDialog = DialogResult.OK Then
            Return f.ReturnedValue
        End If
        Return Nothing
    End Function

End Class
