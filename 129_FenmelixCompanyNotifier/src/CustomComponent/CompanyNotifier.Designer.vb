Imports System.ComponentModel.Design

Namespace CustomComponent
Public Class MyControlDesigner
	Inherits Act.Shared.ComponentModel.LayoutControlDesigner

	Sub New()
	End Sub


	Public Overrides Sub OnSetComponentDefaults()
		Call MyBase.OnSetComponentDefaults()
		AddHandler Control.HandleCreated, AddressOf SelectField
	End Sub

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
		properties.Remove("CompanyListComponent")
		properties.Remove("ImeMode")
		properties.Remove("AutoScroll")
		properties.Remove("AutoScrollMargin")
		properties.Remove("AutoScrollMinSize")
		properties.Remove("DockPadding")
		properties.Remove("Image")
		properties.Remove("ForeColor")
		properties.Remove("Font")
		properties.Remove("BackgroundImage")
		properties.Remove("RightToLeft")
		properties.Remove("Locked")
		MyBase.PreFilterProperties(properties)
	End Sub

	Private Sub SelectField(ByVal sender As Object, ByVal E As System.EventArgs)
		RemoveHandler Control.HandleCreated, AddressOf SelectField
		Dim MyControl As Act.Framework.ComponentModel.ICompanyFieldBoundControl = DirectCast(Control, Act.Framework.ComponentModel.ICompanyFieldBoundControl)
		Using frmField As New FrmFields

			If "" = sDatabasePath Then Initialize_DBData()

			If DialogResult.OK = frmField.ShowDialog Then
				MyControl.CompanyFieldDescriptor = frmField.ReturnedField
				Dim aSite As IServiceProvider = Control.Site
				Dim DesignerHost As IDesignerHost = CType(aSite.GetService(GetType(IDesignerHost)), IDesignerHost)
				Dim changeService As IComponentChangeService = CType(aSite.GetService(GetType(IComponentChangeService)), IComponentChangeService)
				Dim newLabel As Act.UI.Designer.Controls.Label
				If frmField.ShouldAddLabel And MyControl.CompanyFieldDescriptor IsNot Nothing And Control.Site IsNot Nothing Then
					If Not DesignerHost Is Nothing Then
						Try
							newLabel = CType(DesignerHost.CreateComponent(System.Type.GetType("Act.UI.Designer.Controls.Label, Act.UI.Designer.Controls")), Act.UI.Designer.Controls.Label)
						Catch
						End Try
						If newLabel Is Nothing Then Exit Sub

						If Not changeService Is Nothing Then changeService.OnComponentChanging(newLabel, Nothing)
						newLabel.SuspendLayout()
						newLabel.Text = (CType(MyControl.CompanyFieldDescriptor, Act.Framework.MutableEntities.MutableEntityFieldDescriptor)).DisplayName
						newLabel.Left = Control.Left - (newLabel.Width + 20)
						newLabel.Top = Control.Top
						newLabel.Parent = Control.Parent
						newLabel.BringToFront()
						newLabel.ResumeLayout()
						If Not changeService Is Nothing Then changeService.OnComponentChanged(newLabel, Nothing, Nothing, Nothing)

						Dim sel As System.Windows.Forms.PropertyGrid = CType(aSite.GetService(GetType(PropertyGrid)), PropertyGrid)
						If Not sel Is Nothing Then
							sel.SelectedObjects = New Object() {Control, newLabel}
						End If

					End If
				End If
			End If
		End Using
	End Sub

End Class

Partial Class CompanyNotifier

    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManual As System.Windows.Forms.MenuItem

    'Required by the Windows Form Designer
    Private Sub InitializeComponent()
        'NOTE: The following procedure is required by the Component Designer
        'It can be modified using the Component Designer.
        'Do not modify it using the code editor.
    End Sub

End Class
End Namespace
