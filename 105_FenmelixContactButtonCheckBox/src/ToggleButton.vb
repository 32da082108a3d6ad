' Shows two radio buttons, rbOn and rbOff, as one switch, each filling half of the control either
' side by side or stacked. Each appearance property stores its value in a private field and copies
' it straight onto one or both buttons. Every colour setter and each change of rbOn's check state
' go through ApplyColors, which repaints both buttons from the eight colour fields. Layout is
' computed in two places, the Resize handler and the Style setter, with the same half-split
' arithmetic. The control's own CheckedChanged is raised only from rbOn's event.
Imports System.ComponentModel
Imports Act.UI.Designer.Controls

Public Class ToggleButton

#Region "Public Event"
    ''' <summary>
    ''' Raised with rbOn's sender and arguments, so handlers receive the inner radio button rather
    ''' than the ToggleButton.
    ''' </summary>
    Public Event CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#Region "Private Variables"
    Private m_TextOn As String = "ON"
    Private m_TextOff As String = "OFF"
    ''' <summary>
    ''' Four colours per button, back and fore, each for checked and unchecked. ApplyColors reads
    ''' all of them on every call, so writing a field without calling it shows nothing until the
    ''' next check change.
    ''' </summary>
    Private m_B1BackColorOn As Color = Color.Green
    Private m_B1BackColorOff As Color = SystemColors.Control
    Private m_B2BackColorOn As Color = Color.Red
    Private m_B2BackColorOff As Color = SystemColors.Control
    Private m_B1ForeColorOn As Color = Color.Black
    Private m_B1ForeColorOff As Color = Color.Black
    Private m_B2ForeColorOn As Color = Color.Black
    Private m_B2ForeColorOff As Color = Color.Black
    Private m_TextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    ''' <summary>
    ''' Backing field for FontWhenOn, a bold face; m_OffFont is the regular weight of the same
    ''' family and size.
    ''' </summary>
    Private m_OnFont As Font = New Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Private m_OffFont As Font = New Font("Microsoft Sans Serif", 8.25!)
    Private m_B1BackgroundImage As Image
    Private m_B2BackgroundImage As Image
    ''' <summary>
    ''' Starts as Vertical. Resize reads it through Style on every size change.
    ''' </summary>
    Private m_Type As StyleType = StyleType.Vertical
