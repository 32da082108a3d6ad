' Shows a user control that holds up to twenty company field descriptors and a set of appearance
' settings. When its handle is created it attaches a one-shot paint handler. On that first paint,
' if Field0 is still unset, it loads the database globals through Initialize_DBData (only if
' sDatabasePath is empty) and shows FrmFields so the user can pick fields. Once that first paint
' has run, assigning EditMode reopens FrmFields preloaded with the current fields and replaces
' them with the user's choice. The Resize handler enforces a minimum size and fits GroupBox1 and
' lblName to the control.
Imports Act.Framework.Companies
Imports Act.Framework.DBInterface
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging


Public Class ImgCtrl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Choice of what an image click does; it is kept in m_Behavior and read and written only
    ''' through the ImageClick property in this class.
    ''' </summary>
    Enum ImageClickBehavior
        InternalViewer
        DefaultImageProgram
    End Enum
    ''' <summary>
    ''' Default background is black; the BackgroundColor setter and the Load handler push this value
    ''' to GroupBox1, and the setter also pushes it to the control itself.
    ''' </summary>
    Dim m_Backcolor As Color = System.Drawing.Color.Black

    Dim m_TitleForeColor As Color = System.Drawing.Color.White

    Dim m_ControlForeColor As Color = System.Drawing.Color.White

    ''' <summary>
    ''' Default title font is 8.5-point bold; it is only stored and returned through TitleFont, and
    ''' no child control here is assigned it.
    ''' </summary>
    Dim m_TitleFont As Font = New Font("Microsoft Sans Serif", 8.5!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))

    Dim m_ControlFont As Font = New Font("Microsoft Sans Serif", 8.5!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))

    Dim m_Behavior As ImageClickBehavior

    ''' <summary>
    ''' Twenty slots, indices 0 to 19, which back Field0 through Field19, matching cMaxFields in
    ''' Module1. A slot holding Nothing means no field is assigned, and Field0 being Nothing is what
    ''' triggers the field-picking dialog on first paint.
    ''' </summary>
    Dim m_Fields(19) As CompanyFieldDescriptor

    ''' <summary>
    ''' Set to True only inside Control_Paint, just before the field-picking dialog is shown.
    ''' </summary>
    Dim m_initialized As Boolean = False
    ''' <summary>
    ''' Gate for EditMode: it is reset to False when the handle is created and becomes True once
    ''' Control_Paint has run, so the edit dialog can only open after the first paint.
    ''' </summary>
    Dim Painted As Boolean
    Dim m_UseFieldName As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Clamps the control to at least 167 by 144 pixels. Assigning Width or Height here raises
    ''' Resize again, and on that pass the values already meet the minimum. GroupBox1 is made 5
    ''' pixels taller than the control, and lblName is made 5 narrower and 20 shorter. For a 200 by
    ''' 150 control this gives a 200 by 155 group box and a 195 by 130 label. Any exception from
    ''' sizing the children is discarded.
    ''' </summary>
    Private Sub ImgCtrl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Width < 167 Then Width = 167
        If Height < 144 Then Height = 144
        Try
            GroupBox1.Width = Width
            GroupBox1.Height = Height + 5
            lblName.Width = Width - 5
            lblName.Height = Height - 20
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Setting this updates the stored color, GroupBox1 and the control's own BackColor in one
    ''' step.
    ''' </summary>
    <Category("Appearance"), Description("The background color used to display text and graphics in the control.")> _
    Public Property [BackgroundColor]() As Color
        Get
            Return m_Backcolor
        End Get
        Set(ByVal Value As Color)
            m_Backcolor = Value
            GroupBox1.BackColor = [BackgroundColor]
            Me.BackColor = [BackgroundColor]
        End Set
    End Property

    <Category("Appearance"), Description("The color used to display the title.")> _
    Public Property [TitleForeColor]() As Color
        Get
            Return m_TitleForeColor
        End Get
        Set(ByVal Value As Color)
            m_TitleForeColor = Value
        End Set
    End Property

    <Category("Appearance"), Description("The font used to display the title.")> _
    Public Property [TitleFont]() As Font
        Get
            Return m_TitleFont
        End Get
        Set(ByVal Value As Font)
            m_TitleFont = Value
        End Set
    End Property

    ''' <summary>
    ''' Besides storing the color, the setter applies it to lblName right away; Load applies it
    ''' again.
    ''' </summary>
    <Category("Appearance"), Description("The color used to display text and graphics in the control.")> _
    Public Property [ControlForeColor]() As Color
        Get
            Return m_ControlForeColor
        End Get
        Set(ByVal Value As Color)
            m_ControlForeColor = Value
            lblName.ForeColor = [ControlForeColor]
        End Set
    End Property

    <Category("Appearance"), Description("The font used to display the title.")> _
    Public Property [ControlFont]() As Font
        Get
            Return m_ControlFont
        End Get
        Set(ByVal Value As Font)
            m_ControlFont = Value
        End Set
    End Property

    <Category("Behavior"), Description("The font used to display the title.")> _
    Public Property [ImageClick]() As ImageClickBehavior
        Get
            Return m_Behavior
        End Get
        Set(ByVal Value As ImageClickBehavior)
            m_Behavior = Value
        End Set
    End Property

    <Category("Behavior"), Description("Whether or not to display the field name as title for the image if no other title is set.")> _
    Public Property [UseFieldName]() As Boolean
        Get
            Return m_UseFieldName
        End Get
        Set(ByVal Value As Boolean)
            m_UseFieldName = Value
        End Set
    End Property

    ''' <summary>
    ''' Copies the stored fore color to lblName and the stored background to GroupBox1; the
    ''' control's own BackColor is set only by the BackgroundColor setter.
    ''' </summary>
    Private Sub ImgCtrl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblName.ForeColor = [ControlForeColor]
        GroupBox1.BackColor = [BackgroundColor]
    End Sub

    ''' <summary>
    ''' Each FieldN property reads and writes slot N of m_Fields by fixed index, so Field0 maps to
    ''' slot 0 and Field19 to slot 19. Only Field0 also decides whether the first paint prompts for
    ''' fields.
    ''' </summary>
    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field0() As CompanyFieldDescriptor
        Get
            Return m_Fields(0)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(0) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field1() As CompanyFieldDescriptor
        Get
            Return m_Fields(1)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(1) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field2() As CompanyFieldDescriptor
        Get
            Return m_Fields(2)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(2) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field3() As CompanyFieldDescriptor
        Get
            Return m_Fields(3)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(3) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field4() As CompanyFieldDescriptor
        Get
            Return m_Fields(4)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(4) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field5() As CompanyFieldDescriptor
        Get
            Return m_Fields(5)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(5) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field6() As CompanyFieldDescriptor
        Get
            Return m_Fields(6)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(6) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field7() As CompanyFieldDescriptor
        Get
            Return m_Fields(7)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(7) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field8() As CompanyFieldDescriptor
        Get
            Return m_Fields(8)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(8) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field9() As CompanyFieldDescriptor
        Get
            Return m_Fields(9)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(9) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field10() As CompanyFieldDescriptor
        Get
            Return m_Fields(10)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(10) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field11() As CompanyFieldDescriptor
        Get
            Return m_Fields(11)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(11) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field12() As CompanyFieldDescriptor
        Get
            Return m_Fields(12)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(12) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field13() As CompanyFieldDescriptor
        Get
            Return m_Fields(13)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(13) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field14() As CompanyFieldDescriptor
        Get
            Return m_Fields(14)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(14) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field15() As CompanyFieldDescriptor
        Get
            Return m_Fields(15)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(15) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field16() As CompanyFieldDescriptor
        Get
            Return m_Fields(16)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(16) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field17() As CompanyFieldDescriptor
        Get
            Return m_Fields(17)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(17) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field18() As CompanyFieldDescriptor
        Get
            Return m_Fields(18)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(18) = Value
        End Set
    End Property

    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Field19() As CompanyFieldDescriptor
        Get
            Return m_Fields(19)
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            m_Fields(19) = Value
        End Set
    End Property

    ''' <summary>
    ''' Private wrapper over m_initialized; Control_Paint is the only code that sets it.
    ''' </summary>
    <Category("Data"), EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Private Property IsInitialized() As Boolean
        Get
            Return m_initialized
        End Get
        Set(ByVal Value As Boolean)
            m_initialized = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs once after each handle creation. It prompts for fields only when Field0 is Nothing and
    ''' marks the control as painted either way.
    ''' </summary>
    Private Sub Control_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The handler removes itself first, so paints raised while the modal dialog is open do not
        ' run this logic again.
        RemoveHandler Me.Paint, AddressOf Control_Paint
        If Field0 Is Nothing Then
            IsInitialized = True
            Dim a As Integer
            ' Registry data is loaded into the module globals only while sDatabasePath is empty,
            ' so later controls reuse what the first one loaded.
            If sDatabasePath = "" Then Initialize_DBData()
            Dim FM As New FrmFields
            Dim result As DialogResult = FM.ShowDialog()

            ' 1 is the value of DialogResult.OK. The returned fields are copied into slots 0 up to
            ' their upper bound, so ReturnedFields must hold at most 20 entries; slots past its
            ' length keep whatever they held.
            If result = 1 Then
                For a = 0 To FM.ReturnedFields.GetUpperBound(0)
                    m_Fields(a) = FM.ReturnedFields(a)
                Next a
            End If
            FM.Dispose()
        End If
        ' Set even when no dialog was shown, so EditMode works on controls that already had
        ' fields.
        Painted = True
    End Sub

    ''' <summary>
    ''' A recreated handle resets Painted and reattaches the paint handler, so the first-paint check
    ''' runs again for the new handle.
    ''' </summary>
    Private Sub ImgCtrl_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleCreated
        Painted = False
        AddHandler Me.Paint, AddressOf Control_Paint
    End Sub

    ''' <summary>
    ''' Any assigned value, True or False, opens the field editor, but only after the first paint;
    ''' the getter has no body and returns the default False.
    ''' </summary>
    Property EditMode() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)
            If Painted = True Then
                Dim a As Integer
                ' Passes the current slots so the dialog starts from the existing selection.
                Dim FM As New FrmFields(m_Fields)
                Dim result As DialogResult = FM.ShowDialog()
                If result = 1 Then
                    For a = 0 To FM.ReturnedFields.GetUpperBound(0)
                        m_Fields(a) = FM.ReturnedFields(a)
                    Next a
                    ' Clears every slot after the returned ones so removed fields do not linger.
                    ' For example, 3 returned fields fill slots 0 to 2 and set 3 to 19 to Nothing.
                    ' An empty result has an upper bound of -1, which skips the first loop and
                    ' clears all twenty slots.
                    For a = FM.ReturnedFields.GetUpperBound(0) + 1 To m_Fields.GetUpperBound(0)
                        m_Fields(a) = Nothing
                    Next a

                End If
                FM.Dispose()
            End If
        End Set
    End Property

End Class
