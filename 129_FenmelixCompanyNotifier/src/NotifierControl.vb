' Provides a user control that shows a status picture chosen per condition, and lets the
' designer's property grid configure it. It stores ten condition strings and a NotifierIcon choice
' for the no-condition case and for each condition. It also keeps an optional custom image file
' path for each of those eleven slots. GetImage turns an icon choice plus a slot index into an
' Image: built-in icons come from the 16- and 32-pixel image lists at positions 0 to 2, while
' Custom loads the file for that slot. The picture box is resized to the control on every Resize,
' and right-button presses on it are passed on through PictureMouseDown.
Option Strict On

Imports System.ComponentModel
Imports System.Drawing.Image
Imports System.Drawing.Bitmap
Imports System.IO

Public Class NotifierControl
  ''' <summary>
  ''' Raised by PictureBox1_MouseDown for right-button presses only, so handlers never see left or
  ''' middle clicks; sender is the picture box, not this control.
  ''' </summary>
  Public Event PictureMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

  ''' <summary>
  ''' Shared, so a single value is seen by every NotifierControl instance at once; setting it
  ''' through one control changes it for all.
  ''' </summary>
  Public Shared dlgResult As DialogResult = DialogResult.Cancel

  ''' <summary>
  ''' Red, Green and Warning map to positions 0, 1 and 2 of the matching-size image list in
  ''' GetImage. None matches no case there and yields Nothing, and Custom loads the file named by
  ''' the slot's CustomImage property. None is the first member (value 0), so it is what an unset
  ''' icon field holds.
  ''' </summary>
  Public Enum NotifierIcon
    None
    Red16
    Green16
    Warning16
    Red32
    Green32
    Warning32
    Custom
  End Enum

  Public Sub New()
    MyBase.New()
    InitializeComponent()
  End Sub


  ''' <summary>
  ''' Keeps the picture box the same size as the control after every resize. In design mode it also
  ''' shows the image at position 3, which GetImage never returns.
  ''' </summary>
  Private Sub NotifierControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    PictureBox1.Size = Me.Size
    If MyBase.DesignMode Then
      ' Both sides must be at least 32 pixels for the large list: a 40x40 control previews from
      ' imgList32, while a 40x20 control uses imgList16 because its height is 20.
      If PictureBox1.Width > 31 AndAlso PictureBox1.Height > 31 Then
        PictureBox1.Image = imgList32.Images(3)
      Else
        PictureBox1.Image = imgList16.Images(3)
      End If
    End If
  End Sub


  ''' <summary>
  ''' Reads and writes the picture box's image directly, with no link to the condition or icon
  ''' properties. In design mode, a value set here is replaced by the position-3 preview on the next
  ''' Resize.
  ''' </summary>
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Appearance"), _
  DescriptionAttribute("The image that will be displayed on the face of the control.")> _
  Public Property Image() As Image
    Get
      Return PictureBox1.Image
    End Get
    Set(ByVal Value As Image)
      PictureBox1.Image = Value
    End Set
  End Property

  Private m_File As String

  ''' <summary>
  ''' Condition1 to Condition10 only hold their text; each is tied by its number to
  ''' ImageConditionNMet and CustomImageConditionN. The FileNameEditor attribute makes the property
  ''' grid offer a file-open dialog for the value, as it does on every string property in this
  ''' class.
  ''' </summary>
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
   DescriptionAttribute("The first condition that will be evaluated.")> _
  Public Property Condition1() As String
    Get
      Return m_Condition1
    End Get
    Set(ByVal Value As String)
      m_Condition1 = Value
    End Set
  End Property

  Private m_Condition1 As String


  Private m_Condition2 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The second condition that will be evaluated.")> _
  Public Property Condition2() As String
    Get
      Return m_Condition2
    End Get
    Set(ByVal Value As String)
      m_Condition2 = Value
    End Set
  End Property

  Private m_Condition3 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The third condition that will be evaluated.")> _
  Public Property Condition3() As String
    Get
      Return m_Condition3
    End Get
    Set(ByVal Value As String)
      m_Condition3 = Value
    End Set
  End Property

  Private m_Condition4 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The fourth condition that will be evaluated.")> _
   Public Property Condition4() As String
    Get
      Return m_Condition4
    End Get
    Set(ByVal Value As String)
      m_Condition4 = Value
    End Set
  End Property

  Private m_Condition5 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The fifth condition that will be evaluated.")> _
  Public Property Condition5() As String
    Get
      Return m_Condition5
    End Get
    Set(ByVal Value As String)
      m_Condition5 = Value
    End Set
  End Property

  Private m_Condition6 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The sixth condition that will be evaluated.")> _
  Public Property Condition6() As String
    Get
      Return m_Condition6
    End Get
    Set(ByVal Value As String)
      m_Condition6 = Value
    End Set
  End Property

  Private m_Condition7 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The seventh condition that will be evaluated.")> _
  Public Property Condition7() As String
    Get
      Return m_Condition7
    End Get
    Set(ByVal Value As String)
      m_Condition7 = Value
    End Set
  End Property

  Private m_Condition8 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The eigth condition that will be evaluated.")> _
  Public Property Condition8() As String
    Get
      Return m_Condition8
    End Get
    Set(ByVal Value As String)
      m_Condition8 = Value
    End Set
  End Property

  Private m_Condition9 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The ninth condition that will be evaluated.")> _
  Public Property Condition9() As String
    Get
      Return m_Condition9
    End Get
    Set(ByVal Value As String)
      m_Condition9 = Value
    End Set
  End Property

  Private m_Condition10 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The tenth condition that will be evaluated.")> _
  Public Property Condition10() As String
    Get
      Return m_Condition10
    End Get
    Set(ByVal Value As String)
      m_Condition10 = Value
    End Set
  End Property


  ''' <summary>
  ''' ImageNoConditionMet pairs with CustomImageNone and with index 0 in GetImage. Each
  ''' ImageConditionNMet pairs with CustomImageConditionN and index N. Fields that are never set
  ''' stay None, so GetImage gives Nothing for them.
  ''' </summary>
  Private m_IconNotMet As NotifierIcon
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The image that will be displayed if no condition is met.")> _
  Public Property ImageNoConditionMet() As NotifierIcon
    Get
      Return m_IconNotMet
    End Get
    Set(ByVal Value As NotifierIcon)
      m_IconNotMet = Value
    End Set
  End Property

  ''' <summary>
  ''' Same pattern for conditions 1 to 10: a plain backing field whose NotifierIcon value is only
  ''' stored here and later passed to GetImage by the caller.
  ''' </summary>
  Private m_IconMet1 As NotifierIcon
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The image that will be displayed if condition1 is met.")> _
  Public Property ImageCondition1Met() As NotifierIcon
    Get
      Return m_IconMet1
    End Get
    Set(ByVal Value As NotifierIcon)
      m_IconMet1 = Value
    End Set
  End Property


  Private m_IconMet2 As NotifierIcon
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The image that will be displayed if condition2 is met.")> _
  Public Property ImageCondition2Met() As NotifierIcon
    Get
      Return m_IconMet2
    End Get
    Set(ByVal Value As NotifierIcon)
      m_IconMet2 = Value
    End Set
  End Property

  Private m_IconMet3 As NotifierIcon
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The image that will be displayed if condition3 is met.")> _
  Public Property ImageCondition3Met() As NotifierIcon
    Get
      Return m_IconMet3
    End Get
    Set(ByVal Value As NotifierIcon)
      m_IconMet3 = Value
    End Set
  End Property

  Private m_IconMet4 As NotifierIcon
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The image that will be displayed if condition4 is met.")> _
  Public Property ImageCondition4Met() As NotifierIcon
    Get
      Return m_IconMet4
    End Get
    Set(ByVal Value As NotifierIcon)
      m_IconMet4 = Value
    End Set
  End Property

  Private m_IconMet5 As NotifierIcon
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The image that will be displayed if condition5 is met.")> _
  Public Property ImageCondition5Met() As NotifierIcon
    Get
      Return m_IconMet5
    End Get
    Set(ByVal Value As NotifierIcon)
      m_IconMet5 = Value
    End Set
  End Property

  Private m_IconMet6 As NotifierIcon
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The image that will be displayed if condition6 is met.")> _
  Public Property ImageCondition6Met() As NotifierIcon
    Get
      Return m_IconMet6
    End Get
    Set(ByVal Value As NotifierIcon)
      m_IconMet6 = Value
    End Set
  End Property

  Private m_IconMet7 As NotifierIcon
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The image that will be displayed if condition7 is met.")> _
  Public Property ImageCondition7Met() As NotifierIcon
    Get
      Return m_IconMet7
    End Get
    Set(ByVal Value As NotifierIcon)
      m_IconMet7 = Value
    End Set
  End Property

  Private m_IconMet8 As NotifierIcon
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The image that will be displayed if condition8 is met.")> _
  Public Property ImageCondition8Met() As NotifierIcon
    Get
      Return m_IconMet8
    End Get
    Set(ByVal Value As NotifierIcon)
      m_IconMet8 = Value
    End Set
  End Property

  Private m_IconMet9 As NotifierIcon
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The image that will be displayed if condition9 is met.")> _
  Public Property ImageCondition9Met() As NotifierIcon
    Get
      Return m_IconMet9
    End Get
    Set(ByVal Value As NotifierIcon)
      m_IconMet9 = Value
    End Set
  End Property

  Private m_IconMet10 As NotifierIcon
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Conditions"), _
  DescriptionAttribute("The image that will be displayed if condition10 is met.")> _
  Public Property ImageCondition10Met() As NotifierIcon
    Get
      Return m_IconMet10
    End Get
    Set(ByVal Value As NotifierIcon)
      m_IconMet10 = Value
    End Set
  End Property

  ''' <summary>
  ''' The getter returns exactly what the setter stored, and the value starts as False.
  ''' </summary>
  Private m_Monitor As Boolean
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  CategoryAttribute("Behavior"), _
  DescriptionAttribute("Indicates whether the bound field is permanently monitored to adjust the notifier image.")> _
  Public Property DoNotMonitorField() As Boolean
    Get
      Return m_Monitor
    End Get
    Set(ByVal Value As Boolean)
      m_Monitor = Value
    End Set
  End Property

  ''' <summary>
  ''' Custom image paths are read by GetImage only when the icon choice for that slot is Custom. An
  ''' empty or unset path, or one naming no existing file, gives no image rather than an exception.
  ''' </summary>
  Private m_PathImageCustom0 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  DescriptionAttribute("The path of the custom image to use when no condition is met if ImageNoConditionMet is set to Custom."), _
    CategoryAttribute("Custom Images")> Public Property CustomImageNone() As String
    Get
      Return m_PathImageCustom0
    End Get
    Set(ByVal Value As String)
      m_PathImageCustom0 = Value
    End Set
  End Property

  Private m_PathImageCustom1 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  DescriptionAttribute("The path of the custom image to use when Condition1 is met if ImageCondition1Met is set to Custom."), _
    CategoryAttribute("Custom Images")> Public Property CustomImageCondition1() As String
    Get
      Return m_PathImageCustom1
    End Get
    Set(ByVal Value As String)
      m_PathImageCustom1 = Value
    End Set
  End Property

  Private m_PathImageCustom2 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  DescriptionAttribute("The path of the custom image to use when Condition2 is met if ImageCondition2Met is set to Custom."), _
    CategoryAttribute("Custom Images")> Public Property CustomImageCondition2() As String
    Get
      Return m_PathImageCustom2
    End Get
    Set(ByVal Value As String)
      m_PathImageCustom2 = Value
    End Set
  End Property

  Private m_PathImageCustom3 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  DescriptionAttribute("The path of the custom image to use when Condition3 is met if ImageCondition3Met is set to Custom."), _
    CategoryAttribute("Custom Images")> Public Property CustomImageCondition3() As String
    Get
      Return m_PathImageCustom3
    End Get
    Set(ByVal Value As String)
      m_PathImageCustom3 = Value
    End Set
  End Property

  Private m_PathImageCustom4 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  DescriptionAttribute("The path of the custom image to use when Condition4 is met if ImageCondition4Met is set to Custom."), _
    CategoryAttribute("Custom Images")> Public Property CustomImageCondition4() As String
    Get
      Return m_PathImageCustom4
    End Get
    Set(ByVal Value As String)
      m_PathImageCustom4 = Value
    End Set
  End Property

  Private m_PathImageCustom5 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  DescriptionAttribute("The path of the custom image to use when Condition5 is met if ImageCondition5Met is set to Custom."), _
    CategoryAttribute("Custom Images")> Public Property CustomImageCondition5() As String
    Get
      Return m_PathImageCustom5
    End Get
    Set(ByVal Value As String)
      m_PathImageCustom5 = Value
    End Set
  End Property

  Private m_PathImageCustom6 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  DescriptionAttribute("The path of the custom image to use when Condition6 is met if ImageCondition6Met is set to Custom."), _
    CategoryAttribute("Custom Images")> Public Property CustomImageCondition6() As String
    Get
      Return m_PathImageCustom6
    End Get
    Set(ByVal Value As String)
      m_PathImageCustom6 = Value
    End Set
  End Property

  Private m_PathImageCustom7 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  DescriptionAttribute("The path of the custom image to use when Condition7 is met if ImageCondition7Met is set to Custom."), _
    CategoryAttribute("Custom Images")> Public Property CustomImageCondition7() As String
    Get
      Return m_PathImageCustom7
    End Get
    Set(ByVal Value As String)
      m_PathImageCustom7 = Value
    End Set
  End Property

  Private m_PathImageCustom8 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  DescriptionAttribute("The path of the custom image to use when Condition8 is met if ImageCondition8Met is set to Custom."), _
    CategoryAttribute("Custom Images")> Public Property CustomImageCondition8() As String
    Get
      Return m_PathImageCustom8
    End Get
    Set(ByVal Value As String)
      m_PathImageCustom8 = Value
    End Set
  End Property

  Private m_PathImageCustom9 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  DescriptionAttribute("The path of the custom image to use when Condition9 is met if ImageCondition9Met is set to Custom."), _
    CategoryAttribute("Custom Images")> Public Property CustomImageCondition9() As String
    Get
      Return m_PathImageCustom9
    End Get
    Set(ByVal Value As String)
      m_PathImageCustom9 = Value
    End Set
  End Property

  Private m_PathImageCustom10 As String
  <EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
  DescriptionAttribute("The path of the custom image to use when Condition10 is met if ImageCondition10Met is set to Custom."), _
    CategoryAttribute("Custom Images")> Public Property CustomImageCondition10() As String
    Get
      Return m_PathImageCustom10
    End Get
    Set(ByVal Value As String)
      m_PathImageCustom10 = Value
    End Set
  End Property

  ''' <summary>
  ''' Maps an icon choice to an image. Index matters only for Custom, so GetImage(Red32, 5) returns
  ''' imgList32.Images(0) and ignores the 5. The result is Nothing for None, for a Custom index
  ''' outside 0 to 10, and for a Custom path that is empty, missing or fails to open or decode. A
  ''' loaded custom image keeps its FileStream open with read-only sharing, so the file cannot be
  ''' written by others while the image is in use.
  ''' </summary>
  Friend Function GetImage(ByVal NotifierIcon As NotifierIcon, ByVal Index As Integer) As Image
    Dim s As FileStream
    Dim oFile As FileInfo
    Dim MyIcon As NotifierControl

    ' When imgList16 has no container, both lists are taken from a freshly constructed
    ' NotifierControl and assigned over this instance's fields. Reading Container requires
    ' imgList16 itself to be non-Nothing, since member access on Nothing throws.
    If imgList16.Container Is Nothing Then
      MyIcon = New NotifierControl
      imgList16 = MyIcon.imgList16
      imgList32 = MyIcon.imgList32
    End If

    ' Built-in icons are picked purely by position, so both image lists must keep red, green and
    ' warning at 0, 1 and 2. Reordering either list changes what every caller receives.
    Select Case NotifierIcon
      Case NotifierIcon.Red16
        GetImage = imgList16.Images(0)

      Case NotifierIcon.Green16
        GetImage = imgList16.Images(1)

      Case NotifierIcon.Warning16
        GetImage = imgList16.Images(2)

      Case NotifierIcon.Red32
        GetImage = imgList32.Images(0)

      Case NotifierIcon.Green32
        GetImage = imgList32.Images(1)

      Case NotifierIcon.Warning32
        GetImage = imgList32.Images(2)

      Case NotifierIcon.Custom
        ' Index 0 selects the no-condition path and 1 to 10 the per-condition paths. Any other
        ' value matches no case, so the function result stays Nothing.
        Select Case Index
          Case 0
            ' Cases 0 to 3 do inline what LoadCustomImage does for 4 to 10. An empty path or a
            ' nonexistent file leaves the result at Nothing without opening anything.
            If CustomImageNone <> "" Then
              oFile = New FileInfo(CustomImageNone)
              If oFile.Exists Then
                Try
                  ' Image.FromStream needs its stream to stay open for as long as the returned
                  ' image is drawn, so s is closed only when decoding fails.
                  s = New FileStream(CustomImageNone, FileMode.Open, FileAccess.Read)
                  GetImage = System.Drawing.Image.FromStream(s)
                Catch ex As Exception
                  ' A failed open or decode is swallowed here: the stream is closed if it was
                  ' created, and the function result remains Nothing, so callers see no image
                  ' instead of an exception.
                  If Not s Is Nothing Then s.Close()

                End Try
              End If
            End If

          Case 1
            If CustomImageCondition1 <> "" Then
              oFile = New FileInfo(CustomImageCondition1)
              If oFile.Exists Then
                Try
                  s = New FileStream(CustomImageCondition1, FileMode.Open, FileAccess.Read)
                  GetImage = System.Drawing.Image.FromStream(s)
                Catch ex As Exception
                  If Not s Is Nothing Then s.Close()

                End Try
              End If
            End If

          Case 2
            If CustomImageCondition2 <> "" Then
              oFile = New FileInfo(CustomImageCondition2)
              If oFile.Exists Then
                Try
                  s = New FileStream(CustomImageCondition2, FileMode.Open, FileAccess.Read)
                  GetImage = System.Drawing.Image.FromStream(s)
                Catch ex As Exception
                  If Not s Is Nothing Then s.Close()

                End Try
              End If
            End If

          Case 3
            If CustomImageCondition3 <> "" Then
              oFile = New FileInfo(CustomImageCondition3)
              If oFile.Exists Then
                Try
                  s = New FileStream(CustomImageCondition3, FileMode.Open, FileAccess.Read)
                  GetImage = System.Drawing.Image.FromStream(s)
                Catch ex As Exception
                  If Not s Is Nothing Then s.Close()

                End Try
              End If
            End If
          ' Indexes 4 to 10 go through LoadCustomImage, which gives the same outcome as the inline
          ' cases above for empty, missing or unreadable files.
          Case 4
            GetImage = LoadCustomImage(CustomImageCondition4)
          Case 5
            GetImage = LoadCustomImage(CustomImageCondition5)
          Case 6
            GetImage = LoadCustomImage(CustomImageCondition6)
          Case 7
            GetImage = LoadCustomImage(CustomImageCondition7)
          Case 8
            GetImage = LoadCustomImage(CustomImageCondition8)
          Case 9
            GetImage = LoadCustomImage(CustomImageCondition9)
          Case 10
            GetImage = LoadCustomImage(CustomImageCondition10)
        End Select

    End Select
  End Function

  ''' <summary>
  ''' Loads one custom slot's image file, returning Nothing when the path is empty or Nothing, when
  ''' no file exists there, or when opening or decoding throws.
  ''' </summary>
  Private Function LoadCustomImage(ByVal Path As String) As System.Drawing.Image
    Dim s As FileStream = Nothing
    ' VB string comparison treats Nothing as equal to "", so Nothing paths fail this test too.
    ' AndAlso stops before New FileInfo is built from an empty string, which would throw.
    If Path <> "" AndAlso New FileInfo(Path).Exists Then
      Try
        s = New FileStream(Path, FileMode.Open, FileAccess.Read)
        ' Returning from inside Try skips the Catch, so on success s is left open for the returned
        ' image to use.
        Return System.Drawing.Image.FromStream(s)
      Catch ex As Exception
        ' Only the failure path closes the stream; the exception is discarded and control falls
        ' through to Return Nothing.
        If Not s Is Nothing Then s.Close()
      End Try
    End If
    ' Reached for an empty path, a missing file, or any exception while opening or decoding.
    Return Nothing
  End Function


  ''' <summary>
  ''' Forwards only right-button presses. The event's coordinates in e stay relative to PictureBox1,
  ''' and sender is PictureBox1, as the handler received them.
  ''' </summary>
  Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
    If e.Button = Windows.Forms.MouseButtons.Right Then
      RaiseEvent PictureMouseDown(sender, e)
    End If
  End Sub
End Class
