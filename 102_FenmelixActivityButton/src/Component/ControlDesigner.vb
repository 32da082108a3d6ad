Imports Act.Framework.ComponentModel
Imports Act.Shared.ComponentModel
Imports Act.UI

Namespace Component
    ''' <summary>
    ''' The button's layout designer: a newly placed button asks for the date field of the layout's
    ''' records that gives the activity's date (cancel leaves it on today), and the grid shows the
    ''' Activity properties with their editors, not the ones a button has no use for.
    ''' </summary>
    Public Class ControlDesigner
        Inherits LayoutControlDesigner

        Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
            MyBase.InitializeNewComponent(defaultValues)
            SelectField()
        End Sub

        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
            For Each name As String In {"ImageList", "ImageIndex", "AllowDrop", "ContextMenu", "ContextMenuStrip", "DialogResult", "Modifiers", "CausesValidation", "Anchor", "Dock", "ListComponent", "ACTAPPL", "DataBindings", "Tag"}
                properties.Remove(name)
            Next
            MyBase.PreFilterProperties(properties)
        End Sub

        Private Sub SelectField()
            Dim table As TableType = Fenmelix.AlleVo.Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Component.Site.Container.Components)
            If table = TableType.None Then
                Dim frm As New Fenmelix.AlleVo.FormChooseLayoutType
                frm.ShowDialog()
                table = frm.Returned
            End If
            Dim fields As New Fenmelix.AlleVo.FormFields(ActApplication.Instance, table, Fenmelix.AlleVo.FormFields.FieldTypes.DateOnlyField, "Select a field", "Field that contains the date of the activity:")
            If fields.ShowDialog() = DialogResult.OK Then
                CType(Me.Control, IMutableEntityFieldBoundControl).FieldDescriptor = fields.ReturnedField
            End If
        End Sub
    End Class
End Namespace
