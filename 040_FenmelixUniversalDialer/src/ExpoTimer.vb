''' <summary>
''' The call timer placed in the Record History window: it counts the seconds from its start, and its
''' Stop button ends the count and raises Timer_Finished with the time elapsed.
''' </summary>
Public Class ExpoTimer
    Inherits UserControl

    Public Event Timer_Finished(ByVal sender As Object, ByVal e As TimerEventArgs)

    Private WithEvents Ticker As New Timer With {.Interval = 1000}
    Private ReadOnly lbTime As New Label With {.Text = "00:00", .AutoSize = True, .Dock = DockStyle.Left, .TextAlign = ContentAlignment.MiddleLeft}
    Private WithEvents btnStop As New Button With {.Name = "btnStop", .Text = "Stop", .Dock = DockStyle.Right, .Width = 45}
    Private Started As Date

    Public Sub New()
        Size = New Size(100, 24)
        Controls.Add(lbTime)
        Controls.Add(btnStop)
        RestartAfterReset()
    End Sub

    ''' <summary>The seconds counted since the timer was (re)started.</summary>
    Public ReadOnly Property ElapsedTime As Double
        Get
            Return (Now - Started).TotalSeconds
        End Get
    End Property

    ''' <summary>Counts again from zero.</summary>
    Public Sub RestartAfterReset()
        Started = Now
        lbTime.Text = "00:00"
        btnStop.Enabled = True
        Ticker.Start()
    End Sub

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        lbTime.Text = TimeSpan.FromSeconds(Math.Floor(ElapsedTime)).ToString("mm\:ss")
    End Sub

    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        Ticker.Stop()
        btnStop.Enabled = False
        RaiseEvent Timer_Finished(Me, New TimerEventArgs(ElapsedTime))
    End Sub
End Class

''' <summary>The time (in seconds) a call timer counted.</summary>
Public Class TimerEventArgs
    Inherits EventArgs

    Public ReadOnly Property ElapsedTime As Double

    Public Sub New(ByVal elapsed As Double)
        ElapsedTime = elapsed
    End Sub
End Class
