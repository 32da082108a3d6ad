''' <summary>
''' Watches the host's open windows after logon: every 250 ms it looks at the application's open
''' forms and raises WindowOpen once for each window that has opened since the last look, and for the
''' host's main window when a window has closed and no dialog is left over it (it is in front again),
''' until the host's main window is closed and gone.
''' </summary>
Public Class OpenWindowsMonitor
    Implements IDisposable

    Public Event WindowOpen(ByVal sender As Object, ByVal e As EventOpenWindowsArgs)

    Private WithEvents _Timer As New Timer With {.Interval = 250}
    Private ReadOnly _Seen As New List(Of Form)

    ''' <summary>The windows already open when the monitor starts are not reported.</summary>
    Public Sub New()
        _Seen.AddRange(Application.OpenForms.Cast(Of Form)())
        If Act.UI.ActApplication.Instance IsNot Nothing Then AddHandler Act.UI.ActApplication.Instance.Disposed, Sub() _Timer.Stop()
        _Timer.Start()
    End Sub

    ''' <summary>Reports the windows opened since the last look, in the order they opened.</summary>
    Public Sub CheckOpenWindows()
        Dim open = Application.OpenForms.Cast(Of Form)().ToList()
        Dim closed = _Seen.RemoveAll(Function(f) Not open.Contains(f))
        For Each f In open
            If Not _Seen.Contains(f) Then
                _Seen.Add(f)
                RaiseEvent WindowOpen(Me, New EventOpenWindowsArgs(f))
            End If
        Next
        Dim main = Act.UI.ActApplication.Instance
        If closed > 0 AndAlso open.Contains(main) AndAlso Not open.Any(Function(f) f.Modal) Then RaiseEvent WindowOpen(Me, New EventOpenWindowsArgs(main))
    End Sub

    Private Sub _Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _Timer.Tick
        CheckOpenWindows()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _Timer.Dispose()
    End Sub
End Class
