''' <summary>
''' The bar the Progressbar layout control draws: filled to Value of Maximum (a value beyond either
''' end draws empty or full), with WarningText written over it when set; a right button press raises
''' BarRightClick.
''' </summary>
Public Class ProgressBarCtrl
    Inherits Control

    Public Event BarRightClick As MouseEventHandler

    Private _Value As Integer
    Private _Maximum As Integer = 100
    Private _WarningText As String = ""

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property Value() As Integer
        Get
            Return _Value
        End Get
        Set(ByVal value As Integer)
            _Value = value
            Invalidate()
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return _Maximum
        End Get
        Set(ByVal value As Integer)
            _Maximum = value
            Invalidate()
        End Set
    End Property

    Public Property WarningText() As String
        Get
            Return _WarningText
        End Get
        Set(ByVal value As String)
            _WarningText = If(value, "")
            Invalidate()
        End Set
    End Property

    ''' <summary>The filled share of the bar, 0 to 1 (0 when the maximum is not above 0).</summary>
    Private ReadOnly Property Filled() As Double
        Get
            If _Maximum <= 0 Then Return 0
            Return Math.Max(0, Math.Min(_Value, _Maximum)) / _Maximum
        End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim area = ClientRectangle
        e.Graphics.Clear(SystemColors.Control)
        Using fill As New SolidBrush(SystemColors.Highlight)
            e.Graphics.FillRectangle(fill, 0, 0, CInt((area.Width - 1) * Filled), area.Height - 1)
        End Using
        e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, 0, area.Width - 1, area.Height - 1)
        If _WarningText <> "" Then TextRenderer.DrawText(e.Graphics, _WarningText, Font, area, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Right Then RaiseEvent BarRightClick(Me, e)
    End Sub
End Class
