' Stand-in for the host's Act.Framework.ComponentModel.CompanyFieldDescriptorPickerForm: the layout
' designer's dialog that binds a control to a company field. It lists the company fields of the
' logged-on database (only the types the control's GetFieldTypeFilter names, when it names any); OK
' sets the control's CompanyFieldDescriptor. ShouldAddLabel: the user asked for a caption label.
Namespace Act.Framework.ComponentModel
    Public Class CompanyFieldDescriptorPickerForm
        Inherits System.Windows.Forms.Form

        Private ReadOnly Control As ICompanyFieldBoundControl
        Public ReadOnly Fields As New System.Windows.Forms.ListBox With {.Name = "lstFields", .Dock = System.Windows.Forms.DockStyle.Fill}
        Public ReadOnly AddLabel As New System.Windows.Forms.CheckBox With {.Name = "chkAddLabel", .Text = "Add a label", .Checked = True, .Dock = System.Windows.Forms.DockStyle.Bottom}
        Public ReadOnly OK As New System.Windows.Forms.Button With {.Name = "btnOK", .Text = "OK", .Dock = System.Windows.Forms.DockStyle.Bottom}

        Public Sub New(ByVal control As ICompanyFieldBoundControl)
            Me.Control = control
            Text = "Select Field"
            Controls.Add(Fields)
            Controls.Add(AddLabel)
            Controls.Add(OK)
            Dim framework = ActFramework.LastLogOn
            If framework IsNot Nothing AndAlso framework.IsLoggedOn Then
                Fields.Items.AddRange(framework.Companies.GetCompanyFieldDescriptors(control.GetFieldTypeFilter()))
            End If
            AddHandler OK.Click, AddressOf Accept
        End Sub

        Public ReadOnly Property ShouldAddLabel As Boolean
            Get
                Return AddLabel.Checked
            End Get
        End Property

        Private Sub Accept(ByVal sender As Object, ByVal e As EventArgs)
            If Fields.SelectedItem Is Nothing Then Return
            Control.CompanyFieldDescriptor = CType(Fields.SelectedItem, Companies.CompanyFieldDescriptor)
            DialogResult = System.Windows.Forms.DialogResult.OK
        End Sub
    End Class
End Namespace
