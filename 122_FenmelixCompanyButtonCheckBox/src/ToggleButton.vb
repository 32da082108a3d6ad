' A user control that shows two radio buttons, rbOn and rbOff, as a two-state switch.
' Designer-visible properties keep colours, fonts, text, images and layout style in private fields
' and write them onto the buttons. Every colour setter goes through ApplyColors, which chooses
' each button's On or Off colour pair from that button's own Checked state. Only rbOn's
' CheckedChanged is handled: it recolours both buttons and then re-raises the event. Resize and
' the Style setter use the same arithmetic to split the control into two halves, side by side or
' stacked.
Imports System.ComponentModel

Partial Public Class ToggleButton

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Raised from rbOn's handler with rbOn, not this control, as sender. A radio button raises
    ''' CheckedChanged when it becomes checked and also when it becomes unchecked.
    ''' </summary>
    Public Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' The text getters return these fields rather than the buttons' Text, so the two stay in step
    ''' only through the TextButton1 and TextButton2 setters.
    ''' </summary>
    Private m_TextOn As String = "ON"
    Private m_TextOff As String = "OFF"

    Private Sub rbOn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOn.CheckedChanged
        ' Colours are applied before the event is raised, so handlers already see the new colours.
        ApplyColors()
        RaiseEvent CheckedChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Gives each button the back and fore colours of its state: the On ones while it is checked.
    ''' </summary>
    Private Sub ApplyColors()
        ' Each button is tested on its own. With rbOn checked and rbOff not checked, the defaults
        ' give rbOn Green on Black and rbOff the Control colour on Black.
        If rbOn.Checked Then
            rbOn.BackColor = m_B1BackColorOn
            rbOn.ForeColor = m_B1ForeColorOn
        Else
            rbOn.BackColor = m_B1BackColorOff
            rbOn.ForeColor = m_B1ForeColorOff
        End If
        If rbOff.Checked Then
            rbOff.BackColor = m_B2BackColorOn
            rbOff.ForeColor = m_B2ForeColorOn
        Else
            rbOff.BackColor = m_B2BackColorOff
            rbOff.ForeColor = m_B2ForeColorOff
        End If
    End Sub

    <Category("Button1"), Description("The text displayed on button1."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TextButton1() As String
        Get
            Return m_TextOn
        End Get
        Set(ByVal Value As String)
            m_TextOn = Value
            ' The setter also writes rbOn.Text, so the change shows at once.
            rbOn.Text = Value
        End Set
    End Property

    <Category("Button2"), Description("The text displayed on button2."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TextButton2() As String
        Get
            Return m_TextOff
        End Get
        Set(ByVal Value As String)
            m_TextOff = Value
            rbOff.Text = Value
        End Set
    End Property

    Private Sub ToggleButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Clamps the control to at least 20 high and 16 wide. Setting Height or Width here raises
        ' Resize again, and that second pass then sees a valid size.
        If Me.Height < 20 Then Me.Height = 20
        If Me.Width < 16 Then Me.Width = 16
        ' The group box is stretched to cover the whole control before the buttons are laid out
        ' inside it.
        Me.GroupBox1.Width = Me.Width
        Me.GroupBox1.Height = Me.Height
        Select Case Style
            Case StyleType.Horizontal
                rbOn.Location = New System.Drawing.Point(0, 0)
                ' rbOn takes the lower half and rbOff the rest, so Width 81 gives 40 and 41 and
                ' the buttons fill the control.
                rbOn.Size = New System.Drawing.Size(Me.Width \ 2, Me.Height)
                rbOff.Location = New System.Drawing.Point(Me.Width \ 2, 0)
                rbOff.Size = New System.Drawing.Size(Me.Width - Me.Width \ 2, Me.Height)
            ' Stacked layout: with Height 45, rbOn is 22 high at y 0 and rbOff starts at y 22 with
            ' height 23, so the odd pixel goes to rbOff.
            Case StyleType.Vertical
                rbOn.Location = New System.Drawing.Point(0, 0)
                rbOn.Size = New System.Drawing.Size(Me.Width, Me.Height \ 2)
                rbOff.Location = New System.Drawing.Point(0, Me.Height \ 2)
                rbOff.Size = New System.Drawing.Size(Me.Width, Me.Height - Me.Height \ 2)
        End Select
    End Sub

    ''' <summary>
    ''' By default button1 turns Green and button2 Red while checked, and both use the Control
    ''' colour when not checked.
    ''' </summary>
    Private m_B1BackColorOn As Color = Drawing.Color.Green
    Private m_B1BackColorOff As Color = Drawing.SystemColors.Control
    Private m_B2BackColorOn As Color = Drawing.Color.Red
    Private m_B2BackColorOff As Color = Drawing.SystemColors.Control
    Private m_B1ForeColorOn As Color = Drawing.Color.Black
    Private m_B1ForeColorOff As Color = Drawing.Color.Black
    Private m_B2ForeColorOn As Color = Drawing.Color.Black
    Private m_B2ForeColorOff As Color = Drawing.Color.Black
    ''' <summary>
    ''' Alignment, fonts and images reach the buttons only through their property setters, not at
    ''' construction.
    ''' </summary>
    Private m_TextAlign As System.Drawing.ContentAlignment = ContentAlignment.MiddleCenter
    ''' <summary>
    ''' The bold font is applied only to rbOn and the regular one only to rbOff, whichever button is
    ''' checked.
    ''' </summary>
    Private m_OnFont As Font = New Drawing.Font("Microsoft Sans Serif", 8.25!, Drawing.FontStyle.Bold, Drawing.GraphicsUnit.Point, CType(0, Byte))
    Private m_OffFont As Font = New Drawing.Font("Microsoft Sans Serif", 8.25!)
    Private m_B1BackgroundImage As System.Drawing.Image
    Private m_B2BackgroundImage As System.Drawing.Image
    ''' <summary>
    ''' Layout style starts as Vertical; Resize reads it through the Style property on every size
    ''' change.
    ''' </summary>
    Private m_Type As StyleType = StyleType.Vertical

    <Category("Button1"), Description("The back color of button1 when on."), Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button1BackColorOn() As Color
        Get
            Return m_B1BackColorOn
        End Get
        Set(ByVal Value As Color)
            ' Storing the colour and then calling ApplyColors makes the change visible at once,
            ' whatever state rbOn is in.
            m_B1BackColorOn = Value
            ApplyColors()
        End Set
    End Property

    <Category("Button1"), Description("The back color of button1 when off."), Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button1BackColorOff() As Color
        Get
            Return m_B1BackColorOff
        End Get
        Set(ByVal Value As Color)
            m_B1BackColorOff = Value
            ApplyColors()
        End Set
    End Property

    <Category("Button2"), Description("The back color of button2 when on."), Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button2BackColorOn() As Color
        Get
            Return m_B2BackColorOn
        End Get
        Set(ByVal Value As Color)
            m_B2BackColorOn = Value
            ApplyColors()
        End Set
    End Property

    <Category("Button2"), Description("The back color of button2 when off."), Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button2BackColorOff() As Color
        Get
            Return m_B2BackColorOff
        End Get
        Set(ByVal Value As Color)
            m_B2BackColorOff = Value
            ApplyColors()
        End Set
    End Property

    <Category("Appearance"), Description("The text alignement of both buttons"), Editor("System.Windows.Forms.Design.ContentAlignmentEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property ButtonsTextAlignment() As System.Drawing.ContentAlignment
        Get
            Return m_TextAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            m_TextAlign = Value
            ' One alignment value is kept for both buttons.
            rbOn.TextAlign = Value
            rbOff.TextAlign = Value
        End Set
    End Property

    <Category("Appearance"), Description("The font used to display the text of the button which is on."), Editor("System.Drawing.Design.FontEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property FontWhenOn() As Font
        Get
            Return m_OnFont
        End Get
        Set(ByVal Value As Font)
            m_OnFont = Value
            ' The font is set on rbOn directly; checking or unchecking does not move it to the
            ' other button.
            rbOn.Font = Value
        End Set
    End Property

    <Category("Appearance"), Description("The font used to display the text of the button which is off."), Editor("System.Drawing.Design.FontEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property FontWhenOff() As Font
        Get
            Return m_OffFont
        End Get
        Set(ByVal Value As Font)
            m_OffFont = Value
            rbOff.Font = Value
        End Set
    End Property

    <Category("Button1"), Description("The forecolor used to display the text of button1 when on."), Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button1ForeColorOn() As Color
        Get
            Return m_B1ForeColorOn
        End Get
        Set(ByVal Value As Color)
            m_B1ForeColorOn = Value
            ApplyColors()
        End Set

    End Property

    <Category("Button1"), Description("The forecolor used to display the text of button1 when off."), Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button1ForeColorOff() As Color
        Get
            Return m_B1ForeColorOff
        End Get
        Set(ByVal Value As Color)
            m_B1ForeColorOff = Value
            ApplyColors()
        End Set
    End Property


    <Category("Button2"), Description("The forecolor used to display the text of button2 when on."), Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button2ForeColorOn() As Color
        Get
            Return m_B2ForeColorOn
        End Get
        Set(ByVal Value As Color)
            m_B2ForeColorOn = Value
            ApplyColors()
        End Set
    End Property

    <Category("Button2"), Description("The forecolor used to display the text of button2 when off."), Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button2ForeColorOff() As Color
        Get
            Return m_B2ForeColorOff
        End Get
        Set(ByVal Value As Color)
            m_B2ForeColorOff = Value
            ApplyColors()
        End Set
    End Property

    <Category("Button1"), Description("The background image for button1."), Editor("System.Drawing.Design.ImageEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button1BackgroundImage() As System.Drawing.Image
        Get
            Return m_B1BackgroundImage
        End Get
        Set(ByVal Value As System.Drawing.Image)
            m_B1BackgroundImage = Value
            ' Background images are tied to the button, not to its state, and ApplyColors does not
            ' change them.
            rbOn.BackgroundImage = Value
        End Set
    End Property

    <Category("Button2"), Description("The background image for button2."), Editor("System.Drawing.Design.ImageEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button2BackgroundImage() As System.Drawing.Image
        Get
            Return m_B2BackgroundImage
        End Get
        Set(ByVal Value As System.Drawing.Image)
            m_B2BackgroundImage = Value
            rbOff.BackgroundImage = Value
        End Set
    End Property

    <Category("Appearance"), Description("The style used to display the buttons (Button2 next to Button1 or Button2 belwo Button1")> _
    Public Property Style() As StyleType
        Get
            Return m_Type
        End Get
        Set(ByVal Value As StyleType)
            ' The layout is rebuilt immediately with the control's current size, using the same
            ' halving as Resize but without its minimum-size clamp.
            m_Type = Value
            Select Case Value
                Case StyleType.Horizontal
                    rbOn.Location = New System.Drawing.Point(0, 0)
                    rbOn.Size = New System.Drawing.Size(Me.Width \ 2, Me.Height)
                    rbOff.Location = New System.Drawing.Point(Me.Width \ 2, 0)
                    rbOff.Size = New System.Drawing.Size(Me.Width - Me.Width \ 2, Me.Height)
                Case StyleType.Vertical
                    rbOn.Location = New System.Drawing.Point(0, 0)
                    rbOn.Size = New System.Drawing.Size(Me.Width, Me.Height \ 2)
                    rbOff.Location = New System.Drawing.Point(0, Me.Height \ 2)
                    rbOff.Size = New System.Drawing.Size(Me.Width, Me.Height - Me.Height \ 2)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Horizontal places the buttons side by side; Vertical places rbOff below rbOn.
    ''' </summary>
    Public Enum StyleType
        Horizontal
        Vertical
    End Enum
End Class
