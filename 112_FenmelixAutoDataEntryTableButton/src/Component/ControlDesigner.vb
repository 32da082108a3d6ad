' A designer for ADETableButton. It hides a fixed set of properties from the design-time property
' grid and adds one designer verb for picking a scheme. The verb reads the button's LayoutType and
' Scheme, opens frmSelect with them, writes the chosen value back to Scheme on OK and raises a
' component-changed notification.
Imports System.ComponentModel.Design
Imports System.Windows.Forms

Namespace Component

Public Class ControlDesigner
    Inherits Act.Shared.ComponentModel.LayoutControlDesigner

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)
    End Sub

    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
        ' Entries are removed before the base filter runs, so Name and LayoutType, among others,
        ' cannot be edited in the grid.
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
            Dim Verb As DesignerVerb
            ' A new collection holding the single verb is built on every read of Verbs.
            Dim VerbCollection As New DesignerVerbCollection

            Verb = New DesignerVerb("Select Automatic Data Entry scheme...", AddressOf SelectScheme)
            VerbCollection.Add(Verb)

            Return VerbCollection
        End Get
    End Property

    Private Sub SelectScheme(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The designed control is cast to ADETableButton, and the cast throws for any other
        ' control type.
        Dim c As Fenmelix.AutoDataEntryTable.Button.Component.ADETableButton = CType(Me.Control, Fenmelix.AutoDataEntryTable.Button.Component.ADETableButton)
        Dim frm As New Button.frmSelect(c.LayoutType, c.Scheme)

        If frm.ShowDialog() = DialogResult.OK Then
            c.Scheme = frm.ReturnedValue
            ' Passing Nothing tells the designer host only that the component changed, without
            ' naming the member or its old and new values.
            Me.RaiseComponentChanged(Nothing, Nothing, Nothing)
        End If
        frm.Dispose()
    End Sub
End Class

End Namespace
