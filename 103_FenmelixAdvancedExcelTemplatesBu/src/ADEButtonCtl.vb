' A user control that wraps one inner Button1 and keeps it sized to fill the whole control. It
' exposes the button's look (flat style, text, image and alignments) as designer properties that
' read and write Button1 directly. Template and AutoNumber are kept in their own fields instead,
' so they take no part in the button's drawing.
Imports System.ComponentModel

Public Class ADEButtonCtl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Implement the browse button"
    ''' <summary>
    ''' Runs on every resize so Button1 always covers the entire control surface; without it the
    ''' inner button would keep its old size and leave part of the control uncovered or be cut off.
    ''' </summary>
    Private Sub ADEButtonCtl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Button1.Size = Me.Size
    End Sub

    ''' <summary>
    ''' This and the next four properties keep no state of their own: the value lives only on
    ''' Button1, so changing Button1 elsewhere changes what they return.
    ''' </summary>
    <Category("Appearance"), _
    Description("Determines the display of the control when users move the mouse over the control and click.")> _
    Public Property FlatStyle() As System.Windows.Forms.FlatStyle
        Get
            Return Button1.FlatStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.FlatStyle)
            Button1.FlatStyle = Value
        End Set
    End Property

    <Category("Appearance"), _
    Description("The text that will be displayed on the face of the button.")> _
    Public Property ButtonText() As String
        Get
            Return Button1.Text
        End Get
        Set(ByVal Value As String)
            Button1.Text = Value
        End Set
    End Property

    <Description("The image that will be displayed on the face of the button."), _
    Category("Appearance")> _
    Public Property Image() As System.Drawing.Image
        Get
            Return Button1.Image
        End Get
        Set(ByVal Value As System.Drawing.Image)
            Button1.Image = Value
        End Set
    End Property

    <Description("The alignement of the image that will be displayed in the face of the button."), _
    Category("Appearance")> _
    Public Property ImageAlign() As System.Drawing.ContentAlignment
        Get
            Return Button1.ImageAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            Button1.ImageAlign = Value
        End Set
    End Property

    <Category("Appearance"), _
    Description("The alignement of the text that will be displayed in the face of the botton.")> _
    Public Property TextAlign() As System.Drawing.ContentAlignment
        Get
            Return Button1.TextAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            Button1.TextAlign = Value
        End Set
    End Property

    ' Attribute is used so that properties appear in the Visual Studio .NET Designer
    Private _Template As String
    ''' <summary>
    ''' The designer edits this with a file-name picker; the setter ignores Nothing, so assigning
    ''' Nothing keeps the previous path, and the value stays Nothing only until a first non-null
    ''' assignment.
    ''' </summary>
    <Description("The template to run when clicking the button."), _
    Category("Behavior"), _
    Editor(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Template() As String
        Get
            ' Return the value of the private member variable.
            Return _Template
        End Get
        Set(ByVal Value As String)
            ' Change the value of the private member variable.
            If Not (Value Is Nothing) Then
                _Template = CType(Value, String)
            End If
        End Set
    End Property

    ' Attribute is used so that properties appear in the Visual Studio .NET Designer
    Private _AutoNumber As String
    ''' <summary>
    ''' Edited in the designer through Button.AutoNumberEditor; as with Template, a Nothing
    ''' assignment is ignored and the old value is kept.
    ''' </summary>
    <Description("The autonumberign scheme to use when running the template."), _
    Editor(GetType(Button.AutoNumberEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    Category("Behavior")> _
    Public Property AutoNumber() As String
        Get
            ' Return the value of the private member variable.
            Return _AutoNumber
        End Get
        Set(ByVal Value As String)
            ' Change the value of the private member variable.
            If Not (Value Is Nothing) Then
                _AutoNumber = CType(Value, String)
            End If
        End Set
    End Property
#End Region

End Class
