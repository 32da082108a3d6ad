Imports Fenmelix.ACTExpo.Forms

Namespace ACTExpo
    ''' <summary>
    ''' Shows an add-on's error dialog for an exception it caught itself.
    ''' </summary>
    Public Class GlobalError
        Public Shared Sub ShowError(ByVal Addon As FenmelixAddon, ByVal ex As Exception)
            Dim Form As New FormError(Addon, ex.ToString)
            Form.ShowDialog()
        End Sub
    End Class
End Namespace
