' Part of the stand-in for the host's record layouts: the common part of the field boxes
' (NuPicklistControl, CompanyPickListControl, GroupPickListControl), a text box bound to a field.
Namespace Act.UI.PickList
    Public MustInherit Class LayoutPickListControl
        Inherits BasePickListControl
        Implements Act.Framework.ComponentModel.IUpdateableComponent

        Public ReadOnly Property Textbox As TextBox
        Public ReadOnly Property CurrentBinder As Act.Framework.ComponentModel.FieldControlBinding

        ''' <summary>A phone field's box holds the phone editor itself; any other a text box with its drop-down.</summary>
        Protected Sub New(ByVal field As Act.Framework.ComponentModel.DBFieldDescriptor)
            MyBase.New(True)
            If field.FieldType = "Phone" Then
                _Textbox = New Act.Framework.ComponentModel.PhoneNumberEditor With {.Dock = DockStyle.Fill}
                Controls.Add(Textbox)
            Else
                _Textbox = New TextBox With {.Dock = DockStyle.Fill}
                Controls.Add(New Act.Shared.Windows.Forms.GenericComboBox(Textbox) With {.Dock = DockStyle.Fill})
                ' An e-mail or web address field's box holds, right of its edit box, its go button (Controls(1)), hidden until shown.
                If IsAddress(field) Then Controls.Add(New Button With {.Name = "ButtonDetailGoWebPage", .Dock = DockStyle.Right, .Width = 40, .Visible = False})
            End If
            Height = Textbox.PreferredHeight
            FieldDescriptor = field
        End Sub

        ''' <summary>A box whose field is given after (FieldDescriptor), as a text box.</summary>
        Protected Sub New()
            MyBase.New(True)
            _Textbox = New TextBox With {.Dock = DockStyle.Fill}
            Controls.Add(New Act.Shared.Windows.Forms.GenericComboBox(Textbox) With {.Dock = DockStyle.Fill})
            Height = Textbox.PreferredHeight
        End Sub

        ''' <summary>The box's edit box.</summary>
        Public ReadOnly Property Editor As Control
            Get
                Return Textbox
            End Get
        End Property

        Protected Shared Function IsAddress(ByVal field As Act.Framework.ComponentModel.DBFieldDescriptor) As Boolean
            Return String.Equals(field.FieldType, "Email", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(field.FieldType, "Url", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>The field's descriptor; a phone field's reads its value as a PhoneNumber.</summary>
        Public Property FieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor
            Get
                If CurrentBinder.Field.FieldType = "Phone" Then Return New Act.Framework.Phones.PhoneNumberFieldDescriptor(CurrentBinder.Field)
                Return CurrentBinder.Field
            End Get
            Set(ByVal field As Act.Framework.ComponentModel.DBFieldDescriptor)
                _CurrentBinder = New Act.Framework.ComponentModel.FieldControlBinding(Me, field, Sub(v) Textbox.Text = If(TypeOf v Is Date, CDate(v).ToShortDateString(), CStr(If(v, ""))), Function() Textbox.Text)
                DBFieldDescriptor = field
            End Set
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

        Public Overrides Property Value As Object
            Get
                Return GetCurrentValue()
            End Get
            Set(ByVal value As Object)
                Textbox.Text = If(TypeOf value Is Date, CDate(value).ToShortDateString(), CStr(If(value, "")))
            End Set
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
