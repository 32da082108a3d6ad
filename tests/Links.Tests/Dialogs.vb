' Test helper: runs a command that opens modal windows and answers each, found by its type name,
' from a timer of the UI thread as a user would; a window still open after its answer is closed.
Public Module Dialogs
    ''' <summary>The windows that the calls under way (nested ones too) answer.</summary>
    Private ReadOnly Expected As New List(Of String)

    ''' <summary>Returns the type names of the windows answered, in order. Any other modal window
    ''' that opens is closed and fails the call.</summary>
    Public Function Answer(ByVal command As Action, ByVal answers As Dictionary(Of String, Action(Of Form))) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim failure As Exception = Nothing
        Expected.AddRange(answers.Keys)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso Not handled.Contains(x)).ToList()
                                           Dim name = f.GetType().Name
                                           If answers.ContainsKey(name) Then
                                               handled.Add(f)
                                               seen.Add(name)
                                               ' Answered from the message loop, so this timer goes on ticking for the windows the answer opens.
                                               f.BeginInvoke(Sub()
                                                                 Try
                                                                     answers(name)(f)
                                                                 Catch ex As Exception
                                                                     If failure Is Nothing Then failure = ex
                                                                 End Try
                                                                 If f.Visible Then f.Close()
                                                             End Sub)
                                           ElseIf f.Modal AndAlso Not Expected.Contains(name) Then
                                               handled.Add(f)
                                               If failure Is Nothing Then failure = New InvalidOperationException("Unexpected window " & name & ": " & f.Text & " " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                               f.Close()
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            command()
        End Using
        For Each k In answers.Keys
            Expected.Remove(k)
        Next
        If failure IsNot Nothing Then Throw New Exception("In a window: " & failure.Message, failure)
        Return seen
    End Function

    ''' <summary>A control of the window by name, at any depth.</summary>
    Public Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).First(), T)
    End Function

    ''' <summary>Calls a control's protected On... method, as the event from the user would.</summary>
    Public Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        c.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub
End Module
