' Provides design-time editing of the AutoNumberButton's scheme. AutoNumberEditor opens frmSelect
' from the property grid and returns the chosen scheme name, keeping the old value if the dialog
' is cancelled. ControlDesigner hides many inherited and internal properties from the grid. It
' also adds a verb that opens the same dialog and writes the result straight to the button's
' Scheme property.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing.Design
Imports Act.Shared.ComponentModel
Imports System.ComponentModel.Design
Imports Fenmelix.ACTExpo.ACTFunctions

Public Class AutoNumberEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        ' Modal style makes the property grid show an ellipsis button that calls EditValue.
        Return Drawing.Design.UITypeEditorEditStyle.Modal 'Show as a dialog
    End Function

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object

        Dim button As Component.AutoNumberButton
        ' A null context, or an instance that is not an AutoNumberButton, throws here, and the
        ' edit is abandoned by returning Nothing.
        Try
            button = context.Instance
        Catch ex As Exception
            MsgBox("Unable to get the button's instance)")
            Return Nothing
        End Try

        ' The button's LayoutType picks which table's schemes the dialog lists, and the current
        ' value is passed in so it can be preselected.
        Dim oForm As New frmSelect(button.LayoutType, value)
        If oForm.ShowDialog = DialogResult.OK Then
            Return oForm.ReturnedValue
        End If

        ' Cancelling or closing the dialog leaves the property unchanged.
        Return value

    End Function

End Class

Namespace Component
Public Class ControlDesigner
    Inherits LayoutControlDesigner

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)

    End Sub


    ''' <summary>
    ''' Removed names no longer appear in the designer's property grid, and removing a name the
    ''' dictionary lacks leaves it unchanged.
    ''' </summary>
    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)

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
        properties.Remove("ImeMode")
        properties.Remove("AutoScroll")
        properties.Remove("AutoScrollMargin")
        properties.Remove("AutoScrollMinSize")
        properties.Remove("DockPadding")

        properties.Remove("ACTAPPL")
        properties.Remove("ThisAddon")
        properties.Remove("Plugin")
        properties.Remove("Name")
        properties.Remove("LayoutType")
        properties.Remove("ContextMenuStrip")

        MyBase.PreFilterProperties(properties)

    End Sub

    Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
        Get
            Dim v As DesignerVerb
            Dim vc As New DesignerVerbCollection

            ' The designer host offers this verb, for example on the control's context menu, and
            ' it runs SelectScheme.
            v = New DesignerVerb("Select AutoNumber scheme...", AddressOf SelectScheme)
            vc.Add(v)

            Return vc
        End Get
    End Property

    Private Sub SelectScheme(ByVal sender As Object, ByVal e As EventArgs)

        Dim button As AutoNumberButton = CType(Me.Control, AutoNumberButton)

        Dim oForm As New frmSelect(button.LayoutType, button.Scheme)
        If oForm.ShowDialog = DialogResult.OK Then
            button.Scheme = oForm.ReturnedValue
            ' Scheme is set directly rather than through the property grid, so this notification
            ' is what tells the designer host the component was modified.
            RaiseComponentChanged(Nothing, Nothing, Nothing)
        End If
        oForm.Dispose()

    End Sub

End Class

End Namespace
