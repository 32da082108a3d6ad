' Lets the designer's property grid edit a NextActivityIndicator's activity type list through a
' modal frmSelect dialog and hands back the selected names as one comma-joined string.
Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports Act.Framework.Activities

Public Class ActivityTypesEditor
    Inherits Design.UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return System.Drawing.Design.UITypeEditorEditStyle.Modal
    End Function
    ''' <summary>
    ''' Returns the dialog's ReturnedValue on OK. Cancelling returns Nothing, as does an instance
    ''' that is not a NextActivityIndicator, which also shows a message box.
    ''' </summary>
    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim pn As Component.NextActivityIndicator
        Try
            pn = CType(context.Instance, Component.NextActivityIndicator)
        Catch ex As Exception
            MsgBox("Unable to get the panel's instance)")
            Return Nothing
        End Try

        'We've got the current panel's entity here ()
        Dim TypesSelector As New frmSelect(pn)
        If TypesSelector.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return TypesSelector.ReturnedValue

        End If

        Return Nothing
    End Function

End Class
