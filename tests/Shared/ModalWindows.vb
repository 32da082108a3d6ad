' Test helper: the windows a command opens, answered as a user would, and their controls found by name.
Public NotInheritable Class ModalWindows

    ''' <summary>Runs a command and answers each modal window it opens, as a user would: by the action
    ''' given for its type name (run from the window's own message loop, so it may open others), else
    ''' by closing it. Returns the windows' type names in the order they opened, a message box as
    ''' "MessageBoxForm|its text"; "FormTrial" (the licence check) is answered "Continue trial".</summary>
    Public Shared Function Answer(ByVal command As Action, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Dim opened As New List(Of String)
        Dim failure As Exception = Nothing
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible AndAlso x.Tag IsNot "seen").ToList()
                                           f.Tag = "seen"
                                           Dim name = f.GetType().Name
                                           Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)
                                           opened.Add(If(text Is Nothing, name, name & "|" & CStr(text)))
                                           f.BeginInvoke(New MethodInvoker(Sub()
                                                                               Try
                                                                                   If name = "FormTrial" Then Find(Of Button)(f, "btnTry").PerformClick()
                                                                                   If answers IsNot Nothing AndAlso answers.ContainsKey(name) Then answers(name)(f)
                                                                               Catch ex As Exception
                                                                                   failure = ex
                                                                               End Try
                                                                               If f.Visible Then f.Close()
                                                                           End Sub))
                                       Next
                                   End Sub
            timer.Start()
            command()
        End Using
        If failure IsNot Nothing Then Throw New Exception("In " & String.Join(", ", opened), failure)
        Return opened
    End Function

    ''' <summary>A control of a window by name, at any depth.</summary>
    Public Shared Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).Single(), T)
    End Function
End Class
