''' <summary>
''' Dialog for choosing a field for a progress bar. On load it fills the field list for the given
''' table type and, when the bar already has a maximum-value field, passes that field's name to
''' Populate. OK stores the selection in ReturnedField for the caller to read after the dialog
''' closes.
''' </summary>
Public Class frmSelectSecondColumn
    Friend ReturnedField As Act.Framework.ComponentModel.DBFieldDescriptor
    Private _bar As Component.Progressbar
    Private _curTable As Fenmelix.ACTExpo.ACTFunctions.TableType

    Sub New(ByVal bar As Component.Progressbar, ByVal curTable As Fenmelix.ACTExpo.ACTFunctions.TableType)
        MyBase.New()
        InitializeComponent()
        _bar = bar
        _curTable = curTable
    End Sub

    Private Sub frmSelectSecondColumn_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CboACTFields1.TypeOfField = _curTable
        ' When no bar is given, Populate is never called, so the list stays unfilled.
        If _bar IsNot Nothing Then
            If _bar.MaximumValueFieldDescriptor IsNot Nothing Then
                CboACTFields1.Populate(Act.UI.ActApplication.Instance, _bar.MaximumValueFieldDescriptor.Name)
            Else
                CboACTFields1.Populate(Act.UI.ActApplication.Instance)
            End If
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' If nothing is selected, ReturnedField becomes Nothing.
        ReturnedField = CType(CboACTFields1.SelectedItem, Act.Framework.ComponentModel.DBFieldDescriptor)
        ' Setting DialogResult closes a modal dialog.
        DialogResult = DialogResult.OK

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
