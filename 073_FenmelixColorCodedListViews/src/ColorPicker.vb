Namespace Global.Fenmelix
    ''' <summary>
    ''' The colour box of the rule and scheme windows: a button painted in its colour that opens a
    ''' colour dialog. The colour reads and writes as a Color and as HTML text ("#FF0000", "Red");
    ''' a change raises ColorChanged.
    ''' </summary>
    Public Class ColorPicker
        Inherits UserControl

        Private _color As Color = Color.Black
        Private ReadOnly button As New Button With {.Name = "btnColor", .Dock = DockStyle.Fill, .FlatStyle = FlatStyle.Flat, .BackColor = Color.Black}

        Public Event ColorChanged As EventHandler

        Public Sub New()
            Controls.Add(button)
            AddHandler button.Click, Sub()
                                         Using dialog As New ColorDialog With {.Color = Color}
                                             If dialog.ShowDialog(Me) = DialogResult.OK Then Color = dialog.Color
                                         End Using
                                     End Sub
        End Sub

        Public Property Color As Color
            Get
                Return _color
            End Get
            Set(ByVal value As Color)
                If value.ToArgb() = _color.ToArgb() AndAlso value.Name = _color.Name Then Return
                _color = value
                button.BackColor = value
                RaiseEvent ColorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>The colour as HTML text ("#FF0000"); setting text that names no colour throws.</summary>
        Public Property HTMLColor As String
            Get
                Return String.Format("#{0:X2}{1:X2}{2:X2}", _color.R, _color.G, _color.B)
            End Get
            Set(ByVal value As String)
                Dim c = ColorTranslator.FromHtml(value)
                If c.IsEmpty OrElse (Not c.IsKnownColor AndAlso Not value.StartsWith("#")) Then Throw New ArgumentException("Invalid color: " & value)
                Color = c
            End Set
        End Property

        ''' <summary>The colour's name ("Red", or its HTML text for a colour without a name).</summary>
        Public Property ColorName As String
            Get
                Return If(_color.IsNamedColor, _color.Name, ColorTranslator.ToHtml(_color))
            End Get
            Set(ByVal value As String)
                Color = ColorTranslator.FromHtml(value)
            End Set
        End Property
    End Class
End Namespace
