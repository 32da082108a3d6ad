' Shows a modal error dialog for exceptions that reach the application domain or the UI thread
' unhandled, and for plain messages passed to ShowError. Each dialog is disposed once it is
' closed.
Option Explicit On
Option Strict On
Imports Fenmelix.ActExpo.ACTFunctions
Imports Fenmelix.ActExpo.GlobalError
Imports Act.UI
Namespace Common
Friend Module _GeneralExceptions

  Public Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
    Dim message As Exception = CType(e.ExceptionObject, Exception)
    ' InStr with CompareMethod.Text ignores case and returns 0 when the text is absent. Only
    ' exceptions whose full text mentions "Fenmelix", for example in a stack trace, get a dialog;
    ' all others pass without any message.
    If InStr(message.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
      Dim form As New ActExpo.Forms.FormError(Plugin.ThisAddon, "Unhandled Exception" & ControlChars.Cr & message.ToString)
      form.ShowDialog()
      form.Dispose()
    End If
  End Sub

  Public Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As Threading.ThreadExceptionEventArgs)
    Dim message As Exception = t.Exception
    If InStr(message.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
      Dim form As New ActExpo.Forms.FormError(Plugin.ThisAddon, "Global Exception" & ControlChars.Cr & message.ToString)
      form.ShowDialog()
      form.Dispose()
    End If
  End Sub

  ''' <summary>
  ''' Unlike the two handlers above, this shows the message with no filtering.
  ''' </summary>
  Public Sub ShowError(ByVal Message As String)
    Dim form As New ActExpo.Forms.FormError(Plugin.ThisAddon, Message)
    form.ShowDialog()
    form.Dispose()
  End Sub


End Module
End Namespace
