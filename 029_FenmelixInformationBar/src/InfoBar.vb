' A user control that shows a one-line message bar docked along the top of its parent. ShowInfo
' and HideInfo either toggle visibility at once or set direction flags and start mShowTimer for an
' animated transition. Hovering any of the three child controls darkens them all. Clicks on the
' text or image are forwarded as InfoClick or InfoBarMouseDown. An optional auto-close countdown
' is armed through StartTimeOut.
Imports System.ComponentModel


<DefaultProperty("InfoText"), DefaultEvent("InfoClick")> Public Class InfoBar
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Const DEFAULT_HEIGHT As Integer = 24
    Private Const TIMER_INTERVAL As Integer = 40
    Private Const DEFAULT_TIMEOUT As Integer = 10000

    Private WithEvents mShowTimer As Timer
    Private WithEvents mHoldTimer As Timer

    Private mAnimate As Boolean
    Private mAutoClose As Boolean
    Private mShowing As Boolean
    Private mHiding As Boolean
    ''' <summary>
    ''' Heights are recorded only on the non-animated paths, so these stay zero until one of those
    ''' runs.
    ''' </summary>
    Private mHideHeight As Integer
    Private mShowHeight As Integer
    Private mTimeOut As Integer
    ''' <summary>
    ''' Countdown loaded from mTimeOut each time the bar is shown with auto-close on.
    ''' </summary>
    Private mInternalTime As Integer

    <Category("Appearance"), Description("Type the message you want to display")> Public Property InfoText() As String
        Get
            Return lblInfo.Text
        End Get
        Set(ByVal Value As String)
            lblInfo.Text = Value
        End Set
    End Property

    Public ReadOnly Property ShowingHeight() As Integer
        Get
            Return mShowHeight
        End Get
    End Property

    Public ReadOnly Property HidingHeight() As Integer
        Get
            Return mHideHeight
        End Get
    End Property

    Private Sub InfoBar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Docking to the top stretches the bar across the parent's width.
        Dock = DockStyle.Top
    End Sub

    Private Sub cmdExit_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdExit.LinkClicked
        HideInfo()
    End Sub

    Private Sub lbl_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblImage.MouseEnter, lblInfo.MouseEnter, cmdExit.MouseEnter
        ' The colour is captured from lblInfo alone and later restored to all three controls.
        OldColor = lblInfo.BackColor
        lblInfo.BackColor = SystemColors.ControlDark
        lblImage.BackColor = SystemColors.ControlDark
        cmdExit.BackColor = SystemColors.ControlDark
    End Sub

    Private Sub lblInfo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblImage.MouseLeave, lblInfo.MouseLeave, cmdExit.MouseLeave
        lblInfo.BackColor = OldColor
        lblImage.BackColor = OldColor
        cmdExit.BackColor = OldColor
    End Sub

    Private Sub lblInfo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblImage.MouseDown, lblInfo.MouseDown
        ' The right button raises InfoBarMouseDown and every other button raises InfoClick;
        ' cmdExit is not wired here.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            RaiseEvent InfoBarMouseDown(sender, e)
        Else
            RaiseEvent InfoClick(sender, e)
        End If
    End Sub

    Public Sub ShowInfo()
        If Not Visible Then
            If mAnimate Then
                ' The start height is a fraction of DEFAULT_HEIGHT; with a 40 ms interval, 500/40
                ' = 12.5 and 24/12.5 = 1.92, which rounds to 2.
                Size = New Drawing.Size(Width, DEFAULT_HEIGHT / (500 / mShowTimer.Interval))
                ' Both flags are set so the timer knows the direction.
                mShowing = True : mHiding = False
                mShowTimer.Start()
                Visible = True
            Else
                mShowHeight = Height
                Show()
                ' Only the non-animated path arms the auto-close countdown here.
                StartTimeOut()
            End If
        End If
    End Sub

    Public Sub HideInfo()
        If (Visible) Then
            If mAnimate Then
                ' Visibility is left on so the timer can shrink the bar before it is hidden.
                mShowing = False : mHiding = True
                mShowTimer.Start()
            Else
                mHideHeight = Height
                Hide()
            End If
        Else
        End If
    End Sub

#Region " Events "

    Public Event Showing(ByVal sender As Object, ByVal e As EventArgs)
    Public Event InfoBarMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event InfoClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Hiding(ByVal sender As Object, ByVal e As EventArgs)
    Private OldColor As Drawing.Color
#End Region

    Private Sub StartTimeOut()
        If mAutoClose Then
            ' Does nothing unless mAutoClose is set; otherwise it resets the countdown on every
            ' show.
            mInternalTime = mTimeOut
            mHoldTimer.Start()
        End If
    End Sub

End Class
