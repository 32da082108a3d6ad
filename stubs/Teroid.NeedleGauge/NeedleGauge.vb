' Stand-in for Teroid.NeedleGauge.NeedleGauge: a dial from 0 to 100 over a half circle, with a needle
' at Value (held within the dial) and TitleText under it. LicenceKey is kept as given: the stand-in
' asks no licence of its own.
Namespace Teroid.NeedleGauge
    Public Class NeedleGauge
        Inherits Control

        Private _Value As Integer
        Private _TitleText As String = ""

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            Size = New Size(150, 100)
        End Sub

        Public Property LicenceKey As String

        ''' <summary>The needle's value, held within 0 to 100.</summary>
        Public Property Value As Integer
            Get
                Return _Value
            End Get
            Set(ByVal value As Integer)
                _Value = Math.Max(0, Math.Min(100, value))
                Invalidate()
            End Set
        End Property

        ''' <summary>The text under the dial.</summary>
        Public Property TitleText As String
            Get
                Return _TitleText
            End Get
            Set(ByVal value As String)
                _TitleText = If(value, "")
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim radius As Integer = Math.Max(1, Math.Min(Width \ 2, Height - Font.Height) - 4)
            Dim centre As New Point(Width \ 2, radius + 4)
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            e.Graphics.DrawArc(Pens.Gray, centre.X - radius, centre.Y - radius, radius * 2, radius * 2, 180, 180)
            Dim angle As Double = Math.PI * (1 - _Value / 100.0)
            Using needle As New Pen(ForeColor, 2)
                e.Graphics.DrawLine(needle, centre, New Point(centre.X + CInt(radius * Math.Cos(angle)), centre.Y - CInt(radius * Math.Sin(angle))))
            End Using
            TextRenderer.DrawText(e.Graphics, _TitleText, Font, New Rectangle(0, centre.Y + 2, Width, Font.Height), ForeColor, TextFormatFlags.HorizontalCenter)
        End Sub
    End Class
End Namespace
