Namespace CustomComponent

    Partial Public Class GroupNotifier

        Private Sub InitializeComponent()
        End Sub

    End Class
End Namespace
