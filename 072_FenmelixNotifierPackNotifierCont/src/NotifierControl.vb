''' <summary>
''' A status indicator control that shows one image in PictureBox1 and keeps ten condition strings,
''' each paired with an icon choice and a custom image, plus a separate icon choice and custom image
''' for when no condition is met. Callers turn an icon choice and an index (0 for no condition, 1 to
''' 10 for a condition) into an image through GetImage, then display it by setting the Image
''' property. GetImage picks the first three entries of imgList16 or imgList32 for the built-in
''' icons, or the custom image stored for the same index when the choice is Custom. Resize keeps
''' PictureBox1 the same size as the control, and in design mode it also shows a preview picture.
''' Mouse-down on the picture box is passed on to users of the control as PictureMouseDown.
''' </summary>
Public Class NotifierControl
#Region "Private variables"
    Private _File As String

    ''' <summary>
    ''' Condition slots are numbered 1 to 10, the same numbers GetImage uses as Index for custom
    ''' images. Index 0 is kept for the no-condition case.
    ''' </summary>
    Private _Condition1 As String
    Private _Condition2 As String
    Private _Condition3 As String
    Private _Condition4 As String
    Private _Condition5 As String
    Private _Condition6 As String
    Private _Condition7 As String
    Private _Condition8 As String
    Private _Condition9 As String
    Private _Condition10 As String

    ''' <summary>
    ''' Icon choice for index 0, the no-condition case. Like every NotifierIcon field, it starts as
    ''' None (0) until set, and GetImage returns Nothing for None.
    ''' </summary>
    Private _IconNotMet As NotifierIcon

    ''' <summary>
    ''' Icon choices for conditions 1 to 10. Each one pairs with the condition and the custom image
    ''' that have the same number.
    ''' </summary>
    Private _IconMet1 As NotifierIcon
    Private _IconMet2 As NotifierIcon
    Private _IconMet3 As NotifierIcon
    Private _IconMet4 As NotifierIcon
    Private _IconMet5 As NotifierIcon
    Private _IconMet6 As NotifierIcon
    Private _IconMet7 As NotifierIcon
    Private _IconMet8 As NotifierIcon
    Private _IconMet9 As NotifierIcon
    Private _IconMet10 As NotifierIcon

    Private _Monitor As Boolean

    ''' <summary>
    ''' _ImageCustom0 serves index 0, and _ImageCustom1 to _ImageCustom10 serve conditions 1 to 10.
    ''' GetImage reads them only when the icon choice for that index is Custom.
    ''' </summary>
    Private _ImageCustom0 As Image
    Private _ImageCustom1 As Image
    Private _ImageCustom2 As Image
    Private _ImageCustom3 As Image
    Private _ImageCustom4 As Image
    Private _ImageCustom5 As Image
    Private _ImageCustom6 As Image
    Private _ImageCustom7 As Image
    Private _ImageCustom8 As Image
    Private _ImageCustom9 As Image
    Private _ImageCustom10 As Image

    Private _doNoRefreshView As Boolean

    ''' <summary>
    ''' Values 1 to 3 pick images 0, 1 and 2 of imgList16, and values 4 to 6 pick the same positions
    ''' in imgList32. Custom takes the stored image for the index, and None gives Nothing. The
    ''' numbers are stored in the designer's property values, so renumbering them changes what saved
    ''' forms display.
    ''' </summary>
    Public Enum NotifierIcon
        None = 0
        Red16 = 1
        Green16 = 2
        Warning16 = 3
        Red32 = 4
        Green32 = 5
        Warning32 = 6
        Custom = 7
    End Enum
#End Region
    ''' <summary>
    ''' Shared, so every NotifierControl instance reads and writes the same value. It starts as
    ''' Cancel and nothing in this class resets it.
    ''' </summary>
    Public Shared dlgResult As DialogResult = DialogResult.Cancel


    ''' <summary>
    ''' InitializeComponent must run before anything touches PictureBox1, imgList16 or imgList32.
    ''' GetImage also counts on a freshly built instance having both image lists filled.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the designer.
        InitializeComponent()
    End Sub


#Region "Private functions"
    ''' <summary>
    ''' The picture box is resized to match the control on every resize. A preview image is set only
    ''' in design mode; at run time the image shown is left alone.
    ''' </summary>
    Private Sub NotifierControl_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Me.PictureBox1.Size = Me.Size
        If (Me.DesignMode = True) Then
            ' Both sides must be at least 32 pixels for the large preview. For example, a 32 by 20
            ' control fails the height test and gets entry 3 of imgList16. Entry 3 is never
            ' returned by GetImage, which uses only entries 0 to 2.
            If (Me.PictureBox1.Width > 31 AndAlso Me.PictureBox1.Height > 31) Then
                Me.PictureBox1.Image = Me.imgList32.Images(3)
            Else
                Me.PictureBox1.Image = Me.imgList16.Images(3)
            End If
        End If
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' No separate copy is stored: reading and writing go straight to PictureBox1. Setting it
    ''' therefore replaces a design-time preview or any image set earlier, and the value stays until
    ''' the next set.
    ''' </summary>
    <System.ComponentModel.Category("Appearance")>
    <System.ComponentModel.Description("The image that will be displayed on the face of the control.")>
    Public Overloads Property Image() As Image
        Get
            Return Me.PictureBox1.Image
        End Get
        Set(ByVal Value As Image)
            Me.PictureBox1.Image = Value
        End Set
    End Property

    ''' <summary>
    ''' The condition properties only store text. They accept Nothing, empty or repeated strings
    ''' with no check, and setting one does not change the displayed image.
    ''' </summary>
    <System.ComponentModel.Category("Conditions")>
    <System.ComponentModel.Description("The first condition that will be evaluated.")>
    Public Property Condition01() As String
        Get
            Return _Condition1
        End Get
        Set(value As String)
            _Condition1 = value
        End Set
    End Property

    <System.ComponentModel.Category("Conditions")>
    <System.ComponentModel.Description("The second condition that will be evaluated.")>
    Public Property Condition02() As String
        Get
            Return _Condition2
        End Get
        Set(value As String)
            _Condition2 = value
        End Set
    End Property

    <System.ComponentModel.Category("Conditions")>
    <System.ComponentModel.Description("The third condition that will be evaluated.")>
    Public Property Condition03() As String
        Get
            Return _Condition3
        End Get
        Set(value As String)
            _Condition3 = value
        End Set
    End Property

    <System.ComponentModel.Category("Conditions")>
    <System.ComponentModel.Description("The fourth condition that will be evaluated.")>
    Public Property Condition04() As String
        Get
            Return _Condition4
        End Get
        Set(value As String)
            _Condition4 = value
        End Set
    End Property

    <System.ComponentModel.Category("Conditions")>
    <System.ComponentModel.Description("The fifth condition that will be evaluated.")>
    Public Property Condition05() As String
        Get
            Return _Condition5
        End Get
        Set(value As String)
            _Condition5 = value
        End Set
    End Property

    <System.ComponentModel.Category("Conditions")>
    <System.ComponentModel.Description("The sixth condition that will be evaluated.")>
    Public Property Condition06() As String
        Get
            Return _Condition6
        End Get
        Set(value As String)
            _Condition6 = value
        End Set
    End Property

    <System.ComponentModel.Category("Conditions")>
    <System.ComponentModel.Description("The seventh condition that will be evaluated.")>
    Public Property Condition07() As String
        Get
            Return _Condition7
        End Get
        Set(value As String)
            _Condition7 = value
        End Set
    End Property

    <System.ComponentModel.Category("Conditions")>
    <System.ComponentModel.Description("The eigth condition that will be evaluated.")>
    Public Property Condition08() As String
        Get
            Return _Condition8
        End Get
        Set(value As String)
            _Condition8 = value
        End Set
    End Property

    <System.ComponentModel.Category("Conditions")>
    <System.ComponentModel.Description("The ninth condition that will be evaluated.")>
    Public Property Condition09() As String
        Get
            Return _Condition9
        End Get
        Set(value As String)
            _Condition9 = value
        End Set
    End Property

    <System.ComponentModel.Category("Conditions")>
    <System.ComponentModel.Description("The tenth condition that will be evaluated.")>
    Public Property Condition10() As String
        Get
            Return _Condition10
        End Get
        Set(value As String)
            _Condition10 = value
        End Set
    End Property

    ''' <summary>
    ''' Setting an icon choice only records it. The picture changes only when a caller passes the
    ''' choice to GetImage and assigns the result to Image.
    ''' </summary>
    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The image that will be displayed if condition1 is met.")>
    Public Property ImageCondition01Met() As NotifierIcon
        Get
            Return _IconMet1
        End Get
        Set(value As NotifierIcon)
            _IconMet1 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The image that will be displayed if condition2 is met.")>
    Public Property ImageCondition02Met() As NotifierIcon
        Get
            Return _IconMet2
        End Get
        Set(value As NotifierIcon)
            _IconMet2 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The image that will be displayed if condition3 is met.")>
    Public Property ImageCondition03Met() As NotifierIcon
        Get
            Return _IconMet3
        End Get
        Set(value As NotifierIcon)
            _IconMet3 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The image that will be displayed if condition4 is met.")>
    Public Property ImageCondition04Met() As NotifierIcon
        Get
            Return _IconMet4
        End Get
        Set(value As NotifierIcon)
            _IconMet4 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The image that will be displayed if condition5 is met.")>
    Public Property ImageCondition05Met() As NotifierIcon
        Get
            Return _IconMet5
        End Get
        Set(value As NotifierIcon)
            _IconMet5 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The image that will be displayed if condition6 is met.")>
    Public Property ImageCondition06Met() As NotifierIcon
        Get
            Return _IconMet6
        End Get
        Set(value As NotifierIcon)
            _IconMet6 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The image that will be displayed if condition7 is met.")>
    Public Property ImageCondition07Met() As NotifierIcon
        Get
            Return _IconMet7
        End Get
        Set(value As NotifierIcon)
            _IconMet7 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The image that will be displayed if condition8 is met.")>
    Public Property ImageCondition08Met() As NotifierIcon
        Get
            Return _IconMet8
        End Get
        Set(value As NotifierIcon)
            _IconMet8 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The image that will be displayed if condition9 is met.")>
    Public Property ImageCondition09Met() As NotifierIcon
        Get
            Return _IconMet9
        End Get
        Set(value As NotifierIcon)
            _IconMet9 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The image that will be displayed if condition10 is met.")>
    Public Property ImageCondition10Met() As NotifierIcon
        Get
            Return _IconMet10
        End Get
        Set(value As NotifierIcon)
            _IconMet10 = value
        End Set
    End Property

    ''' <summary>
    ''' This is the choice GetImage is expected to receive with Index 0, which selects
    ''' CustomImageNone when the choice is Custom.
    ''' </summary>
    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The image that will be displayed if no condition is met.")>
    Public Property ImageNoConditionMet() As NotifierIcon
        Get
            Return _IconNotMet
        End Get
        Set(value As NotifierIcon)
            _IconNotMet = value
        End Set
    End Property

    ''' <summary>
    ''' Holds an Image object, not a file name. GetImage returns it unchanged, so the caller and
    ''' this control share the same object.
    ''' </summary>
    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The path of the custom image to use when no condition is met if ImageNoConditionMet is set to Custom.")>
    Public Property CustomImageNone() As Image
        Get
            Return _ImageCustom0
        End Get
        Set(value As Image)
            _ImageCustom0 = value
        End Set
    End Property

    ''' <summary>
    ''' Returned by GetImage for Index 1 when the icon choice is Custom. The same number pattern
    ''' continues through CustomImageCondition10 for Index 10.
    ''' </summary>
    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The path of the custom image to use when Condition1 is met if ImageCondition1Met is set to Custom.")>
    Public Property CustomImageCondition01() As Image
        Get
            Return _ImageCustom1
        End Get
        Set(value As Image)
            _ImageCustom1 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The path of the custom image to use when Condition2 is met if ImageCondition2Met is set to Custom.")>
    Public Property CustomImageCondition02() As Image
        Get
            Return _ImageCustom2
        End Get
        Set(value As Image)
            _ImageCustom2 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The path of the custom image to use when Condition3 is met if ImageCondition3Met is set to Custom.")>
    Public Property CustomImageCondition03() As Image
        Get
            Return _ImageCustom3
        End Get
        Set(value As Image)
            _ImageCustom3 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The path of the custom image to use when Condition4 is met if ImageCondition4Met is set to Custom.")>
    Public Property CustomImageCondition04() As Image
        Get
            Return _ImageCustom4
        End Get
        Set(value As Image)
            _ImageCustom4 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The path of the custom image to use when Condition5 is met if ImageCondition5Met is set to Custom.")>
    Public Property CustomImageCondition05() As Image
        Get
            Return _ImageCustom5
        End Get
        Set(value As Image)
            _ImageCustom5 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The path of the custom image to use when Condition6 is met if ImageCondition6Met is set to Custom.")>
    Public Property CustomImageCondition06() As Image
        Get
            Return _ImageCustom6
        End Get
        Set(value As Image)
            _ImageCustom6 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The path of the custom image to use when Condition7 is met if ImageCondition7Met is set to Custom.")>
    Public Property CustomImageCondition07() As Image
        Get
            Return _ImageCustom7
        End Get
        Set(value As Image)
            _ImageCustom7 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The path of the custom image to use when Condition8 is met if ImageCondition8Met is set to Custom.")>
    Public Property CustomImageCondition08() As Image
        Get
            Return _ImageCustom8
        End Get
        Set(value As Image)
            _ImageCustom8 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The path of the custom image to use when Condition9 is met if ImageCondition9Met is set to Custom.")>
    Public Property CustomImageCondition09() As Image
        Get
            Return _ImageCustom9
        End Get
        Set(value As Image)
            _ImageCustom9 = value
        End Set
    End Property

    <System.ComponentModel.Category("Images")>
    <System.ComponentModel.Description("The path of the custom image to use when Condition10 is met if ImageCondition10Met is set to Custom.")>
    Public Property CustomImageCondition10() As Image
        Get
            Return _ImageCustom10
        End Get
        Set(value As Image)
            _ImageCustom10 = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Index is read only in the Custom branch; built-in icons ignore it. The result can be
    ''' Nothing, so callers that assign it to Image clear the picture in that case.
    ''' </summary>
    Friend Function GetImage(NotifierIcon As NotifierIcon, Index As Integer) As System.Drawing.Image
        ' If imgList16 has no container, a new NotifierControl is built just to take its image
        ' lists. Both fields are replaced together, so 16 and 32 pixel lookups come from the same
        ' instance.
        If imgList16.Container Is Nothing Then
            Dim tempControl As New NotifierControl()
            imgList16 = tempControl.imgList16
            imgList32 = tempControl.imgList32
        End If

        ' Example: Warning32 (6) returns imgList32.Images(2), and Green16 (2) returns
        ' imgList16.Images(1).
        Select Case NotifierIcon
            Case NotifierControl.NotifierIcon.Red16
                Return imgList16.Images(0)
            Case NotifierControl.NotifierIcon.Green16
                Return imgList16.Images(1)
            Case NotifierControl.NotifierIcon.Warning16
                Return imgList16.Images(2)

            Case NotifierControl.NotifierIcon.Red32
                Return imgList32.Images(0)
            Case NotifierControl.NotifierIcon.Green32
                Return imgList32.Images(1)
            Case NotifierControl.NotifierIcon.Warning32
                Return imgList32.Images(2)

            ' The Index selects which stored custom image to return. For example, Custom with
            ' Index 4 returns CustomImageCondition04, and a custom image that was never set comes
            ' back as Nothing.
            Case NotifierControl.NotifierIcon.Custom
                ' An Index outside 0 to 10, such as -1 or 11, matches no case and drops through to
                ' the final Return Nothing without raising an error.
                Select Case Index
                    Case 0
                        Return CustomImageNone
                    Case 1
                        Return CustomImageCondition01
                    Case 2
                        Return CustomImageCondition02
                    Case 3
                        Return CustomImageCondition03
                    Case 4
                        Return CustomImageCondition04
                    Case 5
                        Return CustomImageCondition05
                    Case 6
                        Return CustomImageCondition06
                    Case 7
                        Return CustomImageCondition07
                    Case 8
                        Return CustomImageCondition08
                    Case 9
                        Return CustomImageCondition09
                    Case 10
                        Return CustomImageCondition10
                End Select


        End Select

        ' This is reached for None, for an enum value outside 0 to 7, and for Custom with an
        ' unmatched Index.
        Return Nothing
    End Function

#Region "Events"
    ''' <summary>
    ''' Passed on because mouse clicks land on PictureBox1, which covers the whole control, so the
    ''' control's own MouseDown is not raised for them.
    ''' </summary>
    Public Event PictureMouseDown(sender As Object, e As MouseEventArgs)

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        ' Sender is PictureBox1, not the NotifierControl. Handlers that need the control must
        ' reach it some other way, and the coordinates in e are measured on the picture box.
        RaiseEvent PictureMouseDown(sender, e)
    End Sub

#End Region
End Class
