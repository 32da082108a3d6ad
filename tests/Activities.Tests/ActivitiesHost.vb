' Test helpers: the one launcher that every test class of the project shares, and runs of a command
' that shows a modal window, acted on from a timer of the UI thread as a user would.
<CollectionDefinition("Activities")>
Public Class ActivitiesCollection
    Implements ICollectionFixture(Of HostFixture)
End Class

Public Module Dialogs
    ''' <summary>Runs the command, and the action on the window of that type name once shown; the action closes it.</summary>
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

    ''' <summary>The text of a message box of Mono's (MessageBoxForm).</summary>
    Public Function MessageText(ByVal box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function
End Module
