' Test helpers: the one launcher that every test class of the project shares, and runs of a command
' that shows a modal window, acted on from a timer of the UI thread as a user would.
<CollectionDefinition("Activities")>
Public Class ActivitiesCollection
    Implements ICollectionFixture(Of ActivitiesHost)
End Class

''' <summary>The launcher, with 126's refusal of the host's version (shown at the first view of each
''' logon, as 126 is made for hosts up to v20) answered with OK; the refusals it has shown are kept.</summary>
Public Class ActivitiesHost
    Inherits HostFixture

    Public Shared ReadOnly Refusals As New List(Of String)
    Private Shared ReadOnly Answer As New Timer With {.Interval = 50}

    Shared Sub New()
        AddHandler Answer.Tick, Sub()
                                    For Each b In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso x.Visible AndAlso MessageText(x).StartsWith("This add-on is designed")).ToList()
                                        Refusals.Add(MessageText(b))
                                        b.DialogResult = DialogResult.OK
                                    Next
                                End Sub
        Answer.Start()
    End Sub
End Class

Public Module Dialogs
    ''' <summary>Runs the command, and the action on the window of that type name once shown (and, when
    ''' asked, after the milliseconds that add-ons watching new windows take); the action closes it.</summary>
    Public Sub Run(ByVal formType As String, ByVal act As Action(Of Form), ByVal command As Action, Optional ByVal wait As Integer = 0)
        Dim since = Date.MaxValue
        Dim failure As Exception = Nothing
        Dim done = False
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = formType AndAlso x.Visible)
                                       If f Is Nothing OrElse done Then Return
                                       If since = Date.MaxValue Then since = Date.Now
                                       If Date.Now < since.AddMilliseconds(wait) Then Return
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

Public Module Parts
    ''' <summary>The value of a shared field of a part's class, by the class's full name.</summary>
    Public Function SharedField(ByVal typeName As String, ByVal field As String) As Object
        Dim t = AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType(typeName)).First(Function(x) x IsNot Nothing)
        Return t.GetField(field, Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
    End Function

    ''' <summary>A started timer that answers every message box: Yes to a question, else OK; the texts are added to the list.</summary>
    Public Function AnswerMessages(ByVal said As List(Of String)) As Timer
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each b In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso x.Visible).ToList()
                                   said.Add(MessageText(b))
                                   b.DialogResult = If(MessageText(b).EndsWith("?"), DialogResult.Yes, DialogResult.OK)
                               Next
                           End Sub
        t.Start()
        Return t
    End Function
End Module

Public Module Trials
    ''' <summary>A started timer that continues the trial whenever an add-on's trial window asks.</summary>
    Public Function ContinueTrials() As Timer
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name.StartsWith("FormTrial") AndAlso x.Visible).ToList()
                                   CType(f.Controls.Find("btnTry", True).Single(), Button).PerformClick()
                               Next
                           End Sub
        t.Start()
        Return t
    End Function
End Module
