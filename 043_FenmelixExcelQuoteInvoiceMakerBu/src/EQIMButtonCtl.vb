Imports System.ComponentModel.Design
Imports Fenmelix.AlleVo
Partial Public Class EQIMButtonCtl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The template run when clicking the button
    ''' </summary>
    Private _Template As String
    ''' <summary>
    ''' The autonumbering scheme when running the template
    ''' </summary>
    Private _AutoNumber As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' The inner button must always cover the whole control, so the size limit set in SetBoundsCore
    ''' also applies to the visible button.
    ''' </summary>
    Private Sub EQIMButtonCtl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Need to resize the button the same as the control
        Button1.Size = Me.Size
    End Sub

    ''' <summary>
    ''' Propagate changes to the flat style to the button
    ''' </summary>
    <System.ComponentModel.Description("Determines the display of the control when users move the mouse over the control and click.")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property FlatStyle() As System.Windows.Forms.FlatStyle
        Get
            ' This property keeps no state of its own. It reads and writes the inner button
            ' directly, so designer changes show at once.
            Return Me.Button1.FlatStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.FlatStyle)
            Me.Button1.FlatStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' The text displayed in the face of the button
    ''' </summary>
    <System.ComponentModel.Description("The text that will be displayed on the face of the button.")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property ButtonText() As String
        Get
            Return Me.Button1.Text
        End Get
        Set(ByVal Value As String)
            Me.Button1.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' The image displayed in the face of the button
    ''' </summary>
    <System.ComponentModel.Description("The image that will be displayed on the face of the button.")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property Image() As System.Drawing.Image
        Get
            Return Me.Button1.Image
        End Get
        Set(ByVal Value As System.Drawing.Image)
            Me.Button1.Image = Value
        End Set
    End Property

    ''' <summary>
    ''' The alignment of the image inside the button
    ''' </summary>
    <System.ComponentModel.Description("The alignement of the image that will be displayed in the face of the button.")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property ImageAlign() As System.Drawing.ContentAlignment
        Get
            Return Me.Button1.ImageAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            Me.Button1.ImageAlign = Value
        End Set
    End Property

    ''' <summary>
    ''' The alignement of the text inside the button
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("The alignement of the text that will be displayed in the face of the botton.")> _
    Public Property TextAlign() As System.Drawing.ContentAlignment
        Get
            Return Me.Button1.TextAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            Me.Button1.TextAlign = Value
        End Set
    End Property

    ''' <summary>
    ''' The template run when clicking the button
    ''' </summary>
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("The template to run when clicking the button.")> _
    <System.ComponentModel.Editor(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Template() As String
        Get
            Return _Template
        End Get
        Set(ByVal Value As String)
            ' Assigning Nothing is ignored and the previous template is kept. Only an empty string
            ' clears the value.
            If Value IsNot Nothing Then
                _Template = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The autonumber scheme to use when running the template
    ''' </summary>
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("The autonumberign scheme to use when running the template.")> _
    <System.ComponentModel.Editor(GetType(AutoNumberEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property AutoNumber() As String
        Get
            Return _AutoNumber
        End Get
        Set(ByVal Value As String)
            ' As with Template, Nothing leaves the current scheme in place.
            If Value IsNot Nothing Then
                _AutoNumber = Value
            End If
        End Set
    End Property

End Class