#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Colours are applied before the event is raised, so a handler already sees the new state
    ''' painted. Only rbOn's change is handled here; rbOff's own change raises nothing.
    ''' </summary>
    Private Sub rbOn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOn.CheckedChanged
        ApplyColors()
        RaiseEvent CheckedChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Gives each button the back and fore colours of its state: the On ones while it is checked.
    ''' </summary>
    Private Sub ApplyColors()
        ' Each button is tested on its own, so if neither is checked, both show their Off colours.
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
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' The FileNameEditor attribute gives this text a file-picker editor in the property grid, so a
    ''' path picked there becomes the button's text.
    ''' </summary>
    <CategoryAttribute("Button1"), _
    DescriptionAttribute("The text displayed on button1."), _
    Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TextButton1() As String
        Get
            Return m_TextOn
        End Get
        Set(ByVal value As String)
            m_TextOn = value
            ' The getter returns m_TextOn, not rbOn.Text, so the two agree only while the text is
            ' changed through this property.
            rbOn.Text = value
        End Set
    End Property

    <CategoryAttribute("Button2"), _
    DescriptionAttribute("The text displayed on button2."), _
    Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TextButton2() As String
        Get
            Return m_TextOff
        End Get
        Set(ByVal value As String)
            m_TextOff = value
            rbOff.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Setting Height or Width here raises Resize again, and that second pass goes through once the
    ''' minimum of 20 by 16 holds. For an odd size rbOn takes the lower half and rbOff the rest, so
    ''' Width 81 in horizontal style gives 40 and 41 and the buttons fill the control.
    ''' </summary>
    Private Sub ToggleButton_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Me.Height < 20 Then Me.Height = 20
        If Me.Width < 16 Then Me.Width = 16

        Me.GroupBox1.Width = Me.Width
        Me.GroupBox1.Height = Me.Height

        ' Uses the same split as the Style setter, so change both together. Vertical at Height 35
        ' gives rbOn height 17 and rbOff starting at 17 with height 18. A Style value outside the
        ' enum matches no case and leaves the buttons where they were.
        Select Case Me.Style
            Case StyleType.Horizontal
                Me.rbOn.Location = New System.Drawing.Point(0, 0)
                Me.rbOn.Size = New System.Drawing.Size(Me.Width \ 2, Me.Height)
                Me.rbOff.Location = New System.Drawing.Point(Me.Width \ 2, 0)
                Me.rbOff.Size = New System.Drawing.Size(Me.Width - Me.Width \ 2, Me.Height)

            Case StyleType.Vertical
                Me.rbOn.Location = New System.Drawing.Point(0, 0)
                Me.rbOn.Size = New System.Drawing.Size(Me.Width, Me.Height \ 2)
                Me.rbOff.Location = New System.Drawing.Point(0, Me.Height \ 2)
                Me.rbOff.Size = New System.Drawing.Size(Me.Width, Me.Height - Me.Height \ 2)

        End Select
    End Sub

    ''' <summary>
    ''' Button1 is rbOn, and this colour is shown on it while it is checked.
    ''' </summary>
    <CategoryAttribute("Button1"), _
    DescriptionAttribute("The back color of button1 when on."), _
    Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button1BackColorOn() As Color
        Get
            Return m_B1BackColorOn
        End Get
        Set(ByVal value As Color)
            m_B1BackColorOn = value
            ' Repaints both buttons, not only rbOn, because ApplyColors has no per-button form.
            ApplyColors()
        End Set
    End Property

    <CategoryAttribute("Button1"), _
    DescriptionAttribute("The back color of button1 when off."), _
    Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button1BackColorOff() As Color
        Get
            Return m_B1BackColorOff
        End Get
        Set(ByVal value As Color)
            m_B1BackColorOff = value
            ApplyColors()
        End Set
    End Property

    <CategoryAttribute("Button2"), _
    DescriptionAttribute("The back color of button2 when on."), _
    Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button2BackColorOn() As Color
        Get
            Return m_B2BackColorOn
        End Get
        Set(ByVal value As Color)
            m_B2BackColorOn = value
            ApplyColors()
        End Set
    End Property

    <CategoryAttribute("Button2"), _
    DescriptionAttribute("The back color of button2 when off."), _
    Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button2BackColorOff() As Color
        Get
            Return m_B2BackColorOff
        End Get
        Set(ByVal value As Color)
            m_B2BackColorOff = value
            ApplyColors()
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The text alignement of both buttons"), _
    Editor("System.Windows.Forms.Design.ContentAlignmentEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property ButtonsTextAlignment() As ContentAlignment
        Get
            Return m_TextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            m_TextAlign = value
            ' One alignment is shared by both buttons; there is no per-button setting.
            rbOn.TextAlign = value
            rbOff.TextAlign = value
        End Set
    End Property


    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The font used to display the text of the button which is on."), _
    Editor("System.Drawing.Design.FontEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property FontWhenOn() As Font
        Get
            Return m_OnFont
        End Get
        Set(ByVal value As Font)
            m_OnFont = value
            ' The font goes to rbOn only and stays there whatever the check state, so checking
            ' rbOff does not swap fonts between the buttons.
            rbOn.Font = value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The font used to display the text of the button which is off."), _
    Editor("System.Drawing.Design.FontEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property FontWhenOff() As Font
        Get
            Return m_OffFont
        End Get
        Set(ByVal value As Font)
            m_OffFont = value
            ' Likewise tied to rbOff, not to whichever button is unchecked.
            rbOff.Font = value
        End Set
    End Property

    <CategoryAttribute("Button1"), _
    DescriptionAttribute("The forecolor used to display the text of button1 when on."), _
    Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button1ForeColorOn() As Color
        Get
            Return m_B1ForeColorOn
        End Get
        Set(ByVal value As Color)
            m_B1ForeColorOn = value
            ApplyColors()
        End Set
    End Property

    <CategoryAttribute("Button1"), _
    DescriptionAttribute("The forecolor used to display the text of button1 when off."), _
    Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button1ForeColorOff() As Color
        Get
            Return m_B1ForeColorOff
        End Get
        Set(ByVal value As Color)
            m_B1ForeColorOff = value
            ApplyColors()
        End Set
    End Property

    <CategoryAttribute("Button2"), _
    DescriptionAttribute("The forecolor used to display the text of button2 when on."), _
    Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button2ForeColorOn() As Color
        Get
            Return m_B2ForeColorOn
        End Get
        Set(ByVal value As Color)
            m_B2ForeColorOn = value
            ApplyColors()
        End Set
    End Property

    <CategoryAttribute("Button2"), _
    DescriptionAttribute("The forecolor used to display the text of button2 when off."), _
    Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button2ForeColorOff() As Color
        Get
            Return m_B2ForeColorOff
        End Get
        Set(ByVal value As Color)
            m_B2ForeColorOff = value
            ApplyColors()
        End Set
    End Property

    <CategoryAttribute("Button1"), _
    DescriptionAttribute("The background image for button1."), _
    Editor("System.Drawing.Design.ImageEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button1BackgroundImage() As Image
        Get
            Return m_B1BackgroundImage
        End Get
        Set(ByVal value As Image)
            m_B1BackgroundImage = value
            ' Set on rbOn for both its states, independent of ApplyColors.
            rbOn.BackgroundImage = value
        End Set
    End Property

    <CategoryAttribute("Button2"), _
    DescriptionAttribute("The background image for button2."), _
    Editor("System.Drawing.Design.ImageEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Button2BackgroundImage() As Image
        Get
            Return m_B2BackgroundImage
        End Get
        Set(ByVal value As Image)
            m_B2BackgroundImage = value
            ' Set on rbOff for both its states.
            rbOff.BackgroundImage = value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The style used to display the buttons (Button2 next to Button1 or Button2 belwo Button1")> _
    Public Property Style() As StyleType
        Get
            Return m_Type
        End Get
        Set(ByVal value As StyleType)
            ' The field is stored first, so any later Resize lays out with the new style. This
            ' setter uses the current size as it stands, without the 20 by 16 minimum that Resize
            ' enforces.
            m_Type = value

            Select Case value
                Case StyleType.Horizontal
                    Me.rbOn.Location = New System.Drawing.Point(0, 0)
                    Me.rbOn.Size = New System.Drawing.Size(Me.Width \ 2, Me.Height)
                    Me.rbOff.Location = New System.Drawing.Point(Me.Width \ 2, 0)
                    Me.rbOff.Size = New System.Drawing.Size(Me.Width - Me.Width \ 2, Me.Height)

                Case StyleType.Vertical
                    Me.rbOn.Location = New System.Drawing.Point(0, 0)
                    Me.rbOn.Size = New System.Drawing.Size(Me.Width, Me.Height \ 2)
                    Me.rbOff.Location = New System.Drawing.Point(0, Me.Height \ 2)
                    Me.rbOff.Size = New System.Drawing.Size(Me.Width, Me.Height - Me.Height \ 2)

            End Select
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Horizontal puts rbOff to the right of rbOn and Vertical puts it below.
    ''' </summary>
    Public Enum StyleType
        Horizontal = 0
        Vertical = 1
    End Enum

End Class
