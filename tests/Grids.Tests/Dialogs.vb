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

    ''' <summary>Runs a command as a user in trial: "Continue trial" in the licence check's window.</summary>
    Public Sub InTrial(ByVal command As Action)
        Run("FormTrialSubscription", Sub(t) Find(Of Button)(t, "btnTry").PerformClick(), command)
    End Sub

    ''' <summary>A control of the window by name, at any depth.</summary>
    Public Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).Single(), T)
    End Function
End Module
