' Designer for the field-bound text box: it hides text-box properties that layout authors should
' not set, and when a newly placed control first gets a window handle, it asks for the contact
' field to bind through a field picker dialog. If the dialog also asks for a label, a label
' component is created through the designer host, given the field's display name, placed to the
' left of the control, and both are selected in the property grid.
Imports Act.Framework.ComponentModel
Imports Act.Shared.ComponentModel
Imports Act.Framework.Contacts

Namespace CustomComponent
Public Class MyControlDesigner : Inherits LayoutControlDesigner

    Public Overrides Sub OnSetComponentDefaults()
        MyBase.OnSetComponentDefaults()
        ' SelectField removes this handler on its first run, so the picker appears once per new
        ' control.
        AddHandler Me.Control.HandleCreated, AddressOf SelectField
    End Sub

    Protected Overrides Sub PreFilterProperties(ByVal properties As IDictionary)

        ' These are removed before the base filter runs; ScrollBars and Multiline are replaced on
        ' the control by DisplayScrollBars and MultipleLines.
        properties.Remove("Lines")
        properties.Remove("Text")
        properties.Remove("AllowDrop")
        properties.Remove("AutoSize")
        properties.Remove("CharacterCasing")
        properties.Remove("ContextMenu")
        properties.Remove("HideSelection")
        properties.Remove("ImeMode")
        properties.Remove("MaxLength")
        properties.Remove("PasswordChar")
        properties.Remove("ReadOnly")
        properties.Remove("WordWrap")
        properties.Remove("Tag")
        properties.Remove("Locked")
        properties.Remove("Modifiers")
        properties.Remove("Name")
        properties.Remove("CausesValidation")
        properties.Remove("Anchor")
        properties.Remove("Dock")
        properties.Remove("Cursor")
        properties.Remove("ContactListComponent")
        properties.Remove("ScrollBars")
        properties.Remove("Multiline")
        MyBase.PreFilterProperties(properties)

    End Sub

    Private Sub SelectField(ByVal sender As Object, ByVal E As EventArgs)
        RemoveHandler Me.Control.HandleCreated, AddressOf SelectField

        Dim bfc As IContactFieldBoundControl = CType(Me.Control, IContactFieldBoundControl)
        Dim frm As New FrmFields
        If frm.ShowDialog() = DialogResult.OK Then
            bfc.ContactFieldDescriptor = frm.ReturnedField
            Dim site As System.ComponentModel.ISite = Me.Control.Site
            Dim Designer As System.ComponentModel.Design.IDesignerHost = CType(site.GetService(GetType(System.ComponentModel.Design.IDesignerHost)), System.ComponentModel.Design.IDesignerHost)
            Dim Changer As System.ComponentModel.Design.IComponentChangeService = CType(site.GetService(GetType(System.ComponentModel.Design.IComponentChangeService)), System.ComponentModel.Design.IComponentChangeService)
            ' A label is added only when asked for, when a field was picked and when the control
            ' has a site to get designer services from.
            If frm.ShouldAddLabel And Not bfc.ContactFieldDescriptor Is Nothing And Not Me.Control.Site Is Nothing Then
                If Not Designer Is Nothing Then
                    Dim c As Act.UI.Designer.Controls.Label
                    Try
                        c = CType(Designer.CreateComponent(Type.GetType("Act.UI.Designer.Controls.Label, Act.UI.Designer.Controls")), Act.UI.Designer.Controls.Label)
                    Catch
                    End Try
                    ' If the label cannot be created, the method ends with no label, disposing the
                    ' dialog first since the final Dispose is skipped.
                    If c Is Nothing Then frm.Dispose() : Exit Sub
                    ' Bracketing the edits with change notifications lets the designer record them
                    ' as component changes.
                    If Not Changer Is Nothing Then Changer.OnComponentChanging(c, Nothing)
                    c.SuspendLayout()
                    c.Text = bfc.ContactFieldDescriptor.DisplayName
                    ' Puts the label's right edge 20 pixels left of the control: control Left 200
                    ' and label Width 100 give label Left 80.
                    c.Left = Me.Control.Left - (c.Width + 20)
                    c.Top = Me.Control.Top
                    c.Parent = Me.Control.Parent
                    c.BringToFront()

                    c.ResumeLayout()
                    If Not Changer Is Nothing Then Changer.OnComponentChanged(c, Nothing, Nothing, Nothing)
                    'Select the two in the desktop
                    Dim designApp As System.Windows.Forms.PropertyGrid = CType(site.GetService(GetType(System.Windows.Forms.PropertyGrid)), System.Windows.Forms.PropertyGrid)
                    If Not designApp Is Nothing Then
                        designApp.SelectedObjects = New Object() {Me.Control, c}
                    End If
                End If
            End If
        End If
        frm.Dispose()
    End Sub

End Class
End Namespace
