''' <summary>
''' Hosts one inner button, Button1, and re-exposes its look as properties of this control. Almost
''' every property reads and writes Button1 or its FlatAppearance directly, so the control holds no
''' separate copy of those values. The Resize handler gives Button1 the control's size on every
''' resize. Only the scheme name and the tooltip text are stored here, and setting the tooltip text
''' also registers it with ToolTip1 for Button1.
''' </summary>
Public Class AutoNumberButtonCtl

    ''' <summary>
    ''' Starts as Nothing and keeps the last non-Nothing value given to Scheme; an empty string is
    ''' accepted and stored.
    ''' </summary>
    Private _Scheme As String

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Control Size Limits"

    Private Sub AutoNumberButtonCtl_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Copies the whole Size, so a control resized to 120x30 gives Button1 120x30; Button1's
        ' Location is not changed here.
        Button1.Size = Me.Size

    End Sub

#End Region

#Region "Button Properties"

    ''' <summary>
    ''' Returns Button1's own FlatAppearance object, so settings changed through it apply straight
    ''' to the inner button.
    ''' </summary>
    <System.ComponentModel.Description("Determines the display of the control when users move the mouse over " & _
                                       "the control and click."), _
    System.ComponentModel.Category("Appearance")> _
    Public ReadOnly Property FlatAppearance() As System.Windows.Forms.FlatButtonAppearance
        Get
            Return Me.Button1.FlatAppearance
        End Get
    End Property

    ''' <summary>
    ''' This and the next four properties are hidden from the property grid by Browsable(False), so
    ''' they can only be set from code; each one reads and writes the matching FlatAppearance value
    ''' of Button1.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property MouseDownBackColor() As System.Drawing.Color
        Get
            Return Me.Button1.FlatAppearance.MouseDownBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.Button1.FlatAppearance.MouseDownBackColor = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property CheckedBackColor() As System.Drawing.Color
        Get
            Return Me.Button1.FlatAppearance.CheckedBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.Button1.FlatAppearance.CheckedBackColor = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property MouseOverBackColor() As System.Drawing.Color
        Get
            Return Me.Button1.FlatAppearance.MouseOverBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.Button1.FlatAppearance.MouseOverBackColor = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property BorderSize() As Integer
        Get
            Return Me.Button1.FlatAppearance.BorderSize
        End Get
        Set(ByVal value As Integer)
            Me.Button1.FlatAppearance.BorderSize = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property BorderColor() As System.Drawing.Color
        Get
            Return Me.Button1.FlatAppearance.BorderColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.Button1.FlatAppearance.BorderColor = value
        End Set
    End Property

    ''' <summary>
    ''' The FlatAppearance colours and border settings above take effect on Button1 when its
    ''' FlatStyle is Flat.
    ''' </summary>
    <System.ComponentModel.Description("Determines the display of the control when users move the mouse over " & _
                                       "the control and click."), _
    System.ComponentModel.Category("Appearance")> _
    Public Property FlatStyle() As System.Windows.Forms.FlatStyle
        Get
            Return Me.Button1.FlatStyle
        End Get
        Set(ByVal value As System.Windows.Forms.FlatStyle)
            Me.Button1.FlatStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Maps to Button1.Text rather than this control's own Text, so only ButtonText changes the
    ''' caption on the face.
    ''' </summary>
    <System.ComponentModel.Description("The text that will be displayed on the face of the botton."), _
    System.ComponentModel.Category("Appearance")> _
    Public Property ButtonText() As String
        Get
            Return Me.Button1.Text
        End Get
        Set(ByVal value As String)
            Me.Button1.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Stored on Button1 itself; ImageAlign and TextAlign below position this image and the caption
    ''' within the face.
    ''' </summary>
    <System.ComponentModel.Description("The image that will be displayed on the face of the botton."), _
    System.ComponentModel.Category("Appearance")> _
    Public Property Image() As System.Drawing.Image
        Get
            Return Me.Button1.Image
        End Get
        Set(ByVal value As System.Drawing.Image)
            Me.Button1.Image = value
        End Set
    End Property

    <System.ComponentModel.Description("The alignement of the image that will be displayed in the face of " & _
                                       "the botton."), _
    System.ComponentModel.Category("Appearance")> _
    Public Property ImageAlign() As System.Drawing.ContentAlignment
        Get
            Return Me.Button1.ImageAlign
        End Get
        Set(ByVal value As System.Drawing.ContentAlignment)
            Me.Button1.ImageAlign = value
        End Set
    End Property

    <System.ComponentModel.Description("The alignement of the text that will be displayed in the face of the" & _
                                       " botton."), _
    System.ComponentModel.Category("Appearance")> _
    Public Property TextAlign() As System.Drawing.ContentAlignment
        Get
            Return Me.Button1.TextAlign
        End Get
        Set(ByVal value As System.Drawing.ContentAlignment)
            Me.Button1.TextAlign = value
        End Set
    End Property

#End Region

#Region "Command"

    ''' <summary>
    ''' The Editor attribute makes the property grid open AutoNumberEditor for this value; the
    ''' stored name is what the derived button passes to the plugin on click and edit.
    ''' </summary>
    <System.ComponentModel.Description("AutoNumber Scheme to run when clicking the button."), _
    System.ComponentModel.Category("Behavior"), _
    System.ComponentModel.Editor(GetType(AutoNumberEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Scheme() As String
        Get
            Return _Scheme
        End Get
        Set(ByVal Value As String)
            ' Assigning Nothing leaves the previous value in place, so a scheme "Invoice" stays
            ' "Invoice"; assigning String.Empty is the only way to blank it.
            If Not Value Is Nothing Then
                _Scheme = Value
            End If
        End Set
    End Property

#End Region
#Region "Tooltip"
    ''' <summary>
    ''' Kept so the getter can return the text without asking ToolTip1 for it.
    ''' </summary>
    Private _Tooltip As String
    <System.ComponentModel.Category("Appearance"), _
     System.ComponentModel.Description("Tooltip text to appear when hovering the button.")> _
    Public Property TooltipText As String
        Get
            Return _Tooltip
        End Get
        Set(value As String)
            _Tooltip = value
            ' Registered on Button1 rather than on this control because Button1 is the control
            ' that receives the mouse hover.
            ToolTip1.SetToolTip(Button1, value)
        End Set
    End Property
#End Region
End Class
