' Stand-in for the host's Act.Shared.Windows.Forms.WindowsColorPicker: the colour box of the
' schedule-activity window, a button showing the colour that opens a colour dialog.
Namespace Act.Shared.Windows.Forms
    Public Class WindowsColorPicker
        Inherits System.Windows.Forms.UserControl

        Private _color As System.Drawing.Color = System.Drawing.Color.Empty
        Private ReadOnly button As New System.Windows.Forms.Button With {.Name = "btnColor", .Dock = System.Windows.Forms.DockStyle.Fill, .FlatStyle = System.Windows.Forms.FlatStyle.Flat}

        ''' <summary>Raised when the colour changes, by the dialog or by code.</summary>
        Public Event ColorChanged(ByVal sender As Object)

        Public Sub New()
            Size = New System.Drawing.Size(60, 23)
            Controls.Add(button)
            AddHandler button.Click, Sub()
                                         Using dialog As New System.Windows.Forms.ColorDialog With {.Color = Color}
                                             If dialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then Color = dialog.Color
                                         End Using
                                     End Sub
        End Sub

        Public Property Color As System.Drawing.Color
            Get
                Return _color
            End Get
            Set(ByVal value As System.Drawing.Color)
                If value = _color Then Return
                _color = value
                button.BackColor = value
                RaiseEvent ColorChanged(Me)
            End Set
        End Property
    End Class
End Namespace
