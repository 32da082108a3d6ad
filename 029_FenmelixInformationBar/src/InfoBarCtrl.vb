' Shows a strip of text in a label (lblLayout) with settable background color, text color, font
' and icon choice. Each appearance property keeps its value in a private field, and the color and
' font setters also push that value to the control or the label, so a getter returns what was last
' set rather than reading the control back. Resize keeps the control at least 22 pixels tall and
' the label as wide as the control, and Load docks the control to the top of its parent.
Imports System.ComponentModel

Partial Public Class InfoBarCtrl

    ''' <summary>
    ''' Values count up from 0 in this order, so None, the last of the 15 members, has the
    ''' underlying value 14.
    ''' </summary>
    Public Enum IconIndex
        RedExclamation
        GreenCheckMark
        WarningSign
        Question
        StopSign
        Information
        RedX
        Globe
        Letter
        UnhappyFace
        HappyFace
        NoEntry
        Note
        [Search]
        None
    End Enum


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call


    End Sub

    ''' <summary>
    ''' The SystemColors.Info default is only stored here; BackColor changes only when the setter
    ''' runs.
    ''' </summary>
    Private m_Backcolor As System.Drawing.Color = SystemColors.Info
    <Description("The background color used to display text and graphics in the control."), _
    Category("Appearance")> _
    Public Property BackgroundColor() As Color
        Get
            Return Me.m_Backcolor
        End Get
        Set(ByVal Value As Color)
            Me.m_Backcolor = Value
            Me.BackColor = Value
        End Set
    End Property

    Private m_TextColor As System.Drawing.Color = Color.Black
    <Description("The background color used to display text and graphics in the control."), _
    Category("Appearance")> _
    Public Property TextColor() As Color
        Get
            Return Me.m_TextColor
        End Get
        Set(ByVal Value As Color)
            Me.m_TextColor = Value
            ' The text color goes to the label, not to the control's own ForeColor.
            Me.lblLayout.ForeColor = Value
        End Set
    End Property

    Private m_CustomIcon As String
    <Description("The custom icon to display at the left of the information bar (overrides the Icon property)."), _
    Category("Appearance"), _
    Editor(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property CustomIcon() As String
        Get
            Return Me.m_CustomIcon
        End Get
        Set(ByVal Value As String)
            ' The setter only stores the path; it does not load or check the file.
            Me.m_CustomIcon = Value
        End Set
    End Property

    Private m_Icon As IconIndex
    <Category("Appearance"), _
    Description("The icon to display at the left of the information bar.")> _
    Public Property Icon() As IconIndex
        Get
            Return Me.m_Icon
        End Get
        Set(ByVal Value As IconIndex)
            Me.m_Icon = Value
        End Set
    End Property

    Private m_Font As New System.Drawing.Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    <Description("The font used to display the information in the bar."), _
    Category("Appearance")> _
    Public Property InformationFont() As Font
        Get
            Return Me.m_Font
        End Get
        Set(ByVal Value As Font)
            Me.m_Font = Value
            Me.lblLayout.Font = Value
        End Set
    End Property

    Private Sub InfoBarCtrl_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' Setting Height here raises Resize again, and that second pass then gets past this check.
        If Me.Height < 22 Then
            Me.Height = 22
        End If
        ' Keeps the label as wide as the control after every resize.
        Me.lblLayout.Width = Me.Width
    End Sub

    Private Sub InfoBarCtrl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Docking to the top stretches the bar across its parent, wherever it was placed.
        Me.Dock = DockStyle.Top
    End Sub

End Class
