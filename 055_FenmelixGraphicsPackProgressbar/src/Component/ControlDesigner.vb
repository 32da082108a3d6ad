' Designer for the progress bar on an ACT! layout. When a new bar is dropped onto a layout, it
' asks for the numeric field that drives the bar's value. Its single designer verb asks for an
' optional field that holds the maximum. Both paths first find the layout's record type by
' scanning the components in the designer's container, and ask the user only when the scan returns
' Unknown. It also hides unwanted properties from the property grid.
Imports Fenmelix.GraphicsPack.Progressbar.Component
Imports Fenmelix.AlleVo
Imports Act.Framework.ComponentModel
Imports Act.Shared.ComponentModel

Namespace Component
Public Class ControlDesigner
    Inherits LayoutControlDesigner

    ''' <summary>
    ''' Record type of the layout being edited, used to build both field dialogs. Each dialog path
    ''' rescans the layout rather than reusing the previous value.
    ''' </summary>
    Dim curTable As ACTFunctions.TableType

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)

        ' The base initialization runs before the prompt, so the field chosen in the dialog is
        ' written onto an already initialized control.
        MyBase.InitializeNewComponent(defaultValues)

        SelectField()

    End Sub

    ''' <summary>
    ''' Entries removed here no longer appear in the property grid. The base method then receives
    ''' the filtered dictionary.
    ''' </summary>
    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
        ' Remove undesired properties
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

        MyBase.PreFilterProperties(properties)

    End Sub

    Private Sub SelectField()

        curTable = Layouts.IdentifyTypeOfLayoutThroughScanning(Component.Site.Container.Components)

        If (curTable = ACTFunctions.TableType.Unknown) Then

            Dim formChooseLayoutType As FormChooseLayoutType = New FormChooseLayoutType

            formChooseLayoutType.ShowDialog()

            curTable = formChooseLayoutType.Returned

        End If

        ' The dialog offers only numeric fields of the detected record type.
        Dim frmRecordType As New FormFields(Act.UI.ActApplication.Instance, curTable, FormFields.FieldTypes.Numeric, "Select a field", "Field containing the value to display in a Progress Bar:")

        ' Cancelling leaves the bar with no field, and RecordChanged then never sets its value.
        If (frmRecordType.ShowDialog = DialogResult.OK) Then

            Dim mybound As IMutableEntityFieldBoundControl = CType(Control, IMutableEntityFieldBoundControl)

            mybound.FieldDescriptor = (CType(frmRecordType.ReturnedField, Act.Framework.MutableEntities.MutableEntityFieldDescriptor))

        End If

    End Sub
#Region "Select maximum value field"

    Private Sub SelectSecondColumnField(ByVal sender As System.Object, ByVal e As System.EventArgs)

        curTable = Layouts.IdentifyTypeOfLayoutThroughScanning(Component.Site.Container.Components)

        If (curTable = ACTFunctions.TableType.Unknown) Then

            Dim formChooseLayoutType As FormChooseLayoutType = New FormChooseLayoutType

            formChooseLayoutType.ShowDialog()

            curTable = formChooseLayoutType.Returned

        End If

        ' This path casts straight to Progressbar because MaximumValueFieldDescriptor is not part
        ' of the bound-control interface.
        Dim thisProgressBar As Progressbar = CType(Control, Progressbar)

        Dim frmSelectTimeField As New frmSelectSecondColumn(thisProgressBar, curTable)

        If (frmSelectTimeField.ShowDialog = DialogResult.OK) Then

            thisProgressBar.MaximumValueFieldDescriptor = CType(frmSelectTimeField.ReturnedField, Act.Framework.MutableEntities.MutableEntityFieldDescriptor)

        End If

    End Sub

#End Region
    ''' <summary>
    ''' Builds a fresh collection on every read, holding one verb, so this designer adds only the
    ''' maximum-field choice to the context menu.
    ''' </summary>
    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get

            Dim newverbs As New System.ComponentModel.Design.DesignerVerbCollection
            Dim newVerb1 As New System.ComponentModel.Design.DesignerVerb("Select Maximum Value Field... (optional)", AddressOf Me.SelectSecondColumnField)
            newverbs.Add(newVerb1)

            Return newverbs

        End Get
    End Property

End Class
End Namespace
