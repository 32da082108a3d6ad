' Shows a message strip docked along the top of its parent, with an image, a text label and a
' close link. ShowInfo and HideInfo either switch visibility at once or, when mAnimate is set, set
' the mShowing/mHiding pair and start the shared mShowTimer so the height can change over time.
' The instant path records the current height in mShowHeight or mHideHeight for the read-only
' height properties, and an instant show also arms the auto-close timer. Mouse handlers give the
' three child controls a shared hover highlight and turn label presses into events.
Option Explicit On
Option Strict On

<System.ComponentModel.DefaultProperty("InfoText"), System.ComponentModel.DefaultEvent("InfoClick")> _
Partial Public Class InfoBar
    Inherits System.Windows.Forms.UserControl

    Const DEFAULT_HEIGHT As Integer = 24
    Const TIMER_INTERVAL As Integer = 40 ' Animation takes 500milliseocnds
    Const DEFAULT_TIMEOUT As Integer = 10000

    Private WithEvents mShowTimer As System.Windows.Forms.Timer
    Private WithEvents mHoldTimer As System.Windows.Forms.Timer

    Private mAnimate As Boolean
    Private mAutoClose As Boolean
    ''' <summary>
    ''' Direction flags for the shared show timer; ShowInfo and HideInfo always set them as an
    ''' opposite pair before starting it.
    ''' </summary>
    Private mShowing As Boolean
    Private mHiding As Boolean
    Private mHideHeight As Integer
    Private mShowHeight As Integer
    Private mTimeOut As Integer
    Private mInternalTime As Integer

    Public Event Showing(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Hiding(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event InfoClick(ByVal sender As Object, ByVal e As EventArgs)
    Public Event InfoBarMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

  <System.ComponentModel.Category("Appearance"), _
  System.ComponentModel.Description("Type the message you want to display")> _
  Public Property InfoText() As String
    Get
      Return Me.lblInfo.Text
    End Get
    Set(ByVal Value As String)
      Me.lblInfo.Text = Value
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
    Me.Dock = DockStyle.Top
  End Sub

  Private Sub cmdExit_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdExit.LinkClicked
    Me.HideInfo()
  End Sub

  Private OldColor As Color
  Private Sub lbl_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblImage.MouseEnter, cmdExit.MouseEnter, lblInfo.MouseEnter
    ' The color is saved from lblInfo before highlighting so MouseLeave can put all three controls
    ' back to it.
    OldColor = Me.lblInfo.BackColor
    Me.lblInfo.BackColor = SystemColors.ControlDark
    Me.lblImage.BackColor = SystemColors.ControlDark
    Me.cmdExit.BackColor = SystemColors.ControlDark
  End Sub

  Private Sub lblInfo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblImage.MouseLeave, cmdExit.MouseLeave, lblInfo.MouseLeave
    Me.lblInfo.BackColor = Me.OldColor
    Me.lblImage.BackColor = Me.OldColor
    Me.cmdExit.BackColor = Me.OldColor
  End Sub

  Private Sub lblInfo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblInfo.MouseDown, lblImage.MouseDown
    ' The right button raises InfoBarMouseDown; any other button, left or middle, raises
    ' InfoClick. Presses on the close link are not routed here.
    If (e.Button = Windows.Forms.MouseButtons.Right) Then
      RaiseEvent InfoBarMouseDown(sender, e)
    Else
      RaiseEvent InfoClick(sender, e)
    End If
  End Sub

  Public Sub ShowInfo()
    ' A bar that is already visible is left as it is, and HideInfo likewise ignores a hidden bar.
    If Me.Visible = False Then
      If mAnimate Then
        ' Starts at one animation step of the full height: with a 40 ms interval, 500/40 = 12.5
        ' steps and 24/12.5 = 1.92, which CInt rounds to 2 pixels.
        Me.Size = New System.Drawing.Size(Me.Width, CInt(DEFAULT_HEIGHT / (500 / mShowTimer.Interval)))
        mShowing = True
        mHiding = False
        mShowTimer.Start()
        ' The control is already shrunk to the starting height when it becomes visible, so it does
        ' not appear at full size first.
        Me.Visible = True
      Else
        mShowHeight = Me.Height
        Me.Show()
        StartTimeOut()
      End If
    End If
  End Sub

    Public Sub HideInfo()
        If Me.Visible = True Then
            If mAnimate Then
                mShowing = False
                mHiding = True
                Call mShowTimer.Start()
            Else
                mHideHeight = Me.Height
                Call Me.Hide()
            End If
        Else
            ' dont need to close.
        End If

    End Sub

  Private Sub StartTimeOut()
    If mAutoClose = True Then
      ' mInternalTime gets a fresh copy of mTimeOut so the configured timeout itself stays
      ' unchanged; nothing is armed when auto-close is off.
      mInternalTime = mTimeOut
      mHoldTimer.Start()
    End If
  End Sub

End Class
