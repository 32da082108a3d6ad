' Provides a modal property-grid editor for the control's templates. It takes the edited control
' from the context and opens the selection dialog on it. On OK it returns the dialog's chosen
' values; otherwise it returns the control's current templates.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design


Public Class TemplatesEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object

        Dim Ctrl As GenerateDocumentList.Component.GenerateDocumentList
        Try
            ' A missing context or a non-matching instance lands in the Catch, which shows a
            ' message and returns Nothing.
            Ctrl = context.Instance
        Catch ex As Exception
            MsgBox("Unable to get the button's instance)")
            Return Nothing
        End Try

        With New Component.frmSelect(Ctrl)
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Return .ReturnedValues
            Else
                Return Ctrl.Templates
            End If
        End With

    End Function


End Class
