' Stand-in for the host's Act.UI.AlarmTime: a choice of the schedule dialog's alarm list, a lead
' time and its text.
Namespace Act.UI
    Public Class AlarmTime
        Public ReadOnly Property Time As Act.Framework.Activities.SchedulingPrefsTime
        Public ReadOnly Property Text As String

        Public Sub New(ByVal time As Act.Framework.Activities.SchedulingPrefsTime, ByVal text As String)
            Me.Time = time : Me.Text = text
        End Sub

        ''' <summary>The lead time in minutes (the scheduling times count minutes).</summary>
        Public ReadOnly Property Minutes As Integer
            Get
                Return CInt(Time)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class
End Namespace
