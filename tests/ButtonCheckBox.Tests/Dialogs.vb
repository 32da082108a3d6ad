' Test helper: answers the modal windows an action opens (from a WinForms timer started before it),
' and the launcher started behind the message box that an unbound company control shows at placement.
Public Module Dialogs
    Public Function Answer(ByVal action As Action, ByVal respond As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible).ToList()
                                           If handled.Add(f) Then
                                               seen.Add(f.GetType().Name & "|" & f.Text)
                                               f.BeginInvoke(Sub() respond(f))
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return seen
    End Function

    Public Function Click(ByVal f As Form, ByVal name As String) As Button
        Dim b = CType(f.Controls.Find(name, True).Single(), Button)
        b.PerformClick()
        Return b
    End Function
End Module

Public Class ButtonCheckBoxFixture
    Implements IDisposable

    Public Host As HostFixture

    Public Sub New()
        Answer(Sub() Host = New HostFixture(), Sub(f) f.Close())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Dispose()
    End Sub
End Class
