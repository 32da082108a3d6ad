' Test helper: runs a command that shows a modal window and acts on that window, found by its type
' name, from a timer of the UI thread as a user would; the action closes it.
Public Module Dialogs
    Public Sub Run(ByVal formType As String, ByVal act As Action(Of Form), ByVal command As Action)
        Dim failure As Exception = Nothing
        Dim done = False
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = formType AndAlso x.Visible)
                                       If f Is Nothing OrElse done Then Return
                                       done = True
                                       Try
                                           act(f)
                                       Catch ex As Exception
                                           failure = ex
                                       End Try
                                       If f.Visible Then f.Close()
                                   End Sub
            timer.Start()
            command()
        End Using
        If failure IsNot Nothing Then Throw New Exception("In " & formType, failure)
        Assert.True(done, formType & " was not shown")
    End Sub

    ''' <summary>A control of the window by name, at any depth.</summary>
    Public Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Raises a control's DragDrop event with the data, as a drop with the mouse does.</summary>
    Public Sub Drop(ByVal target As Control, ByVal data As Object)
        Dim e As New DragEventArgs(New DataObject(data), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        GetType(Control).GetMethod("OnDragEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e})
        If e.Effect <> DragDropEffects.None Then GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e})
    End Sub
End Module
