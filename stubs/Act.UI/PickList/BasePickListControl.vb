' Stand-in for the host's Act.UI.PickList.BasePickListControl: a box to type a field's value in,
' with the editor (binder) it is given; the field boxes of the layouts are ones.
Namespace Act.UI.PickList
    Public Class BasePickListControl
        Inherits UserControl

        Private ReadOnly Box As TextBox
        Public Property DBFieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor
        ''' <summary>The editor the box was given (SetCurrentBinder).</summary>
        Public ReadOnly Property CurrentEditor As Object

        ''' <summary>A box of its own to type in.</summary>
        Public Sub New()
            Box = New TextBox With {.Dock = DockStyle.Fill}
            Controls.Add(Box)
            Height = Box.PreferredHeight
        End Sub

        ''' <summary>A derived box, which holds its own editor.</summary>
        Protected Sub New(ByVal ownEditor As Boolean)
        End Sub

        Public Sub SetCurrentBinder(ByVal binder As Object)
            _CurrentEditor = binder
        End Sub

        Public Overrides Property Text As String
            Get
                Return If(Box Is Nothing, MyBase.Text, Box.Text)
            End Get
            Set(ByVal value As String)
                If Box Is Nothing Then MyBase.Text = value Else Box.Text = value
            End Set
        End Property

        ''' <summary>The value typed; a value set is shown as text (a date as a short date).</summary>
        Public Overridable Property Value As Object
            Get
                Return Text
            End Get
            Set(ByVal value As Object)
                Text = If(TypeOf value Is Date, CDate(value).ToShortDateString(), CStr(If(value, "")))
            End Set
        End Property
    End Class
End Namespace
