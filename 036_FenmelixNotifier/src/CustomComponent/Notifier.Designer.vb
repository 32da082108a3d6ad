Namespace CustomComponent

Partial Class Notifier

    Private Sub InitializeComponent()
    End Sub

End Class
End Namespace
