''' <summary>
''' A user control that wraps one inner button, Button1, and a tooltip, ToolTip1, and shows the
''' button's appearance settings as its own properties. Most properties have no storage of their
''' own: reads and writes go straight to Button1 or its FlatAppearance, so their values live in the
''' button. Three command strings and the tooltip text are kept in private fields. The Resize
''' handler keeps the button the same size as the control, and TooltipText both stores its text and
''' registers it with ToolTip1 for Button1.
''' </summary>
Public Class ACTCommandButtonCtl

    ''' <summary>
    ''' Backing field for ACTCommand. It stays Nothing until a non-Nothing value is assigned,
    ''' because the setter ignores Nothing.
    ''' </summary>
    Dim _ACTCommand As String
    Dim _ACTCommandCategory As String
    Dim _ACTCommandDisplayName As String

    Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Private Sub ACTCommandButtonCtl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Only the size is copied and the location is left alone. For example, a 120x40 control
        ' gives a 120x40 button.
        Me.Button1.Size = Me.Size
    End Sub

    <System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.Description("Determines the display of the control when users move the mouse over the control and click.")> _
    Public ReadOnly Property FlatAppearance() As FlatButtonAppearance
        Get
            ' Returns Button1's own FlatAppearance object, so changing its members restyles the
            ' button even though this property is read-only.
            Return Me.Button1.FlatAppearance
        End Get
    End Property

    ''' <summary>
    ''' Browsable(False) hides this property and the other flat-colour properties below from the
    ''' property grid. They can still be set in code and give a second route to the same
    ''' FlatAppearance values.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Property MouseDownBackColor() As System.Drawing.Color
        Get
            Return Button1.FlatAppearance.MouseDownBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Button1.FlatAppearance.MouseDownBackColor = Value
        End Set
    End Property


    <System.ComponentModel.Browsable(False)> _
    Property CheckedBackColor() As System.Drawing.Color
        Get
            Return Button1.FlatAppearance.CheckedBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Button1.FlatAppearance.CheckedBackColor = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Property MouseOverBackColor() As System.Drawing.Color
        Get
            Return Button1.FlatAppearance.MouseOverBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Button1.FlatAppearance.MouseOverBackColor = Value
        End Set
    End Property


    ''' <summary>
    ''' The value goes to FlatAppearance.BorderSize, which rejects negative numbers with an
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Property BorderSize() As System.Int32
        Get
            Return Button1.FlatAppearance.BorderSize
        End Get
        Set(ByVal Value As System.Int32)
            Button1.FlatAppearance.BorderSize = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Property BorderColor() As System.Drawing.Color
        Get
            Return Button1.FlatAppearance.BorderColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Button1.FlatAppearance.BorderColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.Description("Determines the display of the control when users move the mouse over the control and click.")> _
   Property FlatStyle() As System.Windows.Forms.FlatStyle
        Get
            ' FlatAppearance settings take effect only when this style is Flat, so the colour and
            ' border properties above change nothing visible under other styles.
            Return Button1.FlatStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.FlatStyle)
            Button1.FlatStyle = Value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance"), _
        System.ComponentModel.Description("The text that will be displayed on the face of the botton.")> _
Property ButtonText() As String
        Get
            Return Button1.Text
        End Get
        Set(ByVal Value As String)
            Button1.Text = Value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.Description("The image that will be displayed on the face of the botton.")> _
    Property Image() As System.Drawing.Image
        Get
            Return Button1.Image
        End Get
        Set(ByVal Value As System.Drawing.Image)
            Button1.Image = Value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.Description("The alignement of the image that will be displayed in the face of the botton.")> _
    Property ImageAlign() As System.Drawing.ContentAlignment
        Get
            Return Button1.ImageAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            Button1.ImageAlign = Value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.Description("The alignement of the text that will be displayed in the face of the botton.")> _
    Property TextAlign() As System.Drawing.ContentAlignment
        Get
            Return Button1.TextAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            Button1.TextAlign = Value
        End Set
    End Property

    ''' <summary>
    ''' The Editor attribute makes the property grid edit this value with ACTCommandEditor as its
    ''' UITypeEditor.
    ''' </summary>
    <System.ComponentModel.Category("Behavior"), _
 System.ComponentModel.Editor(GetType(ACTCommandEditor), GetType(System.Drawing.Design.UITypeEditor)), _
 System.ComponentModel.Description("AutoNumber Scheme to run when clicking the button.")> _
 Property ACTCommand() As String        ' Component property.
        Get
            Return _ACTCommand
        End Get
        Set(ByVal Value As String)
            ' Assigning Nothing is ignored and the previous command is kept. An empty string is
            ' still accepted and replaces it.
            If Value Is Nothing Then Exit Property
            _ACTCommand = Value          ' Component property value.
        End Set
    End Property

    <System.ComponentModel.Category("Behavior")> _
    Public Property ACTCommandCategory() As String        ' Component property.
        Get
            Return _ACTCommandCategory
        End Get
        Set(ByVal Value As String)
            ' Unlike ACTCommand, this setter stores Nothing as given.
            _ACTCommandCategory = Value          ' Component property value.
        End Set
    End Property


    <System.ComponentModel.Category("Behavior")> _
Public Property ACTCommandDisplayName() As String        ' Component property.
        Get
            Return _ACTCommandDisplayName
        End Get
        Set(ByVal Value As String)
            _ACTCommandDisplayName = Value          ' Component property value.
        End Set
    End Property

    ''' <summary>
    ''' Holds the text only so the getter can return it. What is actually shown comes from
    ''' ToolTip1's registration.
    ''' </summary>
    Private _Tooltip As String
    <System.ComponentModel.Category("Appearance"), _
System.ComponentModel.Description("Tooltip text to appear when hovering the button.")> _
Public Property TooltipText() As String
        Get
            Return _Tooltip
        End Get
        Set(ByVal Value As String)
            _Tooltip = Value         ' Component property value.
            ' The tip is attached to Button1 rather than to the user control, because the button
            ' covers the control's surface and receives the mouse hover. An empty or Nothing value
            ' removes the tip.
            ToolTip1.SetToolTip(Me.Button1, Value)
        End Set
    End Property



End Class
