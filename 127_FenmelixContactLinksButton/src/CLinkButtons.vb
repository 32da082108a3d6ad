Imports System.ComponentModel

''' <summary>
''' User control holding three buttons: Go across the full width on top, Back and Browse side by
''' side below. Every appearance setter and every resize rebuilds all three from the stored
''' fields.
''' </summary>
Public Class CLinkButtons

    ''' <summary>
    ''' InitializeComponent builds the buttons and sets the default 112x48 size; that size
    ''' change runs the Resize handler, which rebuilds them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Clears every child control and creates fresh buttons, so anything set directly on the
    ''' old ones is lost; a new Go button starts enabled until ContactChanged runs again.
    ''' Caption, flat style, back and fore colour and font are applied here.
    ''' </summary>
    Private Sub CreateButtons()
        'nuke them...
        Me.Controls.Clear()
        If Me.btnDummyGo IsNot Nothing Then Me.btnDummyGo.Dispose()
        If Me.btnDummyBack IsNot Nothing Then Me.btnDummyBack.Dispose()
        If Me.btnDummyBrowse IsNot Nothing Then Me.btnDummyBrowse.Dispose()
        'and recreate them
        Me.btnDummyGo = New System.Windows.Forms.Button
        Me.btnDummyBack = New System.Windows.Forms.Button
        Me.btnDummyBrowse = New System.Windows.Forms.Button

        '
        'btnDummyGo
        '
        Me.btnDummyGo.Location = New System.Drawing.Point(0, 0)
        Me.btnDummyGo.Name = "btnDummyGo"
        ' Go spans the full width. Rows are 23 px tall with a 1 px gap, so Go covers y 0 to 22
        ' and Back and Browse cover y 24 to 46.
        Me.btnDummyGo.Size = New System.Drawing.Size(Me.Size.Width, 23)
        Me.btnDummyGo.TabIndex = 0
        ' Caption, style and colour come from the stored fields, so a rebuild keeps designer
        ' settings.
        Me.btnDummyGo.Text = m_GoButtonText
        Me.btnDummyGo.FlatStyle = m_GoFlatStyle
        Me.btnDummyGo.BackColor = m_GoBackColor
        Me.btnDummyGo.ForeColor = m_GoForeColor
        Me.btnDummyGo.Font = m_GoFont

        '
        'btnDummyBack
        '

        Me.btnDummyBack.Location = New System.Drawing.Point(0, 24)
        Me.btnDummyBack.Name = "btnDummyBack"
        ' Width / 2 is floating division converted to Integer, rounding halves to even: width
        ' 112 gives 56, width 73 gives 36.5, stored as 36.
        Me.btnDummyBack.Size = New System.Drawing.Size(Me.Size.Width / 2, 23)
        Me.btnDummyBack.TabIndex = 1
        Me.btnDummyBack.Text = m_BackButtonText
        Me.btnDummyBack.FlatStyle = m_BackFlatStyle
        Me.btnDummyBack.BackColor = m_BackBackColor
        Me.btnDummyBack.ForeColor = m_BackForeColor
        Me.btnDummyBack.Font = m_BackFont
        '
        'btnDummyBrowse
        '
        Me.btnDummyBrowse.Location = New System.Drawing.Point(Me.Size.Width / 2, 24)
        ' Browse starts where Back ends; with width 112 it covers x 56 to 111.
        Me.btnDummyBrowse.Name = "btnDummyBrowse"
        Me.btnDummyBrowse.Size = New System.Drawing.Size(Me.Size.Width / 2, 23)
        Me.btnDummyBrowse.TabIndex = 2
        Me.btnDummyBrowse.Text = m_BrowseButtonText
        Me.btnDummyBrowse.FlatStyle = m_BrowseFlatStyle
        Me.btnDummyBrowse.BackColor = m_BrowseBackColor
        Me.btnDummyBrowse.ForeColor = m_BrowseForeColor
        Me.btnDummyBrowse.Font = m_BrowseFont

        'and add them to the control
        Me.Controls.Add(Me.btnDummyBrowse)
        Me.Controls.Add(Me.btnDummyBack)
        ' The buttons do not overlap, so add order does not change the picture; tab order
        ' follows TabIndex.
        Me.Controls.Add(Me.btnDummyGo)
    End Sub


#Region " Private variables "
    ''' <summary>
    ''' Defaults are used until a designer changes them, and they feed CreateButtons on every
    ''' rebuild.
    ''' </summary>
    Private m_GoButtonText As [String] = "GO"
    Private m_GoFlatStyle As System.Windows.Forms.FlatStyle = System.Windows.Forms.FlatStyle.Standard
    Private m_GoBackColor As System.Drawing.Color = System.Drawing.SystemColors.Control
    Private m_GoForeColor As System.Drawing.Color = System.Drawing.SystemColors.ControlText
    ''' <summary>
    ''' Each button holds its own 8.5 pt Font instance.
    ''' </summary>
    Private m_GoFont As System.Drawing.Font = New Font("Microsoft Sans Serif", 8.5!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

    Private m_BackButtonText As [String] = "Back"
    Private m_BackFlatStyle As System.Windows.Forms.FlatStyle = System.Windows.Forms.FlatStyle.Standard
    Private m_BackBackColor As System.Drawing.Color = System.Drawing.SystemColors.Control
    Private m_BackForeColor As System.Drawing.Color = System.Drawing.SystemColors.ControlText
    Private m_BackFont As System.Drawing.Font = New Font("Microsoft Sans Serif", 8.5!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

    Private m_BrowseButtonText As [String] = "..."
    Private m_BrowseFlatStyle As System.Windows.Forms.FlatStyle = System.Windows.Forms.FlatStyle.Standard
    Private m_BrowseBackColor As System.Drawing.Color = System.Drawing.SystemColors.Control
    Private m_BrowseForeColor As System.Drawing.Color = System.Drawing.SystemColors.ControlText
    Private m_BrowseFont As System.Drawing.Font = New Font("Microsoft Sans Serif", 8.5!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

    ''' <summary>
    ''' Chosen through ControlKeyBehavior; the explicit values fix the number stored for each
    ''' member.
    ''' </summary>
    Public Enum CtrlBehavior
        CreateLookup = 0
        OpenContactWindow = 1
    End Enum

    Private m_CtrlBehavior As CtrlBehavior = CtrlBehavior.CreateLookup
    ''' <summary>
    ''' Each CLinkButtons instance keeps its own field name, read and written through Field.
    ''' </summary>
    Public m_field As String

#End Region

#Region " Go Properties "

    ''' <summary>
    ''' Incremented on each Resize call, nested ones included; never reset.
    ''' </summary>
    Private Count As Integer
    ''' <summary>
    ''' Enforces a 72 x 48 minimum; 48 fits both 23 px rows and the gap. Setting Width or Height
    ''' here raises Resize again before this call continues, so one undersized resize can
    ''' rebuild the buttons up to three times.
    ''' </summary>
    Private Sub CLinkButtons_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Me.Width < 72 Then Me.Width = 72
        If Me.Height < 48 Then Me.Height = 48
        Count += 1

        ' Any exception while rebuilding is discarded, so a resize never fails outward.
        Try
            CreateButtons()

            ' Repeats the sizes CreateButtons already set: width 112 gives Go 112, Back and
            ' Browse 56, and Browse at x 56.
            btnDummyGo.Width = Me.Width
            btnDummyBrowse.Width = Me.Width / 2
            btnDummyBack.Width = Me.Width / 2
            btnDummyBrowse.Left = Me.Width / 2
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Only stores the choice; unlike the appearance setters it does not rebuild the buttons.
    ''' </summary>
    <Description("The behavior when the control key is pressed while clicking the GO button."), _
       Category("Go Button"), _
       Editor(GetType(System.Drawing.Design.UITypeEditor), GetType(System.Drawing.Design.UITypeEditor))> _
       Public Property ControlKeyBehavior() As CtrlBehavior
        Get
            Return m_CtrlBehavior
        End Get
        Set(ByVal Value As CtrlBehavior)
            m_CtrlBehavior = Value
        End Set
    End Property

#Region " GoB_Text "
    ''' <summary>
    ''' Gets or sets the Go button caption.
    ''' </summary>
    <Description("The caption of the Go button."), _
      Category("Go Button"), _
      Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property GoB_Text() As String
        Get
            Return m_GoButtonText
        End Get
        Set(ByVal Value As [String])
            ' The appearance setters all store the value, then rebuild all three buttons and
            ' discard any exception; the rebuild also resets Go to enabled.
            m_GoButtonText = Value

            Try
                CreateButtons()

            Catch ex As Exception
            End Try

        End Set
    End Property
#End Region

#Region "GoB_FlatStyle"
    ''' <summary>
    ''' Determines the display of a button when users move the mouse over the button and click
    ''' </summary>
    <Description("Determines the display of the control when users move the mouse over the control and click."), _
    Category("Go Button"), _
    Editor(GetType(System.Drawing.Design.UITypeEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property GoB_FlatStyle() As System.Windows.Forms.FlatStyle
        Get
            Return m_GoFlatStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.FlatStyle)
            m_GoFlatStyle = Value
            Try
                CreateButtons()
            Catch ex As Exception
            End Try
        End Set
    End Property
#End Region

#Region " GoB_BackColor "
    ''' <summary>
    ''' Gets or sets the background color used to display text and graphics in a control.
    ''' </summary>
    <Description("The background color used to display text and graphics in the control."), _
       Category("Go Button"), _
       Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
       Public Property GoB_BackColor() As System.Drawing.Color
        Get
            Return m_GoBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_GoBackColor = Value

            Try
                CreateButtons()
            Catch ex As Exception
            End Try
        End Set
    End Property
#End Region

#Region " GoB_ForeColor "
    ''' <summary>
    ''' Gets the foreground color used to display text and graphics in a control.
    ''' </summary>
    <Description("The foreground color used to display text and graphics in the control."), _
    Category("Go Button"), _
    Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property GoB_ForeColor() As System.Drawing.Color
        Get
            Return m_GoForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_GoForeColor = Value
            Try
                CreateButtons()
            Catch ex As Exception
            End Try

        End Set
    End Property
#End Region

#Region " GoB_Font "
    ''' <summary>
    ''' Gets or sets the font for the programmatic name of the control.
    ''' </summary>
    <Description("The foreground color used to display text and graphics in the control."), _
    Category("Go Button"), _
    Editor("System.Drawing.Design.FontEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property GoB_Font() As System.Drawing.Font
        Get
            Return m_GoFont
        End Get
        Set(ByVal value As System.Drawing.Font)
            m_GoFont = value
            Try
                CreateButtons()
            Catch ex As Exception
            End Try
        End Set
    End Property
#End Region
#End Region

#Region " Browse Properties "
    ''' <summary>
    ''' Gets the Browse button caption.
    ''' </summary>
    <Description("The caption of the Go button."), _
      Category("Browse Button"), _
      Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property BrowseB_Text() As String
        Get
            Return m_BrowseButtonText
        End Get
        Set(ByVal Value As [String])
            ' Same store-then-rebuild pattern; Browse changes also recreate Go and Back.
            m_BrowseButtonText = Value

            Try
                CreateButtons()
            Catch ex As Exception
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Determines the display of a button when users move the mouse over the button and click
    ''' </summary>
    <Description("Determines the display of the control when users move the mouse over the control and click."), _
     Category("Browse Button"), _
     Editor(GetType(System.Drawing.Design.UITypeEditor), GetType(System.Drawing.Design.UITypeEditor))> _
     Public Property BrowseB_FlatStyle() As System.Windows.Forms.FlatStyle
        Get
            Return m_BrowseFlatStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.FlatStyle)
            m_BrowseFlatStyle = Value



            Try
                CreateButtons()
            Catch ex As Exception
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the background color used to display text and graphics in a control.
    ''' </summary>
    <Description("The background color used to display text and graphics in the control."), _
      Category("Browse Button"), _
      Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
       Public Property BrowseB_BackColor() As System.Drawing.Color
        Get
            Return m_BrowseBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_BrowseBackColor = Value

            Try
                CreateButtons()
            Catch ex As Exception
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Gets the foreground color used to display text and graphics in a control.
    ''' </summary>
    <Description("The foreground color used to display text and graphics in the control."), _
    Category("Browse Button"), _
    Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property BrowseB_ForeColor() As System.Drawing.Color
        Get
            Return m_BrowseForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_BrowseForeColor = Value
            Try
                CreateButtons()
            Catch ex As Exception
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the font for the programmatic name of the control.
    ''' </summary>
    <Description("The foreground color used to display text and graphics in the control."), _
    Category("Browse Button"), _
    Editor("System.Drawing.Design.FontEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property BrowseB_Font() As System.Drawing.Font
        Get
            Return m_BrowseFont
        End Get
        Set(ByVal value As System.Drawing.Font)
            m_BrowseFont = value
            Try
                CreateButtons()
            Catch ex As Exception
            End Try
        End Set
    End Property

#End Region

#Region " Back Properties "
    ''' <summary>
    ''' Gets the back button caption.
    ''' </summary>
    <Description("The caption of the Go button."), _
       Category("Back Button"), _
       Editor("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property BackB_Text() As String
        Get
            Return m_BackButtonText
        End Get
        Set(ByVal Value As [String])
            m_BackButtonText = Value
            Try
                CreateButtons()
            Catch ex As Exception
            End Try
        End Set
    End Property

    <Description("Determines the display of the control when users move the mouse over the control and click."), _
     Category("Back Button"), _
     Editor(GetType(System.Drawing.Design.UITypeEditor), GetType(System.Drawing.Design.UITypeEditor))> _
     Public Property BackB_FlatStyle() As System.Windows.Forms.FlatStyle
        Get
            Return m_BackFlatStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.FlatStyle)
            m_BackFlatStyle = Value
            Try
                CreateButtons()
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the background color used to display text and graphics in a control.
    ''' </summary>
    <Description("The background color used to display text and graphics in the control."), _
      Category("Back Button"), _
      Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
      Public Property BackB_BackColor() As System.Drawing.Color
        Get
            Return m_BackBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_BackBackColor = Value
            Try
                CreateButtons()
            Catch ex As Exception
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Gets the foreground color used to display text and graphics in a control.
    ''' </summary>
    <Description("The foreground color used to display text and graphics in the control."), _
    Category("Back Button"), _
    Editor("System.Drawing.Design.ColorEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property BackB_ForeColor() As System.Drawing.Color
        Get
            Return m_BackForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_BackForeColor = Value
            Try
                CreateButtons()
            Catch ex As Exception
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the font for the programmatic name of the control.
    ''' </summary>
    <Description("The foreground color used to display text and graphics in the control."), _
    Category("Back Button"), _
    Editor("System.Drawing.Design.FontEditor, System.Drawing.Design", GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property BackB_Font() As System.Drawing.Font
        Get
            Return m_BackFont
        End Get
        Set(ByVal value As System.Drawing.Font)
            m_BackFont = value
            Try
                CreateButtons()
            Catch ex As Exception
            End Try
        End Set
    End Property
#End Region

#Region " Linked Field "
    ''' <summary>
    ''' Backed by the control's own m_field, so setting it on one control leaves the others alone.
    ''' </summary>
    Public Property Field() As String
        Get
            Return m_field
        End Get
        Set(ByVal Value As String)
            m_field = Value
        End Set
    End Property

#End Region
End Class
