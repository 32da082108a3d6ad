Imports Act.Framework.ComponentModel

Namespace Component
''' <summary>
''' The notifier's designer (written here, as the pack's other designers do it): placed on a layout,
''' it asks the field to watch among the fields of the layout's record type.
''' </summary>
Public Class ControlDesigner
    Inherits Act.Shared.ComponentModel.LayoutControlDesigner

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)
        Dim table As Fenmelix.ACTExpo.ACTFunctions.TableType = Fenmelix.AlleVo.Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Component.Site.Container.Components)
        If table = Fenmelix.ACTExpo.ACTFunctions.TableType.None Then
            Dim choose As New Fenmelix.ACTExpo.FormChooseLayoutType
            choose.ShowDialog()
            table = choose.Returned
        End If
        Dim dialog As New Fenmelix.AlleVo.FormFields(Act.UI.ActApplication.Instance, table, Fenmelix.AlleVo.FormFields.FieldTypes.None, "Select the field", "Please select the field whose value the notifier checks:")
        If dialog.ShowDialog() = DialogResult.OK Then CType(Me.Control, IMutableEntityFieldBoundControl).FieldDescriptor = dialog.ReturnedField
    End Sub
End Class
End Namespace
