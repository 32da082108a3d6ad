''' <summary>
''' Shows error dialogs for exceptions. The two handlers show one only when the exception's full
''' text contains the add-on's own namespace name, and ignore all other exceptions; Report_Error
''' shows whatever it is given. Plugin and frmTT both reuse the shared Key field to hold the
''' registry key they open.
''' </summary>
Module Module1
    Public ex As Exception
    Public Key As Microsoft.Win32.RegistryKey
    Public Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim ex As Exception = CType(e.ExceptionObject, Exception)
        ' If caused by our DLL
        If InStr(ex.ToString(), "Fenmelix", CompareMethod.Text) > 0 Then
            Dim form As New FormError(Plugin.cAppName, Plugin.cAppVersion, "Unhandled Exception" & vbCr & ex.ToString())
            form.ShowDialog()
        End If
    End Sub

    Public Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
        Dim ex As Exception = t.Exception()
        ' If caused by our DLL
        If InStr(ex.ToString(), "Fenmelix", CompareMethod.Text) > 0 Then
            Dim form As New FormError(Plugin.cAppName, Plugin.cAppVersion, "Global Exception" & vbCr & ex.ToString())
            form.ShowDialog()
        End If
    End Sub

    Public Sub Report_Error(ByVal ex As Exception)
        Dim err As New FormError(Plugin.cAppName, Plugin.cAppVersion, ex.ToString())
        err.ShowDialog()
    End Sub


End Module
