Option Explicit On
Option Infer Off
Option Strict On

Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Drawing.Text

''' <summary>
''' Create a usercontrol which hosts a toggle button
''' </summary>
Public Class ToggleButton
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' The default texts match the texts the designer gives to rbOn and rbOff, so the getters agree
    ''' with the display before any setter runs.
    ''' </summary>
    Private m_TextOn As String = "On"
    Private m_TextOff As String = "Off"
    Private m_B1BackColorOn As Color = Drawing.Color.Green
    Private m_B1BackColorOff As Color = SystemColors.Control
    Private m_B2BackColorOn As Color = Drawing.Color.Red
    Private m_B2BackColorOff As Color = SystemColors.Control
    Private m_B1ForeColorOn As Color = Drawing.Color.White
    Private m_B1ForeColorOff As Color = Drawing.Color.Black
    Private m_B2ForeColorOn As Color = Drawing.Color.Black
    Private m_B2ForeColorOff As Color = Drawing.Color.Black
    Private m_TextAlign As System.Drawing.ContentAlignment = ContentAlignment.MiddleCenter
    Private m_OnFont As New Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
    Private m_OffFont As New Font("Microsoft Sans Serif", 8.25F)
    Private m_B1BackgroundImage As Image
    Private m_B2BackgroundImage As Image
    ''' <summary>
    ''' The designer places the buttons side by side. With Vertical as the default, they are stacked
    ''' only when Resize or the Style setter next lays them out.
    ''' </summary>
    Private m_Type As StyleType = StyleType.Vertical

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Defines a knew event based on the original one
    ''' </summary>
    Public Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Handles the change of state of the buttons (True or False)  and raise the event
    ''' </summary>
    Private Sub rbOn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOn.CheckedChanged
        ' The sender passed on is rbOn, not this control. Only rbOn is handled, because both radio
        ' buttons sit in the same panel and are mutually exclusive. Any change of selection
        ' therefore flips rbOn, so one handler reports both directions.
        ApplyColors()
        RaiseEvent CheckedChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Gives each button the back and fore colours of its state: the On ones while it is checked.
    ''' </summary>
    Private Sub ApplyColors()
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

    ''' <summary>
    ''' The text displayed on "on" button
    ''' </summary>
    ''' <value>A string</value>
    ''' <returns>The displayed text of the "on" button</returns>
    ''' <remarks>The text of the button
    '''          This value can also be set at design time
    '''          in the property grid
    ''' </remarks>
    <Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The text displayed on button1."), _
    Category("Button1")> _
    Public Property Button1Text() As String
        Get
            ' This returns the stored field, not rbOn.Text. A change made straight to rbOn.Text is
            ' not reflected here.
            Return m_TextOn
        End Get
        Set(ByVal Value As String)
            m_TextOn = value
            ' The text is pushed to the button at once, so the new value shows without waiting for
            ' a repaint or resize.
            rbOn.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The text displayed on "off" button
    ''' </summary>
    ''' <value>A string</value>
    ''' <returns>The displayed text of the "off" button</returns>
    ''' <remarks>The text of the button
    '''          This value can also be set at design time
    '''          in the property grid
    ''' </remarks>
    <Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The text displayed on button2."), _
    Category("Button2")> _
    Public Property Button2Text() As String
        Get
            Return m_TextOff
        End Get
        Set(ByVal Value As String)
            m_TextOff = value
            ' This pushes the text to rbOff at once, as Button1Text does for rbOn.
            rbOff.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Order the local components to be resized when the main component is resized
    ''' Order also the enforcement that the main component can't be smaller than 20x16
    ''' </summary>
    ''' <remarks>the main component can't be smaller than 20x16
    '''          its sub components are resized according to the style chosen
    ''' </remarks>
    Private Sub ToggleButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The clamp runs before the panel and buttons are sized, so they always get the clamped
        ' size. Assigning Height or Width here raises Resize again. That second pass finds the
        ' size already in range and repeats the same layout.
        If Height < 20 Then Height = 20
        If Width < 16 Then Width = 16
        ' The panel is kept the same size as the control. The buttons are placed relative to the
        ' panel, which sits at 0,0.
        GroupBox1.Width = Width
        GroupBox1.Height = Height
        ' This layout must stay in step with the one in the Style setter. The setter does the same
        ' placement but does not clamp the size or resize the panel.
        Select Case Style
            Case StyleType.Horizontal 'The 2 rdio buttons are side by side
                rbOn.Location = New Point(0, 0)
                ' rbOn takes the lower half of the width and rbOff takes the rest, so for an odd
                ' width such as 43 the buttons are 21 and 22 pixels and span the whole control.
                rbOn.Size = New Size(Width \ 2, Height)
                rbOff.Location = New Point(Width \ 2, 0)
                rbOff.Size = New Size(Width - Width \ 2, Height)
            Case StyleType.Vertical 'The 2 rdio buttons are above each other.
                rbOn.Location = New Point(0, 0)
                ' At the minimum height of 20, each button gets 10 pixels. For an odd height
                ' rbOn takes the lower half and rbOff the rest, as in the horizontal case.
                rbOn.Size = New Size(Width, Height \ 2)
                rbOff.Location = New Point(0, Height \ 2)
                rbOff.Size = New Size(Width, Height - Height \ 2)
        End Select
    End Sub

    ''' <summary>
    ''' Defines the back color of the new toggle button when button1 is selected
    ''' </summary>
    ''' <value>A color</value>
    ''' <returns>The back color of button 1 when it's selected</returns>
    ''' <remarks>This value can also be set at design time
    '''          in the property grid
    ''' </remarks>
    <Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The back color of button1 when on."), _
    Category("Button1")> _
    Public Property Button1BackColorOn() As System.Drawing.Color
        Get
            Return m_B1BackColorOn
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_B1BackColorOn = Value
            ApplyColors()
        End Set
    End Property

    ''' <summary>
    ''' Defines the back color of the new toggle button when button1 is unselected
    ''' </summary>
    ''' <value>A color</value>
    ''' <returns>The back color of button 1 when it's unselected</returns>
    ''' <remarks>This value can also be set at design time
    '''          in the property grid
    ''' </remarks>
    <Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The back color of button1 when off."), _
    Category("Button1")> _
    Public Property Button1BackColorOff() As System.Drawing.Color
        Get
            Return m_B1BackColorOff
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_B1BackColorOff = Value
            ApplyColors()
        End Set
    End Property

    ''' <summary>
    ''' Defines the back color of the new toggle button when button2 is selected
    ''' </summary>
    ''' <value>A color</value>
    ''' <returns>The back color of button 2 when it's selected</returns>
    ''' <remarks>This value can also be set at design time</remarks>
    <Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The back color of button2 when on."), _
    Category("Button2")> _
    Public Property Button2BackColorOn() As System.Drawing.Color
        Get
            Return m_B2BackColorOn
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_B2BackColorOn = Value
            ApplyColors()
        End Set
    End Property

    ''' <summary>
    ''' Defines the back color of the new toggle button when button2 is unselected
    ''' </summary>
    ''' <value>A color</value>
    ''' <returns>The back color of button 2 when it's unselected</returns>
    ''' <remarks>This value can also be set at design time
    '''          in the property grid
    ''' </remarks>
    <Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The back color of button2 when off."), _
    Category("Button2")> _
    Public Property Button2BackColorOff() As System.Drawing.Color
        Get
            Return m_B2BackColorOff
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_B2BackColorOff = Value
            ApplyColors()
        End Set
    End Property

    ''' <summary>
    ''' Select the text alignement inside both buttons
    ''' </summary>
    ''' <value>a content alignment</value>
    ''' <returns>the content alignment inside the button</returns>
    ''' <remarks>This value can also be set at design time
    '''          in the property grid
    '''          Both buttons will be affected
    ''' </remarks>
    <Editor("System.Windows.Forms.Design.ContentAlignmentEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The text alignement of both buttons"), _
    Category("Appearance")> _
    Public Property ButtonsTextAlignment() As System.Drawing.ContentAlignment
        Get
            Return m_TextAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            m_TextAlign = Value
            ' Both buttons always share one alignment, so a single field is enough to hold it.
            rbOn.TextAlign = Value
            rbOff.TextAlign = Value
        End Set
    End Property

    ''' <summary>
    ''' The font used for the text of the  button when it's selected (on)
    ''' </summary>
    ''' <value>a font</value>
    ''' <returns>the font</returns>
    ''' <remarks>This value can also be set at design time
    '''          in the property grid
    '''          Applies to the first button
    ''' </remarks>
    <Editor("System.Drawing.Design.FontEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The font used to display the text of the button which is on."), _
    Category("Appearance")> _
    Public Property FontWhenOn() As System.Drawing.Font
        Get
            Return m_OnFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            m_OnFont = Value
            ' The font goes only to rbOn, whatever its checked state. It is the bold font rbOn
            ' starts with in the designer.
            rbOn.Font = Value
        End Set
    End Property

    ''' <summary>
    ''' The font used for the text of the  button when it's unselected (off)
    ''' </summary>
    ''' <value>a font</value>
    ''' <returns>the font</returns>
    ''' <remarks>This value can also be set at design time
    '''          in the property grid
    '''          Applies to the second button
    ''' </remarks>
    <Editor("System.Drawing.Design.FontEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The font used to display the text of the button which is off."), _
    Category("Appearance")> _
    Public Property FontWhenOff() As System.Drawing.Font
        Get
            Return m_OffFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            m_OffFont = Value
            ' The font goes only to rbOff, whatever its checked state.
            rbOff.Font = Value
        End Set
    End Property

    ''' <summary>
    ''' The color of the character used to display the text of the button when selected (on)
    ''' </summary>
    ''' <value>a color</value>
    ''' <returns>a color</returns>
    ''' <remarks>This value can also be set at design time
    '''          in the property grid
    '''          Applies to the main button
    ''' </remarks>
    <Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The forecolor used to display the text of button1 when on."), _
    Category("Button1")> _
    Public Property Button1ForeColorOn() As System.Drawing.Color
        Get
            Return m_B1ForeColorOn
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_B1ForeColorOn = Value
            ApplyColors()
        End Set
    End Property

    ''' <summary>
    ''' The color of the character used to display the text of the button when unselected (off)
    ''' </summary>
    ''' <value>a color</value>
    ''' <returns>a color</returns>
    ''' <remarks>This value can also be set at design time
    '''          in the property grid
    '''          Applies to the main button
    ''' </remarks>
    <Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The forecolor used to display the text of button1 when off."), _
    Category("Button1")> _
    Public Property Button1ForeColorOff() As System.Drawing.Color
        Get
            Return m_B1ForeColorOff
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_B1ForeColorOff = Value
            ApplyColors()
        End Set
    End Property

    ''' <summary>
    ''' The color of the character used to display the text of the button when selected (on)
    ''' </summary>
    ''' <value>a color</value>
    ''' <returns>a color</returns>
    ''' <remarks>This value can also be set at design time
    '''          in the property grid
    '''          Applies to the second button
    ''' </remarks>
    <Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The forecolor used to display the text of button2 when on."), _
    Category("Button2")> _
    Public Property Button2ForeColorOn() As System.Drawing.Color
        Get
            Return m_B2ForeColorOn
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_B2ForeColorOn = Value
            ApplyColors()
        End Set
    End Property

    ''' <summary>
    ''' The color of the character used to display the text of the button when unselected (off)
    ''' </summary>
    ''' <value>a color</value>
    ''' <returns>a color</returns>
    ''' <remarks>This value can also be set at design time
    '''          in the property grid
    '''          Applies to the second button
    ''' </remarks>
    <Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The forecolor used to display the text of button2 when off."), _
    Category("Button2")> _
    Public Property Button2ForeColorOff() As System.Drawing.Color
        Get
            Return m_B2ForeColorOff
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_B2ForeColorOff = Value
            ApplyColors()
        End Set
    End Property

    ''' <summary>
    ''' An image put on the back of the first button
    ''' </summary>
    ''' <value>an image</value>
    ''' <returns>an image</returns>
    ''' <remarks>This value can also be set at design time
    '''          in the property grid for the main button
    ''' </remarks>
    <Editor("System.Drawing.Design.ImageEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The background image for button1."), _
    Category("Button1")> _
     Public Property Button1BackgroundImage() As System.Drawing.Image
        Get
            Return m_B1BackgroundImage
        End Get
        Set(ByVal Value As System.Drawing.Image)
            m_B1BackgroundImage = Value
            ' The image is kept in the field for the getter and also set on rbOn. Setting Nothing
            ' clears the image from the button.
            rbOn.BackgroundImage = Value
        End Set
    End Property

    ''' <summary>
    ''' An image put on the back of the second button
    ''' </summary>
    ''' <value>an image</value>
    ''' <returns>an image</returns>
    ''' <remarks>This value can also be set at design time
    '''          in the property grid for the sub button
    ''' </remarks>
    <Editor("System.Drawing.Design.ImageEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The background image for button2."), _
    Category("Button2")> _
     Public Property Button2BackgroundImage() As System.Drawing.Image
        Get
            Return m_B2BackgroundImage
        End Get
        Set(ByVal Value As System.Drawing.Image)
            m_B2BackgroundImage = Value
            ' The image is kept in the field for the getter and also set on rbOff. Setting Nothing
            ' clears the image from the button.
            rbOff.BackgroundImage = Value
        End Set
    End Property

    ''' <summary>
    ''' Define the layout of both buttons
    ''' </summary>
    ''' <value>A style</value>
    ''' <returns>The current style</returns>
    ''' <remarks>This value can also be set at design time
    '''          in the property grid
    '''          The layout will be applied to the childs
    ''' </remarks>
    <Description("The style used to display the buttons (Button2 next to Button1 or Button2 belwo Button1"), _
    Category("Appearance")> _
    Public Property Style() As StyleType
        Get
            Return m_Type
        End Get
        Set(ByVal Value As StyleType)
            ' The value is stored first so that later Resize events lay the buttons out in this
            ' style. The placement below only uses the current Width and Height.
            m_Type = Value
            Select Case Value
                Case StyleType.Horizontal 'The 2 rdio buttons are side by side
                    ' This placement uses the current size as it stands, without the minimum-size
                    ' clamp. It divides the space the same way as the Resize handler.
                    rbOn.Location = New Point(0, 0)
                    rbOn.Size = New Size(Width \ 2, Height)
                    rbOff.Location = New Point(Width \ 2, 0)
                    rbOff.Size = New Size(Width - Width \ 2, Height)
                Case StyleType.Vertical 'The 2 rdio buttons are above each other.
                    rbOn.Location = New Point(0, 0)
                    rbOn.Size = New Size(Width, Height \ 2)
                    rbOff.Location = New Point(0, Height \ 2)
                    rbOff.Size = New Size(Width, Height - Height \ 2)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The Resize handler and the Style setter each have a Case for only these two values. Any
    ''' other value stored in Style leaves the buttons where they were.
    ''' </summary>
    Public Enum StyleType
        Horizontal
        Vertical
    End Enum
End Class
