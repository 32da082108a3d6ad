' Design-time designer for the group open-document button. When the control is first placed, it
' waits for the control's handle, then shows a field picker, binds the chosen group field and can
' add a caption label beside it. It also hides several inherited properties from the property
' grid. SelectField runs only because OnSetComponentDefaults subscribed it, and it removes that
' subscription on its first run.
Imports System.ComponentModel.Design
Imports Act.Framework.ComponentModel
Imports Act.Shared.ComponentModel

Namespace CustomComponent
Public Class MyControlDesigner
    Inherits LayoutControlDesigner

    Public Sub New()
    End Sub

    Public Overrides Sub OnSetComponentDefaults()
        MyBase.OnSetComponentDefaults()
        ' Deferred to HandleCreated so the picker appears once the control exists on the design
        ' surface.
        AddHandler Me.Control.HandleCreated, AddressOf SelectField
    End Sub

    ''' <summary>
    ''' Removing these entries before calling the base hides them from the property grid for this
    ''' control.
    ''' </summary>
    Protected Overrides Sub PreFilterProperties(ByVal properties As IDictionary)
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
        MyBase.PreFilterProperties(properties)
    End Sub

    Private Sub SelectField(ByVal sender As Object, ByVal E As EventArgs)
        ' Unsubscribe first, so the picker runs only once per placed control even if the handle is
        ' recreated.
        RemoveHandler Me.Control.HandleCreated, AddressOf SelectField
        Dim BoundControl As IGroupFieldBoundControl = CType(Me.Control, IGroupFieldBoundControl)
        Dim f As New FrmFields
        If sDatabasePath = "" Then Initialize_DBData()
        Dim ChangeService As IComponentChangeService
        Dim Host As IDesignerHost
        Dim Provider As IServiceProvider
        Dim NewLabel As Act.UI.Designer.Controls.Label = Nothing

        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            BoundControl.GroupFieldDescriptor = f.ReturnedField
            Provider = Me.Control.Site
            Host = CType(Provider.GetService(GetType(IDesignerHost)), IDesignerHost)
            ChangeService = CType(Provider.GetService(GetType(IComponentChangeService)), IComponentChangeService)

            ' Every operand of And is evaluated; a label is added only when the user asked for
            ' one, a field was chosen and the control is sited.
            If f.ShouldAddLabel And Not BoundControl.GroupFieldDescriptor Is Nothing And Not Me.Control.Site Is Nothing Then
                If Host IsNot Nothing Then
                    Try
                        NewLabel = CType(Host.CreateComponent(Type.GetType("Act.UI.Designer.Controls.Label, Act.UI.Designer.Controls")), Act.UI.Designer.Controls.Label)
                    Catch ex As Exception
                    End Try
                    ' If the label type cannot be created, the method gives up quietly after
                    ' disposing the picker.
                    If NewLabel Is Nothing Then f.Dispose() : Exit Sub

                    ' Wrapping the edits in changing/changed notifications lets the designer
                    ' record the new label's changes.
                    If ChangeService IsNot Nothing Then ChangeService.OnComponentChanging(NewLabel, Nothing)
                    NewLabel.SuspendLayout()
                    NewLabel.Text = BoundControl.GroupFieldDescriptor.DisplayName
                    ' Places the label 20 pixels left of the control at the same top; a control at
                    ' Left 200 with a 100-wide label puts the label at Left 80.
                    NewLabel.Left = Me.Control.Left - (NewLabel.Width + 20)
                    NewLabel.Top = Me.Control.Top
                    NewLabel.Parent = Me.Control.Parent
                    NewLabel.BringToFront()
                    NewLabel.ResumeLayout()
                    If ChangeService IsNot Nothing Then ChangeService.OnComponentChanged(NewLabel, Nothing, Nothing, Nothing)

                    Dim Grid As PropertyGrid = CType(Provider.GetService(GetType(PropertyGrid)), PropertyGrid)
                    If Grid IsNot Nothing Then
                        ' Selects the control and its label together so they can be adjusted as a
                        ' pair.
                        Grid.SelectedObjects = New Object() {Me.Control, NewLabel}
                    End If
                End If
            End If
        End If
        f.Dispose()
    End Sub
End Class
End Namespace
