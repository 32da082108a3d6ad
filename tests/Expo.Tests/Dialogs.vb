' Test helper: answers the modal windows an action opens, from a WinForms timer started before it,
' lists them ("type|caption", and "|text" for a message box) and disposes them after.
Public Module Dialogs
    Public Function Answer(ByVal action As Action, ByVal respond As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible).ToList()
                                           If handled.Add(f) Then
                                               Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)
                                               seen.Add(f.GetType().Name & "|" & f.Text & If(text Is Nothing, "", "|" & CStr(text)))
                                               f.BeginInvoke(Sub() respond(f))
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        For Each f In handled.Where(Function(x) Not x.IsDisposed)
            f.Dispose()
        Next
        Return seen
    End Function

    ''' <summary>Lets the window's timers run until the condition holds (at most 5 s).</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim until = Date.Now.AddSeconds(5)
        While Not condition() AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return condition()
    End Function

    Public Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).First(), T)
    End Function

    Public Sub Click(ByVal f As Control, ByVal name As String)
        Find(Of Button)(f, name).PerformClick()
    End Sub
End Module
