' Provides handlers with the signatures of the unhandled-exception and thread-exception events,
' plus a plain error dialog. All three show their text in a modal FormError that is disposed once
' closed. The event handlers pass the add-on's name and version along with a label and the
' exception's full text.
Namespace Common
Friend Module _GeneralExceptions

    Public Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim ex As Exception = CType(e.ExceptionObject, Exception)
        ' Only exceptions whose full text, including the stack trace, contains "Fenmelix" in any
        ' case raise the dialog; all others pass through this handler silently.
        If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim frm As FormError
            ' Chr(13) puts the label on its own line above the exception text.
            frm = New FormError(Plugin.ThisAddon.Name, Plugin.ThisAddon.Version, "Unhandled Exception" & Chr(13) & ex.ToString)
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

    Public Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
        Dim ex As Exception = t.Exception
        If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim frm As FormError
            frm = New FormError(Plugin.ThisAddon.Name, Plugin.ThisAddon.Version, "Global Exception" & Chr(13) & ex.ToString)
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Shows the message with no filtering, unlike the two event handlers.
    ''' </summary>
    Public Sub ShowError(ByVal Message As String)
        Dim frm As FormError
        frm = New FormError(Message)
        frm.ShowDialog()
        frm.Dispose()
    End Sub

End Module
End Namespace
