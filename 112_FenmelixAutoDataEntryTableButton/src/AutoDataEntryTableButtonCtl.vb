' Wraps a single button inside a user control and exposes the button's flat style, text, image and
' alignments as designer properties that read and write straight through to Button1. The control
' keeps two values of its own: a scheme name, picked in the designer through ADEEditor, and
' tooltip text that is registered with ToolTip1 for Button1 each time it is set. On each resize
' the button is given the control's size, so it fills the control.
Imports System.ComponentModel

Partial Public Class AutoDataEntryTableButtonCtl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Backing field for Scheme; it stays Nothing until a non-Nothing value is assigned.
    ''' </summary>
    Private _Scheme As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Copies the control's size onto the button, so a control resized to 120x30 ends up with a
    ''' 120x30 button; size limits a derived control applies in SetBoundsCore reach the button
    ''' through this handler.
    ''' </summary>
    Private Sub AutoDataEntryTableButtonCtl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Button1.Size = Me.Size
    End Sub

    ''' <summary>
    ''' These pass-through properties store nothing themselves, so the value the designer shows is
    ''' always the button's current state.
    ''' </summary>
    <Category("Appearance"), Description("Determines the display of the control when users move the mouse over the control and click.")> _
    Public Property FlatStyle() As System.Windows.Forms.FlatStyle
        Get
            Return Me.Button1.FlatStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.FlatStyle)
            Me.Button1.FlatStyle = Value
        End Set
    End Property

    <Category("Appearance"), Description("The text that will be displayed on the face of the botton.")> _
    Public Property ButtonText() As String
        Get
            Return Me.Button1.Text
        End Get
        Set(ByVal Value As String)
            Me.Button1.Text = Value
        End Set
    End Property

    <Category("Appearance"), Description("The image that will be displayed on the face of the botton.")> _
    Public Property Image() As System.Drawing.Image
        Get
            Return Me.Button1.Image
        End Get
        Set(ByVal Value As System.Drawing.Image)
            Me.Button1.Image = Value
        End Set
    End Property

    <Category("Appearance"), Description("The alignement of the image that will be displayed in the face of the botton.")> _
    Public Property ImageAlign() As System.Drawing.ContentAlignment
        Get
            Return Me.Button1.ImageAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            Me.Button1.ImageAlign = Value
        End Set
    End Property

    <Category("Appearance"), Description("The alignement of the text that will be displayed in the face of the botton.")> _
    Public Property TextAlign() As System.Drawing.ContentAlignment
        Get
            Return Me.Button1.TextAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            Me.Button1.TextAlign = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing is ignored and the previous scheme name is kept, while an empty string is
    ''' stored.
    ''' </summary>
    <Category("Behavior"), Description("Automatic Data Entry from Table scheme to run when clicking the button."), Editor(GetType(ADEEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Scheme() As String
        Get
            Return Me._Scheme
        End Get
        Set(ByVal Value As String)
            If Not Value Is Nothing Then
                Me._Scheme = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kept here so the getter can return the text without reading it back from ToolTip1.
    ''' </summary>
    Private _Tooltip As String
    <Description("Tooltip text to appear when hovering the button."), Category("Appearance")> _
    Public Property TooltipText() As String
        Get
            Return Me._Tooltip
        End Get
        Set(ByVal Value As String)
            Me._Tooltip = Value
            ' The text is attached to Button1 rather than the user control, since the button
            ' covers the whole surface and is what the mouse hovers over.
            Me.ToolTip1.SetToolTip(Me.Button1, Value)
        End Set
    End Property

End Class
