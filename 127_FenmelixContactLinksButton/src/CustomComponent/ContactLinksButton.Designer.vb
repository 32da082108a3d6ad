Namespace CustomComponent

    Partial Class ContactLinksButton

        Private Sub InitializeComponent()
            '
            'ContactLinksButton
            '

        End Sub

    End Class

End Namespace
