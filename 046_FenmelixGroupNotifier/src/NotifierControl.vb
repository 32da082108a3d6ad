' A WinForms user control shows one picture box and stores designer-editable settings: ten
' condition strings, an icon choice for each condition and one for the no-match case, and eleven
' custom image paths. The property accessors only read and write private fields, and nothing in
' the class evaluates the conditions. GetImage turns an icon choice and an index into an image,
' taken either from the two image lists or from a custom image file. Resizing keeps the picture
' box the same size as the control and, at design time, shows a preview icon that fits the size.
' Right-clicks on the picture are passed on through PictureMouseDown.
Imports System.ComponentModel
Imports System.IO

Public Class NotifierControl
	''' <summary>
	''' Shared, so every NotifierControl instance reads and writes this one value. It starts as
	''' Cancel until some code assigns it.
	''' </summary>
	Public Shared dlgResult As DialogResult = DialogResult.Cancel

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

#Region "Customizable properties for designer"
	''' <summary>
	''' How GetImage maps these values: Red16, Green16 and Warning16 (1 to 3) read imgList16 slots 0
	''' to 2. Red32, Green32 and Warning32 (4 to 6) read imgList32 slots 0 to 2, so Warning32 (6)
	''' gives imgList32.Images(2). None gives Nothing. Custom loads a file from the path chosen by
	''' GetImage's Index argument.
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

#Region "Main Properties"

	<DescriptionAttribute("The image that will be displayed on the face of the control."), _
	CategoryAttribute("Appearance"), _
	EditorAttribute("System.Drawing.Design.ImageEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property Image() As System.Drawing.Image
		Get
			' Reads straight from PictureBox1, so it returns whatever image is on display,
			' including a preview set by the design-time resize handler.
			Return PictureBox1.Image
		End Get
		Set(ByVal value As System.Drawing.Image)
			' At design time, the next resize replaces this image with a preview icon, so a value
			' set here does not survive a resize in the designer.
			PictureBox1.Image = value
		End Set
	End Property

	''' <summary>
	''' FileNameEditor gives this string a file picker in the property grid. The value is only
	''' stored here; the same pattern repeats for Condition2 to Condition10.
	''' </summary>
	<DescriptionAttribute("The first condition that will be evaluated."), _
	CategoryAttribute("Conditions"), _
	EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property Condition1() As String
		Get
			' Returns Nothing until the property is set, because the backing field has no
			' initializer.
			Return m_Condition1
		End Get
		Set(ByVal value As String)
			m_Condition1 = value
		End Set
	End Property

	<DescriptionAttribute("The second condition that will be evaluated."), _
	CategoryAttribute("Conditions"), _
	EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property Condition2() As String
		Get
			Return m_Condition2
		End Get
		Set(ByVal value As String)
			m_Condition2 = value
		End Set
	End Property

	<DescriptionAttribute("The third condition that will be evaluated."), _
		CategoryAttribute("Conditions"), _
		EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
		Public Property Condition3() As String
		Get
			Return m_Condition3
		End Get
		Set(ByVal value As String)
			m_Condition3 = value
		End Set
	End Property

	<DescriptionAttribute("The fourth condition that will be evaluated."), _
		CategoryAttribute("Conditions"), _
		EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
		Public Property Condition4() As String
		Get
			Return m_Condition4
		End Get
		Set(ByVal value As String)
			m_Condition4 = value
		End Set
	End Property

	<DescriptionAttribute("The fifth condition that will be evaluated."), _
		CategoryAttribute("Conditions"), _
		EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
		Public Property Condition5() As String
		Get
			Return m_Condition5
		End Get
		Set(ByVal value As String)
			m_Condition5 = value
		End Set
	End Property

	<DescriptionAttribute("The sixth condition that will be evaluated."), _
	CategoryAttribute("Conditions"), _
	EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	 Public Property Condition6() As String
		Get
			Return m_Condition6
		End Get
		Set(ByVal value As String)
			m_Condition6 = value
		End Set
	End Property

	<DescriptionAttribute("The seventh condition that will be evaluated."), _
		CategoryAttribute("Conditions"), _
		EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
		Public Property Condition7() As String
		Get
			Return m_Condition7
		End Get
		Set(ByVal value As String)
			m_Condition7 = value
		End Set
	End Property

	<DescriptionAttribute("The eigth condition that will be evaluated."), _
		CategoryAttribute("Conditions"), _
		EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
		Public Property Condition8() As String
		Get
			Return m_Condition8
		End Get
		Set(ByVal value As String)
			m_Condition8 = value
		End Set
	End Property

	<DescriptionAttribute("The ninth condition that will be evaluated."), _
		CategoryAttribute("Conditions"), _
		EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
		Public Property Condition9() As String
		Get
			Return m_Condition9
		End Get
		Set(ByVal value As String)
			m_Condition9 = value
		End Set
	End Property

	<DescriptionAttribute("The tenth condition that will be evaluated."), _
		CategoryAttribute("Conditions"), _
		EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
			Public Property Condition10() As String
		Get
			Return m_Condition10
		End Get
		Set(ByVal value As String)
			m_Condition10 = value
		End Set
	End Property

	''' <summary>
	''' Pairs with Condition1. When this property is Custom, GetImage must be called with Index 1 so
	''' that CustomImageCondition1 is the path that gets loaded.
	''' </summary>
	<DescriptionAttribute("The image that will be displayed if condition1 is met."), _
	CategoryAttribute("Conditions")> _
	Public Property ImageCondition1Met() As NotifierIcon
		Get
			' The backing field starts as None (value 0), so an unset choice makes GetImage return
			' Nothing.
			Return m_IconMet1
		End Get
		Set(ByVal value As NotifierIcon)
			m_IconMet1 = value
		End Set
	End Property

	<DescriptionAttribute("The image that will be displayed if condition2 is met."), _
		CategoryAttribute("Conditions")> _
		Public Property ImageCondition2Met() As NotifierIcon
		Get
			Return m_IconMet2
		End Get
		Set(ByVal value As NotifierIcon)
			m_IconMet2 = value
		End Set
	End Property

	<DescriptionAttribute("The image that will be displayed if condition3 is met."), _
		CategoryAttribute("Conditions")> _
		Public Property ImageCondition3Met() As NotifierIcon
		Get
			Return m_IconMet3
		End Get
		Set(ByVal value As NotifierIcon)
			m_IconMet3 = value
		End Set
	End Property

	<DescriptionAttribute("The image that will be displayed if condition4 is met."), _
		CategoryAttribute("Conditions")> _
		Public Property ImageCondition4Met() As NotifierIcon
		Get
			Return m_IconMet4
		End Get
		Set(ByVal value As NotifierIcon)
			m_IconMet4 = value
		End Set
	End Property

	<DescriptionAttribute("The image that will be displayed if condition5 is met."), _
			CategoryAttribute("Conditions")> _
			  Public Property ImageCondition5Met() As NotifierIcon
		Get
			Return m_IconMet5
		End Get
		Set(ByVal value As NotifierIcon)
			m_IconMet5 = value
		End Set
	End Property

	<DescriptionAttribute("The image that will be displayed if condition6 is met."), _
		CategoryAttribute("Conditions")> _
		Public Property ImageCondition6Met() As NotifierIcon
		Get
			Return m_IconMet6
		End Get
		Set(ByVal value As NotifierIcon)
			m_IconMet6 = value
		End Set
	End Property

	<DescriptionAttribute("The image that will be displayed if condition7 is met."), _
			CategoryAttribute("Conditions")> _
			Public Property ImageCondition7Met() As NotifierIcon
		Get
			Return m_IconMet7
		End Get
		Set(ByVal value As NotifierIcon)
			m_IconMet7 = value
		End Set
	End Property

	<DescriptionAttribute("The image that will be displayed if condition8 is met."), _
			CategoryAttribute("Conditions")> _
			Public Property ImageCondition8Met() As NotifierIcon
		Get
			Return m_IconMet8
		End Get
		Set(ByVal value As NotifierIcon)
			m_IconMet8 = value
		End Set
	End Property

	<DescriptionAttribute("The image that will be displayed if condition9 is met."), _
		CategoryAttribute("Conditions")> _
		Public Property ImageCondition9Met() As NotifierIcon
		Get
			Return m_IconMet9
		End Get
		Set(ByVal value As NotifierIcon)
			m_IconMet9 = value
		End Set
	End Property

	<DescriptionAttribute("The image that will be displayed if condition10 is met."), _
		CategoryAttribute("Conditions")> _
	 Public Property ImageCondition10Met() As NotifierIcon
		Get
			Return m_IconMet10
		End Get
		Set(ByVal value As NotifierIcon)
			m_IconMet10 = value
		End Set
	End Property

	''' <summary>
	''' The fallback icon for the no-match case. When it is Custom, it pairs with Index 0 and
	''' CustomImageNone in GetImage.
	''' </summary>
	<DescriptionAttribute("The image that will be displayed if no condition is met."), _
	CategoryAttribute("Conditions")> _
	Public Property ImageNoConditionMet() As NotifierIcon
		Get
			Return m_IconNotMet
		End Get
		Set(ByVal value As NotifierIcon)
			m_IconNotMet = value
		End Set
	End Property
#End Region

#Region "Custom Images"
	''' <summary>
	''' Read only by GetImage's Index 0 branch. An empty path, or a path to a file that does not
	''' exist, gives Nothing instead of an error.
	''' </summary>
	<DescriptionAttribute("The path of the custom image to use when no condition is met if ImageNoConditionMet is set to Custom."), _
			CategoryAttribute("Custom Images"), _
			EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property CustomImageNone() As String
		Get
			Return m_PathImageCustom0
		End Get
		Set(ByVal value As String)
			m_PathImageCustom0 = value
		End Set
	End Property

	''' <summary>
	''' Read by GetImage's Index 1 branch. Condition2 to Condition10 follow the same pattern with
	''' Index 2 to 10.
	''' </summary>
	<DescriptionAttribute("The path of the custom image to use when Condition1 is met if ImageCondition1Met is set to Custom."), _
	CategoryAttribute("Custom Images"), _
	EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property CustomImageCondition1() As String
		Get
			Return m_PathImageCustom1
		End Get
		Set(ByVal value As String)
			m_PathImageCustom1 = value
		End Set
	End Property

	<DescriptionAttribute("The path of the custom image to use when Condition2 is met if ImageCondition2Met is set to Custom."), _
	CategoryAttribute("Custom Images"), _
	EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property CustomImageCondition2() As String
		Get
			Return m_PathImageCustom2
		End Get
		Set(ByVal value As String)
			m_PathImageCustom2 = value
		End Set
	End Property

	<DescriptionAttribute("The path of the custom image to use when Condition3 is met if ImageCondition3Met is set to Custom."), _
	CategoryAttribute("Custom Images"), _
	EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property CustomImageCondition3() As String
		Get
			Return m_PathImageCustom3
		End Get
		Set(ByVal value As String)
			m_PathImageCustom3 = value
		End Set
	End Property

	<DescriptionAttribute("The path of the custom image to use when Condition4 is met if ImageCondition4Met is set to Custom."), _
			CategoryAttribute("Custom Images"), _
			EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property CustomImageCondition4() As String
		Get
			Return m_PathImageCustom4
		End Get
		Set(ByVal value As String)
			m_PathImageCustom4 = value
		End Set
	End Property

	<DescriptionAttribute("The path of the custom image to use when Condition5 is met if ImageCondition5Met is set to Custom."), _
	CategoryAttribute("Custom Images"), _
	EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property CustomImageCondition5() As String
		Get
			Return m_PathImageCustom5
		End Get
		Set(ByVal value As String)
			m_PathImageCustom5 = value
		End Set
	End Property

	<DescriptionAttribute("The path of the custom image to use when Condition6 is met if ImageCondition6Met is set to Custom."), _
	CategoryAttribute("Custom Images"), _
	EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property CustomImageCondition6() As String
		Get
			Return m_PathImageCustom6
		End Get
		Set(ByVal value As String)
			m_PathImageCustom6 = value
		End Set
	End Property

	<DescriptionAttribute("The path of the custom image to use when Condition7 is met if ImageCondition7Met is set to Custom."), _
			CategoryAttribute("Custom Images"), _
			EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property CustomImageCondition7() As String
		Get
			Return m_PathImageCustom7
		End Get
		Set(ByVal value As String)
			m_PathImageCustom7 = value
		End Set
	End Property

	<DescriptionAttribute("The path of the custom image to use when Condition8 is met if ImageCondition8Met is set to Custom."), _
			CategoryAttribute("Custom Images"), _
			EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property CustomImageCondition8() As String
		Get
			Return m_PathImageCustom8
		End Get
		Set(ByVal value As String)
			m_PathImageCustom8 = value
		End Set
	End Property

	<DescriptionAttribute("The path of the custom image to use when Condition9 is met if ImageCondition9Met is set to Custom."), _
		CategoryAttribute("Custom Images"), _
		EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property CustomImageCondition9() As String
		Get
			Return m_PathImageCustom9
		End Get
		Set(ByVal value As String)
			m_PathImageCustom9 = value
		End Set
	End Property

	<DescriptionAttribute("The path of the custom image to use when Condition10 is met if ImageCondition10Met is set to Custom."), _
		CategoryAttribute("Custom Images"), _
		EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property CustomImageCondition10() As String
		Get
			Return m_PathImageCustom10
		End Get
		Set(ByVal value As String)
			m_PathImageCustom10 = value
		End Set
	End Property
#End Region

#Region "Behaviors"
	''' <summary>
	''' The getter and setter pass the value straight through to m_Monitor, which defaults to False.
	''' Nothing in this class reads it, so its effect depends on the code that consumes the control.
	''' </summary>
	<DescriptionAttribute("Indicates whether the bound field is permanently monitored to adjust the notifier image."), _
			CategoryAttribute("Behavior")> _
	Public Property DoNotMonitorField() As Boolean
		Get
			Return m_Monitor
		End Get
		Set(ByVal value As Boolean)
			m_Monitor = value
		End Set
	End Property

#End Region

#End Region

#Region "Events"

	''' <summary>
	''' Raised only for right-button presses on the picture. The sender is the original sender from
	''' PictureBox1.MouseDown, so handlers receive the picture box rather than this control.
	''' </summary>
	Event PictureMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
	Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
		' Left and middle presses are dropped here and raise no event.
		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			RaiseEvent PictureMouseDown(sender, e)

		End If
	End Sub

#End Region

#Region "Properties"
	''' <summary>
	''' Backing fields for the designer properties. Strings default to Nothing, NotifierIcon fields
	''' to None (0), and m_Monitor to False.
	''' </summary>
	Private m_File As String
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
	''' Holds the choice for the no-match case and pairs with m_PathImageCustom0.
	''' </summary>
	Private m_IconNotMet As NotifierIcon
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
	Private m_Monitor As Boolean

	''' <summary>
	''' m_PathImageCustom0 goes with the no-match icon. m_PathImageCustom1 to 10 go with m_IconMet1
	''' to 10 by number.
	''' </summary>
	Private m_PathImageCustom0 As String
	Private m_PathImageCustom1 As String
	Private m_PathImageCustom2 As String
	Private m_PathImageCustom3 As String
	Private m_PathImageCustom4 As String
	Private m_PathImageCustom5 As String
	Private m_PathImageCustom6 As String
	Private m_PathImageCustom7 As String
	Private m_PathImageCustom8 As String
	Private m_PathImageCustom9 As String
	Private m_PathImageCustom10 As String
#End Region

	Private Sub NotifierControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		' Stretches the picture box to fill the whole control on every resize, at run time and
		' design time alike.
		PictureBox1.Size = Me.Size
		' Only the designer gets a preview image. At run time a resize leaves the current image
		' alone.
		If Me.DesignMode Then
			' Both sides must be at least 32 pixels to pick the large list. For example, 32x32
			' uses imgList32.Images(3), while 40x20 falls back to imgList16.Images(3). Slot 3 is
			' never reached through NotifierIcon, which only uses slots 0 to 2.
			If PictureBox1.Width > 31 AndAlso PictureBox1.Height > 31 Then
				PictureBox1.Image = imgList32.Images(3)
			Else
				PictureBox1.Image = imgList16.Images(3)
			End If
		End If
	End Sub


	''' <summary>
	''' Returns the built-in or custom image for one icon choice. Index says which custom path
	''' to read when NotifierIcon is Custom: 0 is CustomImageNone and 1 to 10 are
	''' CustomImageCondition1 to 10. Any other Index, and None, give Nothing. The caller must
	''' pass the Index that belongs to the property the icon came from.
	''' </summary>
	Friend Function GetImage(ByVal NotifierIcon As NotifierIcon, ByVal Index As Integer) As System.Drawing.Image
		' When imgList16 has no Container, a new NotifierControl is built and its two image lists
		' replace this instance's lists. This gives the Images lookups below populated lists to
		' read from.
		If imgList16.Container Is Nothing Then
			With New NotifierControl()
				imgList16 = .imgList16
				imgList32 = .imgList32
			End With
		End If


		' Starts as Nothing, so None, values outside the enum, an Index outside 0 to 10, and every
		' failed load all return Nothing.
		Dim img As System.Drawing.Image = Nothing
		' One stream variable is shared by the inline Custom branches. On success it is left open,
		' because an image made by Image.FromStream needs its stream for as long as the image is
		' used.
		Dim fs As FileStream = Nothing

		Select Case NotifierIcon
			Case NotifierIcon.Red16 : img = imgList16.Images(0)
			Case NotifierIcon.Green16 : img = imgList16.Images(1)
			Case NotifierIcon.Warning16 : img = imgList16.Images(2)
			Case NotifierIcon.Red32 : img = imgList32.Images(0)
			Case NotifierIcon.Green32 : img = imgList32.Images(1)
			Case NotifierIcon.Warning32 : img = imgList32.Images(2)

			' Index is looked at only for Custom; for the other choices it is ignored. For
			' example, GetImage(Custom, 11) matches no case and returns Nothing.
			Case NotifierIcon.Custom
				Select Case Index
					Case 0
						' An empty path skips the load. In Visual Basic, a Nothing string also
						' compares equal to "", so an unset property is skipped the same way.
						If CustomImageNone <> "" Then
							Dim fi As New IO.FileInfo(CustomImageNone)
							' A path to a missing file leaves img as Nothing, and FileInfo is
							' never asked to open anything.
							If fi.Exists Then
								Try
									fs = New FileStream(CustomImageNone, FileMode.Open, FileAccess.Read)
									img = System.Drawing.Image.FromStream(fs)
								Catch ex As Exception
									' A read or decode failure is swallowed: the stream is closed,
									' and img stays Nothing because FromStream did not return.
									If fs IsNot Nothing Then fs.Close()
								End Try
							End If
						End If

					Case 1
						If CustomImageCondition1 <> "" Then
							Dim fi As New IO.FileInfo(CustomImageCondition1)
							If fi.Exists Then
								Try
									fs = New FileStream(CustomImageCondition1, FileMode.Open, FileAccess.Read)
									img = System.Drawing.Image.FromStream(fs)
								Catch ex As Exception
									If fs IsNot Nothing Then fs.Close()
								End Try
							End If
						End If

					Case 2
						If CustomImageCondition2 <> "" Then
							Dim fi As New IO.FileInfo(CustomImageCondition2)
							If fi.Exists Then
								Try
									fs = New FileStream(CustomImageCondition2, FileMode.Open, FileAccess.Read)
									img = System.Drawing.Image.FromStream(fs)
								Catch ex As Exception
									If fs IsNot Nothing Then fs.Close()
								End Try
							End If
						End If

					Case 3
						If CustomImageCondition3 <> "" Then
							Dim fi As New IO.FileInfo(CustomImageCondition3)
							If fi.Exists Then
								Try
									fs = New FileStream(CustomImageCondition3, FileMode.Open, FileAccess.Read)
									img = System.Drawing.Image.FromStream(fs)
								Catch ex As Exception
									If fs IsNot Nothing Then fs.Close()
								End Try
							End If
						End If

					' Indexes 4 to 10 use LoadCustomImage, which gives the same results as the
					' inline code for 0 to 3: Nothing for an empty, missing or unreadable path,
					' and an open stream behind a successful image.
					Case 4 : img = LoadCustomImage(CustomImageCondition4)
					Case 5 : img = LoadCustomImage(CustomImageCondition5)
					Case 6 : img = LoadCustomImage(CustomImageCondition6)
					Case 7 : img = LoadCustomImage(CustomImageCondition7)
					Case 8 : img = LoadCustomImage(CustomImageCondition8)
					Case 9 : img = LoadCustomImage(CustomImageCondition9)
					Case 10 : img = LoadCustomImage(CustomImageCondition10)

				End Select

		End Select
		' Assigning to the function name sets the return value. This single exit hands back
		' whichever image, or Nothing, the branches left in img.
		GetImage = img
	End Function

	''' <summary>
	''' Loads a custom image file the same way as the cases above. Returns Nothing for an
	''' empty, missing or unreadable path.
	''' </summary>
	Private Function LoadCustomImage(ByVal path As String) As System.Drawing.Image
		' File.Exists returns False for an empty path anyway. The explicit test also covers
		' Nothing, since Visual Basic treats Nothing as equal to "".
		If path = "" OrElse Not IO.File.Exists(path) Then Return Nothing
		Dim fs As FileStream = Nothing
		Try
			fs = New FileStream(path, FileMode.Open, FileAccess.Read)
			' The stream is not closed on this path, so the returned image keeps the file open
			' while it reads from it.
			Return System.Drawing.Image.FromStream(fs)
		Catch ex As Exception
			' Only a failed open or decode reaches here. The stream is closed if it was opened,
			' and the caller receives Nothing rather than an exception.
			If fs IsNot Nothing Then fs.Close()
			Return Nothing
		End Try
	End Function
End Class
