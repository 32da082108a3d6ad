' Provides a Windows Forms user control that shows one picture and stores, for design-time setup,
' ten condition strings, an icon choice for each condition plus one for the no-match case, and a
' custom image path for each of those eleven cases. GetImage turns an icon choice into an Image.
' Built-in choices come from two image lists by fixed slot. Custom uses the Index argument, 0 for
' the no-match path and 1 to 10 for the condition paths, to pick which stored path to load from
' disk. The shown picture lives only in PictureBox1, which the Resize handler stretches to the
' control's size and, in the designer, fills from slot 3 of an image list. Right-button presses on
' the picture are passed on through PictureMouseDown.
#Region "Imports"

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel

#End Region

''' <summary>
''' Every public setting is a plain field behind a property, with no validation and no change
''' handling. Setting a condition, icon choice or path therefore changes nothing on screen. The
''' picture only changes when a caller gets an image from GetImage and assigns it to the Image
''' property.
''' </summary>
Public Class NotifierControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised only for right-button presses on the picture. The sender passed along is PictureBox1,
    ''' not this control. The mouse coordinates in e are relative to PictureBox1, whose size the
    ''' Resize handler keeps equal to this control's size.
    ''' </summary>
    Public Event PictureMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    ''' <summary>
    ''' InitializeComponent has to run before any other member is used, because PictureBox1 and both
    ''' image lists are reached through fields it sets up. GetImage also relies on this constructor
    ''' when it builds a throwaway instance just to take its image lists.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        '... Windows.Forms UserControl generated initialization code
        InitializeComponent()

        '... Add any UserControl initialization code after this point ...

    End Sub

    ''' <summary>
    ''' Values run from None = 0 to Custom = 7 in declaration order. GetImage maps each sized value
    ''' to slot 0, 1 or 2 of the 16 or 32 pixel list and returns Nothing for None. For Custom it
    ''' reads a file whose path depends on the Index argument.
    ''' </summary>
    Public Enum NotifierIcon
        None
        'Images from the Imagelist, 16x16
        Red16
        Green16
        Warning16
        'Images from the Imagelist, 32x32
        Red32
        Green32
        Warning32
        'Custom Files
        Custom
    End Enum

    ''' <summary>
    ''' Being Shared, one value is seen by every NotifierControl in the process rather than one per
    ''' control. It starts as Cancel, and no code in this class assigns it.
    ''' </summary>
    Public Shared dlgResult As DialogResult = DialogResult.Cancel

    Private m_File As String
    ''' <summary>
    ''' Has no backing field: the value is stored in PictureBox1, so reading it returns whatever is
    ''' currently displayed. In the designer that includes the slot 3 image that the Resize handler
    ''' assigns. Assigning Nothing clears the picture.
    ''' </summary>
    <Category("Appearance"), Description("The image that will be displayed on the face of the control."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property Image() As Image
        Get
            Return Me.PictureBox1.Image
        End Get
        Set(ByVal Value As Image)
            Me.PictureBox1.Image = Value
        End Set
    End Property

    ''' <summary>
    ''' The ten condition strings are kept exactly as given and default to Nothing. No code in this
    ''' class parses, checks or evaluates them, so their meaning depends entirely on the code that
    ''' reads them.
    ''' </summary>
    Private m_Condition1 As String
    <Category("Conditions"), Description("The first condition that will be evaluated."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property Condition1() As String
        Get
            Return Me.m_Condition1
        End Get
        Set(ByVal Value As String)
            Me.m_Condition1 = Value
        End Set
    End Property

    Private m_Condition2 As String
    <Category("Conditions"), Description("The second condition that will be evaluated."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property Condition2() As String
        Get
            Return Me.m_Condition2
        End Get
        Set(ByVal Value As String)
            Me.m_Condition2 = Value
        End Set
    End Property

    Private m_Condition3 As String
    <Category("Conditions"), Description("The third condition that will be evaluated."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property Condition3() As String
        Get
            Return Me.m_Condition3
        End Get
        Set(ByVal Value As String)
            Me.m_Condition3 = Value
        End Set
    End Property

    Private m_Condition4 As String
    <Category("Conditions"), Description("The fourth condition that will be evaluated."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property Condition4() As String
        Get
            Return Me.m_Condition4
        End Get
        Set(ByVal Value As String)
            Me.m_Condition4 = Value
        End Set
    End Property

    Private m_Condition5 As String
    <Category("Conditions"), Description("The fifth condition that will be evaluated."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property Condition5() As String
        Get
            Return Me.m_Condition5
        End Get
        Set(ByVal Value As String)
            Me.m_Condition5 = Value
        End Set
    End Property

    Private m_Condition6 As String
    <Category("Conditions"), Description("The sixth condition that will be evaluated."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property Condition6() As String
        Get
            Return Me.m_Condition6
        End Get
        Set(ByVal Value As String)
            Me.m_Condition6 = Value
        End Set
    End Property

    Private m_Condition7 As String
    <Category("Conditions"), Description("The seventh condition that will be evaluated."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property Condition7() As String
        Get
            Return Me.m_Condition7
        End Get
        Set(ByVal Value As String)
            Me.m_Condition7 = Value
        End Set
    End Property

    Private m_Condition8 As String
    <Category("Conditions"), Description("The eigth condition that will be evaluated."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property Condition8() As String
        Get
            Return Me.m_Condition8
        End Get
        Set(ByVal Value As String)
            Me.m_Condition8 = Value
        End Set
    End Property

    Private m_Condition9 As String
    <Category("Conditions"), Description("The ninth condition that will be evaluated."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property Condition9() As String
        Get
            Return Me.m_Condition9
        End Get
        Set(ByVal Value As String)
            Me.m_Condition9 = Value
        End Set
    End Property

    Private m_Condition10 As String
    <Category("Conditions"), Description("The tenth condition that will be evaluated."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property Condition10() As String
        Get
            Return Me.m_Condition10
        End Get
        Set(ByVal Value As String)
            Me.m_Condition10 = Value
        End Set
    End Property

    ''' <summary>
    ''' Each icon choice defaults to None (0), because enum fields start at zero, so an unset choice
    ''' makes GetImage return Nothing. When a choice is Custom, the caller must also pass the
    ''' matching Index so GetImage reads the right path: 0 for this no-match choice, N for
    ''' ImageConditionNMet.
    ''' </summary>
    Private m_IconNotMet As NotifierIcon
    <Category("Conditions"), Description("The image that will be displayed if no condition is met."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property ImageNoConditionMet() As NotifierIcon
        Get
            Return Me.m_IconNotMet
        End Get
        Set(ByVal Value As NotifierIcon)
            Me.m_IconNotMet = Value
        End Set
    End Property

    Private m_IconMet1 As NotifierIcon
    <Category("Conditions"), Description("The image that will be displayed if condition1 is met."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property ImageCondition1Met() As NotifierIcon
        Get
            Return Me.m_IconMet1
        End Get
        Set(ByVal Value As NotifierIcon)
            Me.m_IconMet1 = Value
        End Set
    End Property

    Private m_IconMet2 As NotifierIcon
    <Category("Conditions"), Description("The image that will be displayed if condition2 is met."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
     Public Overloads Property ImageCondition2Met() As NotifierIcon
        Get
            Return Me.m_IconMet2
        End Get
        Set(ByVal Value As NotifierIcon)
            Me.m_IconMet2 = Value
        End Set
    End Property

    Private m_IconMet3 As NotifierIcon
    <Category("Conditions"), Description("The image that will be displayed if condition3 is met."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property ImageCondition3Met() As NotifierIcon
        Get
            Return Me.m_IconMet3
        End Get
        Set(ByVal Value As NotifierIcon)
            Me.m_IconMet3 = Value
        End Set
    End Property

    Private m_IconMet4 As NotifierIcon
    <Category("Conditions"), Description("The image that will be displayed if condition4 is met."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property ImageCondition4Met() As NotifierIcon
        Get
            Return Me.m_IconMet4
        End Get
        Set(ByVal Value As NotifierIcon)
            Me.m_IconMet4 = Value
        End Set
    End Property

    Private m_IconMet5 As NotifierIcon
    <Category("Conditions"), Description("The image that will be displayed if condition5 is met."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property ImageCondition5Met() As NotifierIcon
        Get
            Return Me.m_IconMet5
        End Get
        Set(ByVal Value As NotifierIcon)
            Me.m_IconMet5 = Value
        End Set
    End Property

    Private m_IconMet6 As NotifierIcon
    <Category("Conditions"), Description("The image that will be displayed if condition6 is met."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property ImageCondition6Met() As NotifierIcon
        Get
            Return Me.m_IconMet6
        End Get
        Set(ByVal Value As NotifierIcon)
            Me.m_IconMet6 = Value
        End Set
    End Property

    Private m_IconMet7 As NotifierIcon
    <Category("Conditions"), Description("The image that will be displayed if condition7 is met."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property ImageCondition7Met() As NotifierIcon
        Get
            Return Me.m_IconMet7
        End Get
        Set(ByVal Value As NotifierIcon)
            Me.m_IconMet7 = Value
        End Set
    End Property

    Private m_IconMet8 As NotifierIcon
    <Category("Conditions"), Description("The image that will be displayed if condition8 is met."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property ImageCondition8Met() As NotifierIcon
        Get
            Return Me.m_IconMet8
        End Get
        Set(ByVal Value As NotifierIcon)
            Me.m_IconMet8 = Value
        End Set
    End Property

    Private m_IconMet9 As NotifierIcon
    <Category("Conditions"), Description("The image that will be displayed if condition9 is met."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property ImageCondition9Met() As NotifierIcon
        Get
            Return Me.m_IconMet9
        End Get
        Set(ByVal Value As NotifierIcon)
            Me.m_IconMet9 = Value
        End Set
    End Property

    Private m_IconMet10 As NotifierIcon
    <Category("Conditions"), Description("The image that will be displayed if condition10 is met."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Overloads Property ImageCondition10Met() As NotifierIcon
        Get
            Return Me.m_IconMet10
        End Get
        Set(ByVal Value As NotifierIcon)
            Me.m_IconMet10 = Value
        End Set
    End Property

    ''' <summary>
    ''' The path properties are read only when GetImage is called with Custom. An empty path, or one
    ''' naming a file that does not exist, gives Nothing rather than an error. VB treats Nothing as
    ''' equal to an empty string, so an unset path takes the same skip branch.
    ''' </summary>
    Private m_PathImageCustom0 As String
    <Category("Custom Images"), Description("The path of the custom image to use when no condition is met if ImageNoConditionMet is set to Custom."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Property CustomImageNone() As String
        Get
            Return Me.m_PathImageCustom0
        End Get
        Set(ByVal Value As String)
            Me.m_PathImageCustom0 = Value
        End Set
    End Property

    Private m_PathImageCustom1 As String
    <Category("Custom Images"), Description("The path of the custom image to use when Condition1 is met if ImageCondition1Met is set to Custom."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Property CustomImageCondition1() As String
        Get
            Return Me.m_PathImageCustom1
        End Get
        Set(ByVal Value As String)
            Me.m_PathImageCustom1 = Value
        End Set
    End Property

    Private m_PathImageCustom2 As String
    <Category("Custom Images"), Description("The path of the custom image to use when Condition2 is met if ImageCondition2Met is set to Custom."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Property CustomImageCondition2() As String
        Get
            Return Me.m_PathImageCustom2
        End Get
        Set(ByVal Value As String)
            Me.m_PathImageCustom2 = Value
        End Set
    End Property

    Private m_PathImageCustom3 As String
    <Category("Custom Images"), Description("The path of the custom image to use when Condition3 is met if ImageCondition3Met is set to Custom."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Property CustomImageCondition3() As String
        Get
            Return Me.m_PathImageCustom3
        End Get
        Set(ByVal Value As String)
            Me.m_PathImageCustom3 = Value
        End Set
    End Property

    Private m_PathImageCustom4 As String
    <Category("Custom Images"), Description("The path of the custom image to use when Condition4 is met if ImageCondition4Met is set to Custom."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Property CustomImageCondition4() As String
        Get
            Return Me.m_PathImageCustom4
        End Get
        Set(ByVal Value As String)
            Me.m_PathImageCustom4 = Value
        End Set
    End Property

    Private m_PathImageCustom5 As String
    <Category("Custom Images"), Description("The path of the custom image to use when Condition5 is met if ImageCondition5Met is set to Custom."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Property CustomImageCondition5() As String
        Get
            Return Me.m_PathImageCustom5
        End Get
        Set(ByVal Value As String)
            Me.m_PathImageCustom5 = Value
        End Set
    End Property

    Private m_PathImageCustom6 As String
    <Category("Custom Images"), Description("The path of the custom image to use when Condition6 is met if ImageCondition6Met is set to Custom."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Property CustomImageCondition6() As String
        Get
            Return Me.m_PathImageCustom6
        End Get
        Set(ByVal Value As String)
            Me.m_PathImageCustom6 = Value
        End Set
    End Property

    Private m_PathImageCustom7 As String
    <Category("Custom Images"), Description("The path of the custom image to use when Condition7 is met if ImageCondition7Met is set to Custom."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Property CustomImageCondition7() As String
        Get
            Return Me.m_PathImageCustom7
        End Get
        Set(ByVal Value As String)
            Me.m_PathImageCustom7 = Value
        End Set
    End Property

    Private m_PathImageCustom8 As String
    <Category("Custom Images"), Description("The path of the custom image to use when Condition8 is met if ImageCondition8Met is set to Custom."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Property CustomImageCondition8() As String
        Get
            Return Me.m_PathImageCustom8
        End Get
        Set(ByVal Value As String)
            Me.m_PathImageCustom8 = Value
        End Set
    End Property

    Private m_PathImageCustom9 As String
    <Category("Custom Images"), Description("The path of the custom image to use when Condition9 is met if ImageCondition9Met is set to Custom."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Property CustomImageCondition9() As String
        Get
            Return Me.m_PathImageCustom9
        End Get
        Set(ByVal Value As String)
            Me.m_PathImageCustom9 = Value
        End Set
    End Property

    Private m_PathImageCustom10 As String
    <Category("Custom Images"), Description("The path of the custom image to use when Condition10 is met if ImageCondition10Met is set to Custom."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Property CustomImageCondition10() As String
        Get
            Return Me.m_PathImageCustom10
        End Get
        Set(ByVal Value As String)
            Me.m_PathImageCustom10 = Value
        End Set
    End Property

    ''' <summary>
    ''' The flag is kept in m_Monitor and returned unchanged. Nothing in this class reads it, so any
    ''' effect it has comes from code that queries the property.
    ''' </summary>
    Private m_Monitor As Boolean
    <Category("Behavior"), Description("Indicates whether the bound field is permanently monitored to adjust the notifier image."), Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(Drawing.Design.UITypeEditor))> _
    Public Property DoNotMonitorField() As Boolean
        Get
            Return Me.m_Monitor
        End Get
        Set(ByVal Value As Boolean)
            Me.m_Monitor = Value
        End Set
    End Property

    ''' <summary>
    ''' Friend, so it is callable from anywhere in the same assembly. The result comes from one of
    ''' three sources: a fixed slot of imgList16 or imgList32, a file on disk for Custom, or
    ''' Nothing. The Index argument matters only for Custom. A new Image object is decoded on every
    ''' Custom call, even when the path has not changed.
    ''' </summary>
    Friend Function GetImage(ByVal NotifierIcon As NotifierControl.NotifierIcon, ByVal Index As Integer) As Drawing.Image
        Dim img As Image

        ' If imgList16 has no Container, a fresh NotifierControl is built and both of its image
        ' lists are taken over. The slot lookups below then have populated lists to read from.
        ' Only imgList16 is tested, yet both lists are replaced together.
        If Me.imgList16.Container Is Nothing Then
            With New NotifierControl
                Me.imgList16 = .imgList16
                Me.imgList32 = .imgList32
            End With
        End If

        ' Index is ignored for every choice except Custom. For example, GetImage(Green32, 5)
        ' returns imgList32.Images(1). None, and any integer outside the enum cast to
        ' NotifierIcon, matches no case and leaves img as Nothing.
        Select Case NotifierIcon
            Case NotifierControl.NotifierIcon.Red16
                img = Me.imgList16.Images(0)

            Case NotifierControl.NotifierIcon.Green16
                img = Me.imgList16.Images(1)

            Case NotifierControl.NotifierIcon.Warning16
                img = Me.imgList16.Images(2)

            Case NotifierControl.NotifierIcon.Red32
                img = Me.imgList32.Images(0)

            Case NotifierControl.NotifierIcon.Green32
                img = Me.imgList32.Images(1)

            Case NotifierControl.NotifierIcon.Warning32
                img = Me.imgList32.Images(2)

            ' Index 0 reads CustomImageNone and Index 1 to 10 read CustomImageCondition1 to
            ' CustomImageCondition10. Any other Index, such as 11 or -1, matches no inner case and
            ' returns Nothing.
            Case NotifierControl.NotifierIcon.Custom
                Select Case Index
                    Case 0
                        ' Cases 0 to 3 do inline the same steps that LoadCustomImage does for
                        ' cases 4 to 10. They skip an empty path, check that the file exists, open
                        ' it read-only and decode it.
                        If Me.CustomImageNone <> "" Then
                            Dim fs As System.IO.FileStream
                            Dim fi As New IO.FileInfo(Me.CustomImageNone)

                            If fi.Exists = True Then
                                Try
                                    ' On success the stream stays open and is not stored anywhere.
                                    ' Image.FromStream needs its source stream to remain available
                                    ' for as long as the decoded image is in use.
                                    fs = New System.IO.FileStream(Me.CustomImageNone, IO.FileMode.Open, IO.FileAccess.Read)
                                    img = Image.FromStream(fs)

                                Catch ex As Exception
                                    ' Lands here when the file cannot be opened or its bytes do
                                    ' not decode as an image. The stream is closed if it was
                                    ' opened, and img stays Nothing, so the caller gets no image
                                    ' instead of an exception.
                                    If Not fs Is Nothing Then fs.Close()

                                End Try
                            End If
                        End If
                    Case 1
                        If Me.CustomImageCondition1 <> "" Then
                            Dim fs As System.IO.FileStream
                            Dim fi As New IO.FileInfo(Me.CustomImageCondition1)

                            If fi.Exists = True Then
                                Try
                                    fs = New System.IO.FileStream(Me.CustomImageCondition1, IO.FileMode.Open, IO.FileAccess.Read)
                                    img = Image.FromStream(fs)

                                Catch ex As Exception
                                    If Not fs Is Nothing Then fs.Close()

                                End Try
                            End If
                        End If

                    Case 2
                        If Me.CustomImageCondition2 <> "" Then
                            Dim fs As System.IO.FileStream
                            Dim fi As New IO.FileInfo(Me.CustomImageCondition2)

                            If fi.Exists = True Then
                                Try
                                    fs = New System.IO.FileStream(Me.CustomImageCondition2, IO.FileMode.Open, IO.FileAccess.Read)
                                    img = Image.FromStream(fs)

                                Catch ex As Exception
                                    If Not fs Is Nothing Then fs.Close()

                                End Try
                            End If
                        End If

                    Case 3
                        If Me.CustomImageCondition3 <> "" Then
                            Dim fs As System.IO.FileStream
                            Dim fi As New IO.FileInfo(Me.CustomImageCondition3)

                            If fi.Exists = True Then
                                Try
                                    fs = New System.IO.FileStream(Me.CustomImageCondition3, IO.FileMode.Open, IO.FileAccess.Read)
                                    img = Image.FromStream(fs)

                                Catch ex As Exception
                                    If Not fs Is Nothing Then fs.Close()
                                End Try
                            End If
                        End If

                    Case 4
                        ' Example: a caller whose ImageCondition4Met is Custom passes Custom and
                        ' 4, and the file at CustomImageCondition4 is decoded. If that path is
                        ' empty or the file is absent, the result is Nothing.
                        img = LoadCustomImage(Me.CustomImageCondition4)
                    Case 5
                        img = LoadCustomImage(Me.CustomImageCondition5)
                    Case 6
                        img = LoadCustomImage(Me.CustomImageCondition6)
                    Case 7
                        img = LoadCustomImage(Me.CustomImageCondition7)
                    Case 8
                        img = LoadCustomImage(Me.CustomImageCondition8)
                    Case 9
                        img = LoadCustomImage(Me.CustomImageCondition9)
                    Case 10
                        img = LoadCustomImage(Me.CustomImageCondition10)
                End Select
        End Select

        ' Nothing is an ordinary result here, not a failure signal. Assigning it to the Image
        ' property clears the picture.
        Return img
    End Function

    ''' <summary>
    ''' Returns the decoded image, or Nothing when the path is empty or Nothing, the file does not
    ''' exist, or opening or decoding throws. AndAlso stops FileInfo from being built for an empty
    ''' path, which would otherwise throw before the Try block is reached.
    ''' </summary>
    Private Function LoadCustomImage(ByVal Path As String) As Image
        Dim img As Image = Nothing
        If Path <> "" AndAlso New IO.FileInfo(Path).Exists Then
            Dim fs As System.IO.FileStream = Nothing
            Try
                fs = New System.IO.FileStream(Path, IO.FileMode.Open, IO.FileAccess.Read)
                ' As in the inline cases, the stream is left open after a successful decode,
                ' because the returned image depends on it.
                img = Image.FromStream(fs)
            Catch ex As Exception
                If Not fs Is Nothing Then fs.Close()
            End Try
        End If
        Return img
    End Function

    ''' <summary>
    ''' Left and middle presses end here without being passed on; only the right button reaches
    ''' PictureMouseDown listeners.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            RaiseEvent PictureMouseDown(sender, e)
        End If
    End Sub

    Private Sub NotifierControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Runs on every resize so the picture area always matches the control's size, whether the
        ' size is set in the designer or at run time.
        Me.PictureBox1.Size = Me.Size

        ' Only in the designer, the picture is replaced by slot 3 of an image list, chosen by
        ' size. Both sides at least 32 pixels select the 32 pixel list; otherwise the 16 pixel
        ' list is used. For example, 32 by 32 gives imgList32.Images(3), while 40 by 20 falls back
        ' to imgList16.Images(3). At run time the displayed image is left alone.
        If Me.DesignMode Then
            If Me.PictureBox1.Width > 31 AndAlso Me.PictureBox1.Height > 31 Then
                Me.PictureBox1.Image = Me.imgList32.Images(3)
            Else
                Me.PictureBox1.Image = Me.imgList16.Images(3)
            End If
        End If
    End Sub

End Class
