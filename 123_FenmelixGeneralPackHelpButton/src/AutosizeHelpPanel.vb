' A help panel that sizes itself around its text label and places itself beside a given help
' button. When the label resizes, the control grows to the label's size plus margins and then
' calls PositionWindow. PositionWindow uses the stored button, position and offsets to set Top and
' Left. Clicks on the inner panel are passed on as PanelMouseClick.
Partial Public Class AutosizeHelpPanel
    Inherits System.Windows.Forms.UserControl

#Region "Declare"
    Private _position As Component.HelpButton.Position
    Private _btn As Component.HelpButton
    Private _HorizontalOffset As Integer
    Private _VerticalOffset As Integer
#End Region

#Region "Events"
    Public Event PanelMouseClick(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#Region "Constuctor"
    Public Sub New(ByVal btn As Component.HelpButton, ByVal Position As Component.HelpButton.Position, ByVal HorizontalOffset As Integer, ByVal VerticalOffset As Integer)
        MyBase.New()
        ' These fields are set before InitializeComponent, because designer code that resizes the
        ' label would run PositionWindow, which reads them.
        _btn = btn
        _position = Position
        _HorizontalOffset = HorizontalOffset
        _VerticalOffset = VerticalOffset
        InitializeComponent()
    End Sub
#End Region

#Region "Properties"

    Public WriteOnly Property WindowPosition() As Component.HelpButton.Position
        Set(ByVal value As Component.HelpButton.Position)
            ' Changing the position does not move the panel. It takes effect on the next
            ' PositionWindow call.
            _position = value
        End Set
    End Property

#End Region

#Region "SetAttribute"
    Public Sub Settext(ByVal txt As String)
        lbText.Text = txt
    End Sub
#End Region

#Region "Resize"
    Private Sub lbText_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbText.Resize
        ' The label's size plus margins. For example, a 100x40 label gives a 120x70 panel.
        Me.Height = lbText.Height + 30
        Me.Width = lbText.Width + 20
        PositionWindow()
    End Sub
#End Region

#Region "Position window"
    Friend Sub PositionWindow()
        ' Skips placement while the label has no width, such as before any text is set.
        If lbText.Width = 0 Then Exit Sub
        Select Case _position
            Case Component.HelpButton.Position.TopRight
                ' Places the panel's bottom edge on the button's top and its left edge at the
                ' button's centre. Button Left 50, Width 20, Top 100 and panel Height 70, with
                ' zero offsets, give Top 30 and Left 60.
                Me.Top = _VerticalOffset + _btn.Top - Me.Height
                Me.Left = _HorizontalOffset + _btn.Left + _btn.Width / 2
            Case Component.HelpButton.Position.MiddleRight
                Me.Top = _VerticalOffset + _btn.Top + (_btn.Height / 2) - (Me.Height / 2)
                Me.Left = _HorizontalOffset + _btn.Left + _btn.Width
            Case Component.HelpButton.Position.BottomRight
                Me.Top = _VerticalOffset + _btn.Bottom
                Me.Left = _HorizontalOffset + _btn.Left + (_btn.Width / 2)
            ' The Left cases mirror the Right ones, putting the panel's right edge where the Right
            ' cases put its left edge.
            Case Component.HelpButton.Position.TopLeft
                Me.Top = _VerticalOffset + _btn.Top - Me.Height
                Me.Left = _HorizontalOffset + (_btn.Left + _btn.Width / 2) - Me.Width
            Case Component.HelpButton.Position.MiddleLeft
                Me.Top = _VerticalOffset + _btn.Top + (_btn.Height / 2) - (Me.Height / 2)
                Me.Left = _HorizontalOffset + _btn.Left - Me.Width
            Case Component.HelpButton.Position.BottomLeft
                Me.Top = _VerticalOffset + _btn.Bottom
                Me.Left = _HorizontalOffset + (_btn.Left + _btn.Width / 2) - Me.Width
        End Select
    End Sub
#End Region


    Public Property BackgroundColor() As System.Drawing.Color
        Get
            Return pnForeground.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            pnForeground.BackColor = value
        End Set
    End Property

    Public Property TextForeColor() As System.Drawing.Color
        Get
            Return lbText.ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            lbText.ForeColor = value
        End Set
    End Property

    Public Property TextFont() As System.Drawing.Font
        Get
            Return lbText.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            lbText.Font = value
        End Set
    End Property

    ''' <summary>
    ''' Forwards the inner panel's Click, so sender is that panel, not this control.
    ''' </summary>
    Private Sub pnForeground_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnForeground.Click
        RaiseEvent PanelMouseClick(sender, e)
    End Sub
End Class
