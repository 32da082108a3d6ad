' Test helper: runs a command that shows a modal window and acts on that window, found by its type
' name, from a timer of the UI thread as a user would; the action closes it.
Public Module Dialogs
    Public Sub Run(ByVal formType As String, ByVal act As Action(Of Form), ByVal command As Action)
        Dim failure As Exception = Nothing
        Dim done = False
        Dim started = Date.Now
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = formType AndAlso x.Visible)
                                       If Not done AndAlso Date.Now > started.AddSeconds(15) Then
                                           ' Never left waiting: another modal window in the way is closed and the test fails.
                                           failure = New TimeoutException(formType & " was not shown")
                                           done = True
                                           For Each other In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                               other.Close()
                                           Next
                                       End If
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

    ''' <summary>Runs a command as a user in trial: "Continue trial" in the licence check's window.</summary>
    Public Sub InTrial(ByVal command As Action, Optional ByVal window As String = "FormTrialSubscription")
        Run(window, Sub(t) Find(Of Button)(t, "btnTry").PerformClick(), command)
    End Sub

    ''' <summary>A menu item of a window by its field name, clicked.</summary>
    Public Sub ClickMenu(ByVal f As Form, ByVal name As String)
        CType(f.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(f), ToolStripMenuItem).PerformClick()
    End Sub

    ''' <summary>The value of a shared field of a part's class, by the class's full name.</summary>
    Public Function SharedField(ByVal typeName As String, ByVal field As String) As Object
        Dim t = AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType(typeName)).First(Function(x) x IsNot Nothing)
        Return t.GetField(field, Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
    End Function

    ''' <summary>A control of the window by name, at any depth.</summary>
    Public Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).Single(), T)
    End Function
End Module
