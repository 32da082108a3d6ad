' Lets a property be edited through a modal dialog that lists activity types, for a
' LastActivityIndicator. It returns the dialog's comma-joined selection on OK and the original
' value otherwise.
Imports System.ComponentModel
Imports System.Drawing.Design

Public Class ActivityTypesEditor
  Inherits UITypeEditor

  Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
    ' Modal style makes the property grid show a button that calls EditValue.
    Return UITypeEditorEditStyle.Modal
  End Function

  Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
    Dim pn As Component.LastActivityIndicator

    Try
      ' If the instance being edited cannot be converted to a LastActivityIndicator, the user is
      ' told and Nothing is returned.
      pn = context.Instance

    Catch ex As Exception
      MsgBox("Unable to get the panel's instance)")
      Return Nothing
    End Try

    ' Using disposes the dialog once a value has been chosen to return.
    Using frmSel As New frmSelect(pn)

      Dim dres As System.Windows.Forms.DialogResult = frmSel.ShowDialog
      ' Cancel returns the value that was passed in.
      If dres = System.Windows.Forms.DialogResult.OK Then
        Return frmSel.ReturnedValue
      Else
        Return value
      End If
    End Using
  End Function
End Class
