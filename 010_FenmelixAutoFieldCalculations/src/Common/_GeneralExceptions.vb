Namespace Common
    Friend Module _GeneralExceptions

        ''' <summary>
        ''' Shows a dialog only when the exception text mentions "Fenmelix" in any letter case. Every
        ''' other exception is left to the host.
        ''' </summary>
        Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
            Dim ex As Exception
            ex = DirectCast(e.ExceptionObject, Exception)
            If InStr(ex.ToString(), "Fenmelix", CompareMethod.Text) > 0 Then
                Dim fErr As FormError
                fErr = New FormError(Plugin.ThisAddon.Name, Plugin.ThisAddon.Version, "Unhandled Exception" & Chr(13) & ex.ToString)
                fErr.ShowDialog()
                fErr.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Applies the same "Fenmelix" filter to UI-thread exceptions.
        ''' </summary>
        Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
            Dim e As Exception
            e = t.Exception
            If InStr(e.ToString(), "Fenmelix", CompareMethod.Text) > 0 Then
                Dim fErr As FormError
                fErr = New FormError(Plugin.ThisAddon.Name, Plugin.ThisAddon.Version, "Global Exception" & Chr(13) & e.ToString)
                fErr.ShowDialog()
                fErr.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Uses the message-only FormError constructor, so no add-on name or version is passed.
        ''' </summary>
        Sub ShowError(ByVal Message As String)
            Dim fErr As FormError
            fErr = New FormError(Message)
            fErr.ShowDialog()
            fErr.Dispose()
        End Sub

    End Module

End Namespace
