' Designer for the information bar. It hides many properties from the property grid and, when a
' newly placed control first gets a window handle, asks the user to pick the contact field. If the
' user also asks for a caption, it creates a label component through the designer host, places it
' to the left of the control and selects both in the property grid.
Imports System.ComponentModel.Design
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Extensions.Contacts
Imports Act.Shared.ComponentModel
Namespace CustomComponent
    Public Class MyControlDesigner : Inherits LayoutControlDesigner

        Public Sub New()
        End Sub

        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()
            ' OnSetComponentDefaults runs for newly placed controls, so the field picker is
            ' deferred until the control's handle exists.
            AddHandler Me.Control.HandleCreated, AddressOf SelectField
        End Sub

        ''' <summary>
        ''' These entries are removed before the base class filters, so they never reach the
        ''' property grid.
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
            properties.Remove("ContactListComponent")
            properties.Remove("ImeMode")
            properties.Remove("RightToLeft")
            properties.Remove("AutoScroll")
            properties.Remove("AutoScrollMargin")
            properties.Remove("AutoScrollMinSize")
            properties.Remove("BackColor")
            properties.Remove("BackgroundImage")
            properties.Remove("Cursor")
            properties.Remove("Font")
            properties.Remove("ForeColor")
            properties.Remove("DockPadding")
            ' These names match the control's child parts, which are also kept out of the grid.
            properties.Remove("btnBackward")
            properties.Remove("btnFirst")
            properties.Remove("btnForward")
            properties.Remove("btnLast")
            properties.Remove("img")
            properties.Remove("lblScroller")
            properties.Remove("txtTitle")

            ' Let the base class have a shot:
            MyBase.PreFilterProperties(properties)
        End Sub

        Private Sub SelectField(ByVal sender As Object, ByVal E As EventArgs)
            ' Unhooking first means the picker appears only once per control, even if the handle
            ' is later recreated.
            RemoveHandler Me.Control.HandleCreated, AddressOf SelectField
            Dim control As IContactFieldBoundControl = Me.Control
            Dim frm As New FrmFields
            ' Loads database information only when no path is set yet, so the picker has fields to
            ' list.
            If sDatabasePath = "" Then
                Initialize_DBData()
            End If
            If frm.ShowDialog() = DialogResult.OK Then
                control.ContactFieldDescriptor = frm.ReturnedField
                Dim designerHost As IDesignerHost = Me.Control.Site.GetService(GetType(IDesignerHost))
                Dim changeService As IComponentChangeService = Me.Control.Site.GetService(GetType(IComponentChangeService))
                If frm.ShouldAddLabel And Not control.ContactFieldDescriptor Is Nothing And Not Me.Control.Site Is Nothing Then
                    Dim lab As Act.UI.Designer.Controls.Label
                    If Not designerHost Is Nothing Then
                        Try
                            ' The label type is resolved by its assembly-qualified name. If
                            ' creation fails, lab stays Nothing and the method exits, but the
                            ' chosen field stays assigned.
                            lab = designerHost.CreateComponent(Type.GetType("Act.UI.Designer.Controls.Label, Act.UI.Designer.Controls"))
                        Catch
                        End Try
                        If lab Is Nothing Then Exit Sub
                        If Not changeService Is Nothing Then
                            ' Wrapping the edits in OnComponentChanging and OnComponentChanged
                            ' lets the designer record the label's changes.
                            changeService.OnComponentChanging(lab, Nothing)
                        End If
                        lab.SuspendLayout()
                        lab.Text = DirectCast(control.ContactFieldDescriptor, Act.Framework.MutableEntities.MutableEntityFieldDescriptor).DisplayName
                        ' Places the label's right edge 20 pixels before the control: with the
                        ' control at Left 200 and a label 100 wide, the label's Left is 80.
                        lab.Left = Me.Control.Left - (lab.Width + 20)
                        lab.Top = Me.Control.Top
                        lab.Parent = Me.Control.Parent
                        lab.BringToFront()
                        lab.ResumeLayout()
                        If Not changeService Is Nothing Then
                            changeService.OnComponentChanged(lab, Nothing, Nothing, Nothing)
                        End If
                        Dim propGrid As PropertyGrid = Me.Control.Site.GetService(GetType(PropertyGrid))
                        If Not propGrid Is Nothing Then
                            ' Selecting both lets the user move or edit the control and its
                            ' caption together.
                            propGrid.SelectedObjects = New Object() {Me.Control, lab}
                        End If
                    End If
                End If
            End If
        End Sub


    End Class
End Namespace
