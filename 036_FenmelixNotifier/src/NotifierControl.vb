' Shows a status image in a picture box that fills the control, and holds designer-editable
' settings: ten condition strings, an icon choice for each condition plus one for when none is
' met, and a custom image file path for each of those eleven cases. GetImage turns an icon choice
' and a case index into an image. Built-in choices come from the 16- or 32-pixel image lists,
' while Custom loads the file at the path tied to the index. Mouse presses on the picture are
' re-raised to the host as PictureMouseDown, and at design time a resize swaps in a preview image
' sized to the control.
Imports System.ComponentModel
Imports System.IO

Public Class NotifierControl
  Inherits System.Windows.Forms.UserControl
  ''' <summary>
  ''' Icon choices read by GetImage: values 1 to 6 pick a fixed image from the two image lists,
  ''' Custom loads a file from the matching CustomImage path, and None matches no case, so GetImage
  ''' returns Nothing for it.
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

  ''' <summary>
  ''' Shared, so every instance reads and writes the same value; it starts as Cancel.
  ''' </summary>
  Public Shared dlgResult As DialogResult = DialogResult.Cancel

  ''' <summary>
  ''' Raised from PictureBox1's MouseDown so the host can react to clicks on the image, since the
  ''' picture box covers the whole control.
  ''' </summary>
  Public Event PictureMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
  Private m_File As String

  ''' <summary>
  ''' The control only stores these ten strings; nothing in this class reads them except the
  ''' property getters.
  ''' </summary>
  Private m_Condition1 As String
  Private m_Condition2 As String
  Private m_Condition3 As String
  Private m_Condition4 As String
  Private m_Condition5 As String
  Private m_Condition6 As String
  Private m_Condition7 As String
  Private m_Condition8 As String
  Private m_Condition9 As String
  Private m_Condition10 As String

  ''' <summary>
  ''' Icon used for the "no condition met" case, index 0 in GetImage; it pairs with CustomImageNone.
  ''' </summary>
  Private m_IconNotMet As NotifierIcon

  ''' <summary>
  ''' Icons for conditions 1 to 10; IconMetN pairs with ConditionN and with CustomImageConditionN by
  ''' its number.
  ''' </summary>
  Private m_IconMet1 As NotifierIcon
  Private m_IconMet2 As NotifierIcon
  Private m_IconMet3 As NotifierIcon
  Private m_IconMet4 As NotifierIcon
  Private m_IconMet5 As NotifierIcon
  Private m_IconMet6 As NotifierIcon
  Private m_IconMet7 As NotifierIcon
  Private m_IconMet8 As NotifierIcon
  Private m_IconMet9 As NotifierIcon
  Private m_IconMet10 As NotifierIcon

  ''' <summary>
  ''' Backing field for DoNotMonitorField; it defaults to False.
  ''' </summary>
  Private m_Monitor As Boolean

  Public Sub New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub

  ''' <summary>
  ''' Keeps the picture box the same size as the control, and in the designer picks a preview image
  ''' from the list that suits the new size.
  ''' </summary>
  Private Sub NotifierControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    Me.PictureBox1.Size = Me.Size
    ' The image is only swapped in design mode; at run time the picture stays whatever Image was
    ' set to.
    If Me.DesignMode Then
      ' The 32-pixel list is used only when both sides are at least 32 pixels: a 32x32 control
      ' gets imgList32, but a 32x20 control gets imgList16.
      If Me.PictureBox1.Width > 31 AndAlso Me.PictureBox1.Height > 31 Then
        ' Shows the fourth image of the chosen list, an index that no NotifierIcon value maps to
        ' in GetImage.
        PictureBox1.Image = Me.imgList32.Images(3)
      Else
        PictureBox1.Image = Me.imgList16.Images(3)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Passes straight through to PictureBox1, so setting this changes what the control shows at
  ''' once.
  ''' </summary>
  <Category("Appearance"), _
   Description("The image that will be displayed on the face of the control.")> Public Property Image() As System.Drawing.Image
    Get
      Return PictureBox1.Image
    End Get
    Set(ByVal Value As System.Drawing.Image)
      PictureBox1.Image = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The first condition that will be evaluated.")> Public Property Condition1() As String
    Get
      Return Me.m_Condition1
    End Get
    Set(ByVal Value As String)
      Me.m_Condition1 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The second condition that will be evaluated.")> Public Property Condition2() As String
    Get
      Return Me.m_Condition2
    End Get
    Set(ByVal Value As String)
      Me.m_Condition2 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The third condition that will be evaluated.")> Public Property Condition3() As String
    Get
      Return Me.m_Condition3
    End Get
    Set(ByVal Value As String)
      Me.m_Condition3 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The fourth condition that will be evaluated.")> Public Property Condition4() As String
    Get
      Return Me.m_Condition4
    End Get
    Set(ByVal Value As String)
      Me.m_Condition4 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The fifth condition that will be evaluated.")> Public Property Condition5() As String
    Get
      Return Me.m_Condition5
    End Get
    Set(ByVal Value As String)
      Me.m_Condition5 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The sixth condition that will be evaluated.")> Public Property Condition6() As String
    Get
      Return Me.m_Condition6
    End Get
    Set(ByVal Value As String)
      Me.m_Condition6 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The seventh condition that will be evaluated.")> Public Property Condition7() As String
    Get
      Return Me.m_Condition7
    End Get
    Set(ByVal Value As String)
      Me.m_Condition7 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The eigth condition that will be evaluated.")> Public Property Condition8() As String
    Get
      Return Me.m_Condition8
    End Get
    Set(ByVal Value As String)
      Me.m_Condition8 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The ninth condition that will be evaluated.")> Public Property Condition9() As String
    Get
      Return Me.m_Condition9
    End Get
    Set(ByVal Value As String)
      Me.m_Condition9 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The tenth condition that will be evaluated.")> Public Property Condition10() As String
    Get
      Return Me.m_Condition10
    End Get
    Set(ByVal Value As String)
      Me.m_Condition10 = Value
    End Set
  End Property

  ''' <summary>
  ''' For each condition, the icon to show when that condition is met; Custom defers to the matching
  ''' CustomImageCondition path.
  ''' </summary>
  <Category("Conditions"), _
   Description("The image that will be displayed if condition1 is met.")> Public Property ImageCondition1Met() As NotifierIcon
    Get
      Return Me.m_IconMet1
    End Get
    Set(ByVal Value As NotifierIcon)
      Me.m_IconMet1 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The image that will be displayed if condition2 is met.")> Public Property ImageCondition2Met() As NotifierIcon
    Get
      Return Me.m_IconMet2
    End Get
    Set(ByVal Value As NotifierIcon)
      Me.m_IconMet2 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The image that will be displayed if condition3 is met.")> Public Property ImageCondition3Met() As NotifierIcon
    Get
      Return Me.m_IconMet3
    End Get
    Set(ByVal Value As NotifierIcon)
      Me.m_IconMet3 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The image that will be displayed if condition4 is met.")> Public Property ImageCondition4Met() As NotifierIcon
    Get
      Return Me.m_IconMet4
    End Get
    Set(ByVal Value As NotifierIcon)
      Me.m_IconMet4 = Value
    End Set
  End Property

  <Category("Conditions"), _
  Description("The image that will be displayed if condition5 is met.")> Public Property ImageCondition5Met() As NotifierIcon
    Get
      Return Me.m_IconMet5
    End Get
    Set(ByVal Value As NotifierIcon)
      Me.m_IconMet5 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The image that will be displayed if condition6 is met.")> Public Property ImageCondition6Met() As NotifierIcon
    Get
      Return Me.m_IconMet6
    End Get
    Set(ByVal Value As NotifierIcon)
      Me.m_IconMet6 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The image that will be displayed if condition7 is met.")> Public Property ImageCondition7Met() As NotifierIcon
    Get
      Return Me.m_IconMet7
    End Get
    Set(ByVal Value As NotifierIcon)
      Me.m_IconMet7 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The image that will be displayed if condition8 is met.")> Public Property ImageCondition8Met() As NotifierIcon
    Get
      Return Me.m_IconMet8
    End Get
    Set(ByVal Value As NotifierIcon)
      Me.m_IconMet8 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The image that will be displayed if condition9 is met.")> Public Property ImageCondition9Met() As NotifierIcon
    Get
      Return Me.m_IconMet9
    End Get
    Set(ByVal Value As NotifierIcon)
      Me.m_IconMet9 = Value
    End Set
  End Property

  <Category("Conditions"), _
   Description("The image that will be displayed if condition10 is met.")> Public Property ImageCondition10Met() As NotifierIcon
    Get
      Return Me.m_IconMet10
    End Get
    Set(ByVal Value As NotifierIcon)
      Me.m_IconMet10 = Value
    End Set
  End Property

  ''' <summary>
  ''' Icon for when no condition is met; GetImage reaches the CustomImageNone path through index 0.
  ''' </summary>
  <Category("Conditions"), _
   Description("The image that will be displayed if no condition is met.")> Public Property ImageNoConditionMet() As NotifierIcon
    Get
      Return Me.m_IconNotMet
    End Get
    Set(ByVal Value As NotifierIcon)
      Me.m_IconNotMet = Value
    End Set
  End Property

  ''' <summary>
  ''' Each path is read only when its icon is set to Custom; an empty path makes GetImage return
  ''' Nothing.
  ''' </summary>
  Private m_PathImageCustom0 As String
  <Category("Custom Images"), _
  Description("The path of the custom image to use when no condition is met if ImageNoConditionMet is set to Custom.")> Public Property CustomImageNone() As String
    Get
      Return Me.m_PathImageCustom0
    End Get
    Set(ByVal Value As String)
      Me.m_PathImageCustom0 = Value
    End Set
  End Property

  Private m_PathImageCustom1 As String
  <Category("Custom Images"), _
  Description("The path of the custom image to use when Condition1 is met if ImageCondition1Met is set to Custom.")> Public Property CustomImageCondition1() As String
    Get
      Return Me.m_PathImageCustom1
    End Get
    Set(ByVal Value As String)
      Me.m_PathImageCustom1 = Value
    End Set
  End Property

  Private m_PathImageCustom2 As String
  <Category("Custom Images"), _
  Description("The path of the custom image to use when Condition2 is met if ImageCondition2Met is set to Custom.")> Public Property CustomImageCondition2() As String
    Get
      Return Me.m_PathImageCustom2
    End Get
    Set(ByVal Value As String)
      Me.m_PathImageCustom2 = Value
    End Set
  End Property

  Private m_PathImageCustom3 As String
  <Category("Custom Images"), _
  Description("The path of the custom image to use when Condition3 is met if ImageCondition3Met is set to Custom.")> Public Property CustomImageCondition3() As String
    Get
      Return Me.m_PathImageCustom3
    End Get
    Set(ByVal Value As String)
      Me.m_PathImageCustom3 = Value
    End Set
  End Property

  Private m_PathImageCustom4 As String
  <Category("Custom Images"), _
  Description("The path of the custom image to use when Condition4 is met if ImageCondition4Met is set to Custom.")> Public Property CustomImageCondition4() As String
    Get
      Return Me.m_PathImageCustom4
    End Get
    Set(ByVal Value As String)
      Me.m_PathImageCustom4 = Value
    End Set
  End Property

  Private m_PathImageCustom5 As String
  <Category("Custom Images"), _
  Description("The path of the custom image to use when Condition5 is met if ImageCondition5Met is set to Custom.")> Public Property CustomImageCondition5() As String
    Get
      Return Me.m_PathImageCustom5
    End Get
    Set(ByVal Value As String)
      Me.m_PathImageCustom5 = Value
    End Set
  End Property

  Private m_PathImageCustom6 As String
  <Category("Custom Images"), _
  Description("The path of the custom image to use when Condition6 is met if ImageCondition6Met is set to Custom.")> Public Property CustomImageCondition6() As String
    Get
      Return Me.m_PathImageCustom6
    End Get
    Set(ByVal Value As String)
      Me.m_PathImageCustom6 = Value
    End Set
  End Property

  Private m_PathImageCustom7 As String
  <Category("Custom Images"), _
  Description("The path of the custom image to use when Condition7 is met if ImageCondition7Met is set to Custom.")> Public Property CustomImageCondition7() As String
    Get
      Return Me.m_PathImageCustom7
    End Get
    Set(ByVal Value As String)
      Me.m_PathImageCustom7 = Value
    End Set
  End Property

  Private m_PathImageCustom8 As String
  <Category("Custom Images"), _
  Description("The path of the custom image to use when Condition8 is met if ImageCondition8Met is set to Custom.")> Public Property CustomImageCondition8() As String
    Get
      Return Me.m_PathImageCustom8
    End Get
    Set(ByVal Value As String)
      Me.m_PathImageCustom8 = Value
    End Set
  End Property

  Private m_PathImageCustom9 As String
  <Category("Custom Images"), _
  Description("The path of the custom image to use when Condition9 is met if ImageCondition9Met is set to Custom.")> Public Property CustomImageCondition9() As String
    Get
      Return Me.m_PathImageCustom9
    End Get
    Set(ByVal Value As String)
      Me.m_PathImageCustom9 = Value
    End Set
  End Property

  Private m_PathImageCustom10 As String
  <Category("Custom Images"), _
  Description("The path of the custom image to use when Condition10 is met if ImageCondition10Met is set to Custom.")> Public Property CustomImageCondition10() As String
    Get
      Return Me.m_PathImageCustom10
    End Get
    Set(ByVal Value As String)
      Me.m_PathImageCustom10 = Value
    End Set
  End Property

  ''' <summary>
  ''' Reads and writes m_Monitor directly, without inverting it.
  ''' </summary>
  <Category("Behavior"), _
  Description("Indicates whether the bound field is permanently monitored to adjust the notifier image.")> _
 Public Property DoNotMonitorField() As Boolean
    Get
      Return Me.m_Monitor
    End Get
    Set(ByVal Value As Boolean)
      Me.m_Monitor = Value
    End Set
  End Property

  ''' <summary>
  ''' Returns the image for an icon choice. The Index (0 for no condition, 1 to 10 for conditions)
  ''' matters only for Custom, where it selects which path to load. It returns Nothing for None, for
  ''' an index outside 0 to 10, for an empty or missing path, or when loading fails. For example,
  ''' (Green32, any index) gives imgList32 image 1, and (Custom, 3) loads CustomImageCondition3.
  ''' </summary>
  Friend Function GetImage(ByVal NotifierIcon As NotifierIcon, ByVal Index As Integer) As System.Drawing.Image
    ' When this instance's image list has no Container, it borrows both lists from a freshly built
    ' NotifierControl, whose InitializeComponent fills them, so the index lookups below have
    ' images to return.
    If Me.imgList16.Container Is Nothing Then
      ' The temporary control is only a source for the lists; its other settings are not used.
      Dim notifier As New NotifierControl
      Me.imgList16 = notifier.imgList16
      Me.imgList32 = notifier.imgList32
    End If

    Dim fs As FileStream
    Dim fi As FileInfo
    Dim e As Exception
    ' The 16-pixel choices map to imgList16 and the 32-pixel choices to imgList32, using the same
    ' indices in both lists: Red is 0, Green is 1 and Warning is 2.
    Select Case NotifierIcon
      Case NotifierIcon.Red16
        Return Me.imgList16.Images(0)
      Case NotifierIcon.Green16
        Return Me.imgList16.Images(1)
      Case NotifierIcon.Warning16
        Return Me.imgList16.Images(2)
      Case NotifierIcon.Red32
        Return Me.imgList32.Images(0)
      Case NotifierIcon.Green32
        Return Me.imgList32.Images(1)
      Case NotifierIcon.Warning32
        Return Me.imgList32.Images(2)
      Case NotifierIcon.Custom
        ' The icon value only says "custom", so the index decides which stored path is read.
        Select Case Index
          ' Index 0 repeats GetCustomImage's steps inline for CustomImageNone.
          Case 0
            ' An empty path skips loading, so the function falls off the end and returns Nothing.
            If Me.CustomImageNone <> "" Then
              fi = New FileInfo(Me.CustomImageNone)
              ' A missing file also skips loading, with no exception raised.
              If fi.Exists Then
                Try
                  fs = New FileStream(Me.CustomImageNone, FileMode.Open, FileAccess.Read)
                  ' On success the stream is not closed here, because the bitmap returned by
                  ' FromStream keeps reading from it.
                  Return Bitmap.FromStream(fs)
                Catch e
                  ' On any failure to open or decode the file, the stream is closed if it was
                  ' opened, and control leaves the Select, so the function returns Nothing.
                  If Not fs Is Nothing Then fs.Close()
                  Exit Select
                End Try
              End If
            End If
          ' Indices 1 to 10 each send their own path to GetCustomImage.
          Case 1
            Return Me.GetCustomImage(Me.CustomImageCondition1)
          Case 2
            Return Me.GetCustomImage(Me.CustomImageCondition2)
          Case 3
            Return Me.GetCustomImage(Me.CustomImageCondition3)
          Case 4
            Return Me.GetCustomImage(Me.CustomImageCondition4)
          Case 5
            Return Me.GetCustomImage(Me.CustomImageCondition5)
          Case 6
            Return Me.GetCustomImage(Me.CustomImageCondition6)
          Case 7
            Return Me.GetCustomImage(Me.CustomImageCondition7)
          Case 8
            Return Me.GetCustomImage(Me.CustomImageCondition8)
          Case 9
            Return Me.GetCustomImage(Me.CustomImageCondition9)
          Case 10
            Return Me.GetCustomImage(Me.CustomImageCondition10)
        End Select
    End Select
  End Function

    ''' <summary>
    ''' Loads an image from a file path, returning Nothing when the path is empty, the file does not
    ''' exist, or opening or decoding throws. GetImage uses it for condition indices 1 to 10.
    ''' </summary>
    Private Function GetCustomImage(ByVal CustomImageCondition As String) As System.Drawing.Image
        Dim fs As FileStream
        Dim fi As FileInfo
        Dim e As Exception
        ' Exit Function with no value set returns Nothing.
        If CustomImageCondition = "" Then Exit Function
        fi = New FileInfo(CustomImageCondition)
        ' The existence check screens out missing files before a stream is opened; other failures
        ' still reach the Catch.
        If fi.Exists Then
            Try
                fs = New FileStream(CustomImageCondition, FileMode.Open, FileAccess.Read)
                ' The stream stays open on success because the bitmap from FromStream depends on
                ' it.
                Return Bitmap.FromStream(fs)
            Catch e
                ' Closes the stream only if it was created before the failure, then returns
                ' Nothing instead of passing the exception on.
                If Not fs Is Nothing Then fs.Close()
                Exit Function
            End Try
        End If
    End Function
    ''' <summary>
    ''' Forwards the picture box's own sender and arguments, so handlers see PictureBox1, not this
    ''' control, as the sender.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        RaiseEvent PictureMouseDown(sender, e)
    End Sub

End Class
