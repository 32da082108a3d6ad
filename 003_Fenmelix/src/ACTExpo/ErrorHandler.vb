Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Forms

Namespace ACTExpo
''' <summary>
''' This class implements the exceptions handling mechanisms
''' </summary>
''' <remarks></remarks>
Public Class ErrorHandler
    ''' <summary>
    ''' Passed to every error form this handler opens.
    ''' </summary>
    Private _Addon As FenmelixAddon

#Region "Constructor"

    ''' <summary>
    ''' Default constructor. Set the error display parent window
    ''' </summary>
    ''' <param name="Addon">Parent window</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Addon As FenmelixAddon)
        _Addon = Addon
    End Sub

#End Region

#Region "Class methods"

    ''' <summary>
    ''' Show the error message to the user
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e">Embedded error message</param>
    ''' <remarks></remarks>
    Public Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim ex As System.Exception = CType(e.ExceptionObject, System.Exception)
        ' Exceptions whose text mentions Plugin.tmrServerCheck_tick are ignored entirely.
        If ex.ToString.Contains("Plugin.tmrServerCheck_tick") Then
        Else
            ' Only exceptions whose text contains "Fenmelix" (any case) are shown. Errors from the
            ' host or other add-ons raise no dialog.
            If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
                Dim Form As New FormError(_Addon, "Unhandled Exception" & vbCr & ex.ToString)

                Form.ShowDialog()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Show the error message to the user
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="t">Embedded error message</param>
    ''' <remarks></remarks>
    Public Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
        Dim ex As System.Exception = t.Exception
        ' Same filter as UnhandledException, applied to UI thread exceptions.
        If ex.ToString.Contains("Plugin.tmrServerCheck_tick") Then
        Else
            If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
                Dim Form As New FormError(_Addon, "Global Exception" & vbCrLf & ex.ToString)

                Form.ShowDialog()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Show the error message to the user
    ''' </summary>
    ''' <param name="Message">Error message</param>
    ''' <remarks></remarks>
    Public Sub ShowError(ByVal Message As String)
        ' Shown without filtering. The modal form blocks until the user closes it.
        Dim Form As New FormError(_Addon, Message)
        Form.ShowDialog()
    End Sub

#End Region

End Class
End Namespace
