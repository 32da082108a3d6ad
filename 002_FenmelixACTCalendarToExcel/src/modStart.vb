' Exception handlers shaped for the UnhandledException and ThreadException events show a FormError
' dialog with the addon name, version and exception text, but only when that text mentions
' Fenmelix; ShowError displays a bare message.
Option Explicit On
Option Strict On
Imports ACT.Common


Module modStart

    Public Key As Microsoft.Win32.RegistryKey

    Public Sub UnhandledException(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)

        Dim myEx As Exception


        ' DirectCast throws if ExceptionObject is not an Exception, so non-Exception throwables
        ' fail here.
        myEx = DirectCast(e.ExceptionObject, Exception)
        ' Case-insensitive search of the full exception text, stack trace included; exceptions
        ' that never mention Fenmelix show no dialog here.
        If InStr(myEx.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim Error1 As New FormError(Plugin.ThisAddon.Name, Plugin.ThisAddon.Version, "Unhandled Exception" & ControlChars.Cr & myEx.ToString)
            Error1.ShowDialog()
        End If
    End Sub

    Public Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
        Dim myEx As Exception


        myEx = t.Exception
        ' Same Fenmelix text filter as UnhandledException.
        If InStr(myEx.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim Error1 As New FormError(Plugin.ThisAddon.Name, Plugin.ThisAddon.Version, "Global Exception" & ControlChars.Cr & myEx.ToString)
            Error1.ShowDialog()
        End If


    End Sub

    Public Sub ShowError(ByVal Message As String)

        ' Single-argument FormError constructor, without addon name or version.
        Dim FormError As New FormError(Message)
        FormError.ShowDialog()
    End Sub
End Module
