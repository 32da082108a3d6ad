' Part of the stand-in for the host's record layouts: the common part of the field boxes
' (NuPicklistControl, CompanyPickListControl, GroupPickListControl), a text box bound to a field.
Namespace Act.UI.PickList
    Public MustInherit Class LayoutPickListControl
        Inherits UserControl
        Implements Act.Framework.ComponentModel.IUpdateableComponent

        Public ReadOnly Property Textbox As New TextBox With {.Dock = DockStyle.Fill}
        Public ReadOnly Property CurrentBinder As Act.Framework.ComponentModel.FieldControlBinding

        Protected Sub New(ByVal field As Act.Framework.ComponentModel.DBFieldDescriptor)
            Height = Textbox.PreferredHeight
            Controls.Add(New Act.Shared.Windows.Forms.GenericComboBox(Textbox) With {.Dock = DockStyle.Fill})
            _CurrentBinder = New Act.Framework.ComponentModel.FieldControlBinding(Me, field, Sub(v) Textbox.Text = If(TypeOf v Is Date, CDate(v).ToShortDateString(), CStr(If(v, ""))), Function() Textbox.Text)
        End Sub

        Public ReadOnly Property FieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor
            Get
                Return CurrentBinder.Field
            End Get
        End Property

        ''' <summary>The record the box shows.</summary>
        Public ReadOnly Property Component As Object
            Get
                Return CurrentBinder.Record
            End Get
        End Property

        ''' <summary>The text typed in the box.</summary>
        Public Overrides Property Text As String
            Get
                Return Textbox.Text
            End Get
            Set(ByVal value As String)
                Textbox.Text = value
            End Set
        End Property

        Public ReadOnly Property Value As Object
            Get
                Return GetCurrentValue()
            End Get
        End Property

        ''' <summary>The value typed in the box; a PhoneNumber for a phone field.</summary>
        Public Function GetCurrentValue() As Object
            If FieldDescriptor.FieldType = "Phone" Then Return New Act.Framework.Phones.PhoneNumber(Textbox.Text)
            Return Textbox.Text
        End Function

        Public Sub UpdateValue() Implements Act.Framework.ComponentModel.IUpdateableComponent.UpdateValue
            CurrentBinder.UpdateValue()
        End Sub
    End Class
End Namespace
