Imports System
Imports System.Windows.Forms

Namespace Common
    Module _GeneralExceptions
        ''' <summary>Gestionar el error grave que se haya podido producir en la aplicación.</summary>
        Public Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
            Dim oException As Exception = CType(e.ExceptionObject, Exception)
            ' Only exceptions whose full text, including the stack trace, mentions "Fenmelix" in
            ' any letter case get a dialog. Other exceptions are ignored here. InStr returns 0
            ' when the text is not found.
            If InStr(oException.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
                Dim frmError As New FormError(Plugin.ThisAddon.Name, Plugin.ThisAddon.Version, "Unhandled Exception" & vbCr & oException.ToString)
                frmError.ShowDialog()
                frmError.Dispose()
            End If
        End Sub
        ''' <summary>
        ''' Uses the same "Fenmelix" filter as UnhandledException, for exceptions raised on a Windows
        ''' Forms UI thread.
        ''' </summary>
        Public Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As Threading.ThreadExceptionEventArgs)
            Dim oException As Exception = t.Exception
            If InStr(oException.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
                Dim frmError As New FormError(Plugin.ThisAddon.Name, Plugin.ThisAddon.Version, "Global Exception" & vbCr & oException.ToString)
                frmError.ShowDialog()
                frmError.Dispose()
            End If
        End Sub

        ''' <summary>Gestionar errores</summary>
        Public Sub ShowError(ByVal Message As String)
            Dim frmError As New FormError(Message)
            frmError.ShowDialog()
            frmError.Dispose()
        End Sub
    End Module
End Namespace
