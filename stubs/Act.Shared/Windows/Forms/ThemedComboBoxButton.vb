' Stand-in for the host's Act.Shared.Windows.Forms.ThemedComboBoxButton: the drop-down button of a
' layout field box, a plain WinForms button.
Namespace Act.Shared.Windows.Forms
    Public Class ThemedComboBoxButton
        Inherits System.Windows.Forms.Button

        Public Sub New()
            Text = "v"
            Width = 18
        End Sub
    End Class
End Namespace
