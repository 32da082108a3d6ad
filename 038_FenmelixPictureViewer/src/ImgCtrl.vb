''' <summary>
''' A user control that frames a label inside a group box and holds the appearance and click
''' settings for the picture it shows. Every resize enforces a minimum size and then stretches the
''' group box and label to match. The background and control-text colour setters apply their values
''' to the child controls immediately. The title colour, both fonts, the click behaviour and the
''' field-name flag are only stored here, for other code to read through the properties.
''' </summary>
Public Class ImgCtrl
    Inherits System.Windows.Forms.UserControl
    Private m_Backcolor As Color = Color.Black
    Private m_TitleForeColor As Color = Color.White
    Private m_ControlForeColor As Color = Color.White
    Private m_TitleFont As Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Private m_ControlFont As New Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    ''' <summary>
    ''' Left unset, this holds InternalViewer, the enum's first member (value 0).
    ''' </summary>
    Private m_Behavior As ImageClickBehavior
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Each control that is built replaces the module-wide Log with a new trace log on log.txt
        ' in the plug-in folder. The log of the most recently built control is therefore the one
        ' that shared code writes to.
        Log = New clsTraceLog(cAppPath & "\log.txt", True)
    End Sub

    Private Sub ImgCtrl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The control is clamped to at least 167 by 144 pixels before the children are sized. At
        ' that minimum the group box becomes 167x149, five pixels taller than the control, and the
        ' label becomes 162x124.
        If Me.Width < 167 Then Me.Width = 167
        If Me.Height < 144 Then Me.Height = 144
        ' Any exception raised while sizing the children is caught and dropped, and whatever sizes
        ' were already set remain in place.
        Try
            Me.GroupBox1.Width = Me.Width
            Me.GroupBox1.Height = Me.Height + 5
            Me.lblName.Width = Me.Width - 5
            Me.lblName.Height = Me.Height - 20
        Catch ex As Exception
        End Try
    End Sub
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    <System.ComponentModel.Description("The background color used to display text and graphics in the control.")> _
    Public Property BackgroundColor() As Color
        Get
            Return Me.m_Backcolor
        End Get
        Set(ByVal Value As Color)
            Me.m_Backcolor = Value
            ' The new value is read back through the getter and applied to both the group box and
            ' the control itself.
            Me.GroupBox1.BackColor = Me.BackgroundColor
            Me.BackColor = Me.BackgroundColor
        End Set
    End Property
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("The color used to display the title.")> _
    <System.ComponentModel.EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TitleForeColor() As Color
        Get
            Return Me.m_TitleForeColor
        End Get
        Set(ByVal Value As Color)
            ' The value is only stored here; unlike ControlForeColor, no child control is updated.
            Me.m_TitleForeColor = Value
        End Set
    End Property
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("The font used to display the title.")> _
    <System.ComponentModel.EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TitleFont() As Font
        Get
            Return Me.m_TitleFont
        End Get
        Set(ByVal Value As Font)
            Me.m_TitleFont = Value
        End Set
    End Property
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("The color used to display text and graphics in the control.")> _
    <System.ComponentModel.EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property ControlForeColor() As Color
        Get
            Return Me.m_ControlForeColor
        End Get
        Set(ByVal Value As Color)
            Me.m_ControlForeColor = Value
            ' The text colour reaches the label at once, and Load applies it again for the default
            ' value.
            Me.lblName.ForeColor = ControlForeColor
        End Set
    End Property
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("The font used to display the title.")> _
    <System.ComponentModel.EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property ControlFont() As Font
        Get
            Return Me.m_ControlFont
        End Get
        Set(ByVal Value As Font)
            Me.m_ControlFont = Value
        End Set
    End Property
    Public Enum ImageClickBehavior
        InternalViewer
        DefaultImageProgram
    End Enum
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("The font used to display the title.")> _
    <System.ComponentModel.EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property ImageClick() As ImageClickBehavior
        Get
            Return Me.m_Behavior
        End Get
        Set(ByVal Value As ImageClickBehavior)
            ' The setter only stores the choice; nothing in this control acts on it.
            Me.m_Behavior = Value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to True, and the setter only stores it.
    ''' </summary>
    Private m_UseFieldName As Boolean = True
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Whether or not to display the field name as title for the image if no other title is set.")> _
    Public Property UseFieldName() As Boolean
        Get
            Return m_UseFieldName
        End Get
        Set(ByVal Value As Boolean)
            m_UseFieldName = Value
        End Set
    End Property
    Private Sub ImgCtrl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The field defaults (white text, black background) are applied here because a setter that
        ' the host never called has put nothing on the children.
        Me.lblName.ForeColor = ControlForeColor
        Me.GroupBox1.BackColor = BackgroundColor
    End Sub

End Class
