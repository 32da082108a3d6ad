' Stand-in for the host's Act.Shared.Windows.Forms.GenericComboBox: the edit box of a layout field:
' its text box (Controls(0)) and, right of it, its drop-down button (Controls(1)), shown while
' DropDownVisible is set.
Namespace Act.Shared.Windows.Forms
    Public Class GenericComboBox
        Inherits System.Windows.Forms.UserControl

        Private ReadOnly Box As System.Windows.Forms.TextBox
        Private ReadOnly DropDownButton As New ThemedComboBoxButton With {.Visible = False}

        Public Sub New(ByVal box As System.Windows.Forms.TextBox)
            Me.Box = box
            box.Dock = System.Windows.Forms.DockStyle.None
            Height = box.PreferredHeight
            Controls.Add(box)
            Controls.Add(DropDownButton)
            LayoutParts()
        End Sub

        Public Property DropDownVisible As Boolean
            Get
                Return DropDownButton.Visible
            End Get
            Set(ByVal value As Boolean)
                DropDownButton.Visible = value
                LayoutParts()
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return Box.Text
            End Get
            Set(ByVal value As String)
                Box.Text = value
            End Set
        End Property

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If Box IsNot Nothing Then LayoutParts()
        End Sub

        Private Sub LayoutParts()
            DropDownButton.SetBounds(Width - DropDownButton.Width, 0, DropDownButton.Width, Height)
            Box.SetBounds(0, 0, If(DropDownButton.Visible, Width - DropDownButton.Width, Width), Height)
        End Sub
    End Class
End Namespace
