' Stand-in for the host's Act.UI.PickList.FullNameEditor: the editor of a contact-name field box (an
' edit box and its button, Controls(1), that opens the name's parts).
Namespace Act.UI.PickList
    Public Class FullNameEditor
        Inherits UserControl

        Public Sub New()
            Controls.Add(New TextBox With {.Dock = DockStyle.Fill})
            Controls.Add(New Button With {.Dock = DockStyle.Right, .Width = 24, .Text = "..."})
        End Sub
    End Class
End Namespace
