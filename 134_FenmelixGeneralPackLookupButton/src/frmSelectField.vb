' Shows a modal field picker limited to one table type, starting on the caller's current field if
' given; the caller reads ReturnedField after an OK result.
Imports Fenmelix.AlleVo
Imports Act
Imports Act.UI

Public Class frmSelectField

  Dim _curField As Framework.ComponentModel.DBFieldDescriptor
  Dim _tt As ACTFunctions.TableType

  Friend ReturnedField As Framework.ComponentModel.DBFieldDescriptor

  Public Sub New(ByVal CurrentField As Framework.ComponentModel.DBFieldDescriptor, ByVal tt As ACTFunctions.TableType)

    InitializeComponent()
    _curField = CurrentField
    _tt = tt
  End Sub

  Private Sub frmSelectField_Load(sender As Object, e As EventArgs) Handles Me.Load
    ' TypeOfField is assigned before Populate so the fill can use it.
    cboFields.TypeOfField = _tt
    If _curField IsNot Nothing Then
      ' A current field's name is passed so the list can start on it.
      cboFields.Populate(ActApplication.Instance, _curField.Name)
    Else
      cboFields.Populate(ActApplication.Instance)
    End If

  End Sub
  Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    ' Leaving DialogResult unset keeps the dialog open for another try.
    If cboFields.SelectedItem Is Nothing Then
      MessageBox.Show("You need to select a field!", ThisAddon.SubProductName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
      Exit Sub
    End If


    ' ReturnedField is set only on this path, so after Cancel it stays Nothing.
    ReturnedField = CType(cboFields.SelectedItem, Framework.ComponentModel.DBFieldDescriptor)
    Me.DialogResult = System.Windows.Forms.DialogResult.OK

  End Sub

  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub

End Class
