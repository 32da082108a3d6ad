' Provides the design-time behaviour of a viewer control: it hides a fixed set of properties from
' the property grid and, when a new instance is dropped on a layout, asks the user to bind it to a
' blob field. Binding first works out the layout type by scanning every component in the
' designer's container, asking the user through a dialog only when the scan gives NotDefined. The
' chosen layout type then restricts a field-picker dialog to blob fields, and the picked field's
' descriptor is written to the control.
Imports Act.Shared.ComponentModel
Namespace Component
Public Class ControlDesigner
    Inherits LayoutControlDesigner
    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        ' The base setup runs first, and only then does the user get asked for a field.
        MyBase.InitializeNewComponent(defaultValues)
        Me.SelectField()
    End Sub
    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
        ' Each named property is dropped before the base class filters the set. The base class
        ' therefore never sees these entries, and the property grid does not show them.
        properties.Remove("ImageList")
        properties.Remove("ImageIndex")
        properties.Remove("AllowDrop")
        properties.Remove("ContextMenu")
        properties.Remove("DialogResult")
        properties.Remove("Modifiers")
        properties.Remove("CausesValidation")
        properties.Remove("Anchor")
        properties.Remove("Dock")
        properties.Remove("ListComponent")
        properties.Remove("ACTAPPL")

        properties.Remove("ImeMode") 'Extender.Property
        properties.Remove("RightToLeft") 'Extender.Property
        properties.Remove("AutoScroll") 'containercontrol
        properties.Remove("AutoScrollMargin") 'containercontrol
        properties.Remove("AutoScrollMinSize") 'containercontrol
        properties.Remove("BackColor") 'control
        properties.Remove("BackgroundImage") 'control
        properties.Remove("Cursor") 'control
        properties.Remove("Font") 'control
        properties.Remove("ForeColor") 'control
        properties.Remove("DockPadding") 'control
        properties.Remove("btnBackward")
        properties.Remove("btnFirst")
        properties.Remove("btnForward")
        properties.Remove("btnLast")
        properties.Remove("img")
        properties.Remove("lblScroller")
        properties.Remove("txtTitle")
        properties.Remove("lblMissing")
        ' The base call comes after all removals, so it works on the reduced dictionary.
        MyBase.PreFilterProperties(properties)
    End Sub
    Private Sub SelectField()
        Dim formField As Fenmelix.AlleVo.FormFields
        Dim layout_type As Fenmelix.ACTExpo.ACTFunctions.TableType
        Dim ctlBoundToField As Act.Framework.ComponentModel.IMutableEntityFieldBoundControl
        Dim form As Fenmelix.ACTExpo.FormChooseLayoutType
        ' Scans every component currently on the design surface to guess the layout type.
        layout_type = Fenmelix.AlleVo.Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Component.Site.Container.Components)
        If layout_type = Fenmelix.ACTExpo.ACTFunctions.TableType.NotDefined Then
            'We can't determina automatically which type of layout
            'is this one so we ask the user.
            form = New Fenmelix.ACTExpo.FormChooseLayoutType
            ' Returned is read however the dialog was closed.
            form.ShowDialog()
            layout_type = form.Returned
            form.Dispose()
        End If
        formField = New Fenmelix.AlleVo.FormFields(Act.UI.ActApplication.Instance, layout_type, Fenmelix.AlleVo.FormFields.FieldTypes.BlobField, "Select a field", "Field that will hold the internal information for the Field Viewer:")
        Try
            ' On Cancel or any other result, the control keeps whatever field it had.
            If formField.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Throws InvalidCastException if the control does not implement the bound-control
                ' interface.
                ctlBoundToField = CType(Me.Control, Act.Framework.ComponentModel.IMutableEntityFieldBoundControl)
                ctlBoundToField.FieldDescriptor = CType(formField.ReturnedField, Act.Framework.MutableEntities.MutableEntityFieldDescriptor)
            End If
        Finally
            ' The picker is disposed even if the cast above throws.
            formField.Dispose()
        End Try
    End Sub
End Class
End Namespace
