Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

''' <summary>
''' Property-grid editor of HistoryButton.Type: a drop-down list of the history types (results) of
''' the database; a pick returns its name, closing the list keeps the value.
''' </summary>
Public Class HistoryTypesEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.DropDown
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Dim service = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        Dim list As New ListBox With {.BorderStyle = BorderStyle.None}
        list.Items.AddRange(Act.UI.ActApplication.Instance.ActFramework.Histories.GetHistoryTypes().Select(Function(t) t.Name).ToArray())
        list.SelectedItem = value
        AddHandler list.Click, Sub() service.CloseDropDown()
        service.DropDownControl(list)
        Return If(list.SelectedItem, value)
    End Function
End Class
