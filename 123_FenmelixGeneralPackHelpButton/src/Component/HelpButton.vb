' A clickable icon control that shows or hides a floating help panel holding user-authored text. A
' click first makes sure the add-on's registration is initialized, and it toggles the panel only
' when the registration check passes. A right-click builds a context menu for the online manual
' and the About window. The panel is created lazily on first access and placed in the nearest
' ancestor that is not a Fenmelix control, or is a MagicPanel, with offsets gathered on the way
' up. It takes its colors, font and text from this control's properties at that moment, and
' clicking the panel hides it again.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Act.Shared.ComponentModel
Imports Fenmelix.AlleVo

Namespace Component
<Designer(GetType(ControlDesigner)), LayoutToolboxItemFriendlyNameAttribute(), ToolboxItemFilter("Standard"), CustomControlAttribute(True)> _
Public Class HelpButton

    Private _HelpPanel As AutosizeHelpPanel
    Private _HelpText As String
    Private _textFont As New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Private _HelpBackgroundColor As System.Drawing.Color = Color.LightYellow
    Private _TextForeColor As System.Drawing.Color = Color.Black
    Private _HelpWindowPos As Position = Position.TopRight

    Public Enum Position
        BottomLeft
        BottomRight
        TopLeft
        TopRight
        MiddleLeft
        MiddleRight
    End Enum

    Public Sub New()
        MyBase.New()
        MyBase.BackColor = Color.Transparent
        ' The resource name is the assembly's simple name plus ".help.gif": a full name such as
        ' "MyLib, Culture=neutral" splits on commas to "MyLib", so the stream looked up is
        ' "MyLib.help.gif".
        Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().FullName.Split(New Char() {","c})(0) + ".help.gif"))
        Cursor = Cursors.Hand
    End Sub

    Private Sub HelpButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        ' Registration is set up only on first use, and the two steps run in this order before any
        ' registration check is read.
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If

        ' Unless this check returns True the click does nothing, so the panel is neither created
        ' nor toggled.
        If Not ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days Then
            Exit Sub
        End If

        If Not HelpPanel.Visible Then
            HelpPanel.Visible = True
        Else
            HelpPanel.Visible = False
        End If
    End Sub


    Public ReadOnly Property Version() As String
        Get
            Return ThisAddon.Version
        End Get
    End Property


    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "HelpButton"
        End Get
    End Property
    ''' <summary>
    ''' Climbs the parent chain while the parent's type name contains "Fenmelix" but not
    ''' "MagicPanel", adding each such parent's Left and Top to the ByRef offsets. The parent where
    ''' it stops is returned without its own position added. Example: a button inside a Fenmelix
    ''' panel at Left 10, Top 20 on a form gives offsets 10 and 20 and returns the form.
    ''' </summary>
    Private Function GetFirstNonFenmelixParent(ByVal Ctrl As Control, ByRef horOffset As Integer, ByRef vertOffset As Integer) As Control
        If Ctrl.Parent.GetType().ToString().IndexOf("Fenmelix") > -1 Then
            If Ctrl.Parent.GetType().ToString().IndexOf("MagicPanel") = -1 Then
                horOffset += Ctrl.Parent.Left
                vertOffset += Ctrl.Parent.Top
                Return Me.GetFirstNonFenmelixParent(Ctrl.Parent, horOffset, vertOffset)
            Else
                Return Ctrl.Parent
            End If
        Else

            Return Ctrl.Parent
        End If
    End Function

    Public ReadOnly Property HelpPanel() As AutosizeHelpPanel
        Get

            ' The panel is built only once, so later changes to HelpText, the colors, the font or
            ' the position do not reach a panel that already exists.
            If _HelpPanel Is Nothing Then
                Dim horOffset, vertOffset As Integer
                Dim parent As Control = GetFirstNonFenmelixParent(Me, horOffset, vertOffset)
                _HelpPanel = New AutosizeHelpPanel(Me, _HelpWindowPos, horOffset, vertOffset)
                _HelpPanel.BackgroundColor = HelpBackgroundColor
                _HelpPanel.TextFont = TextFont
                _HelpPanel.TextForeColor = TextForeColor
                _HelpPanel.Cursor = Cursors.Hand
                ' In VB a Nothing string compares equal to String.Empty, so an unset HelpText is
                ' replaced too, and the placeholder is stored back into the property.
                If HelpText = String.Empty Then HelpText = "(No help text found)"
                _HelpPanel.Settext(HelpText)
                parent.Controls.Add(_HelpPanel)
                ' Both the foreground panel and the label get the handler, so a click anywhere on
                ' the visible text hides the panel.
                AddHandler _HelpPanel.pnForeground.Click, AddressOf HelpPanel_Click
                AddHandler _HelpPanel.lbText.Click, AddressOf HelpPanel_Click
                ' The panel starts hidden and is raised to the top of its container's z-order so
                ' that it draws over sibling controls when shown.
                _HelpPanel.Visible = False
                _HelpPanel.BringToFront()
            End If
            Return _HelpPanel
        End Get
    End Property

    Private Sub HelpPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _HelpPanel.Visible = False
    End Sub

    <Category("Behavior"), Editor(GetType(System.ComponentModel.Design.MultilineStringEditor), GetType(System.Drawing.Design.UITypeEditor)), DisplayName("Help Text"), Description("The text displayed when the icon is clicked")> Public Property HelpText() As String
        Get
            Return _HelpText
        End Get
        Set(ByVal Value As String)
            _HelpText = Value
        End Set
    End Property

    <Category("Appearance"), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "LightYellow")> Public Property HelpBackgroundColor() As System.Drawing.Color
        Get
            Return _HelpBackgroundColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _HelpBackgroundColor = Value
        End Set
    End Property

    <Category("Behavior"), DisplayName("Position"), Description("The position of the help window when opened (relative to the help button).")> Public Property HelpWindowPos() As Position
        Get
            Return _HelpWindowPos
        End Get
        Set(ByVal Value As Position)
            _HelpWindowPos = Value
        End Set
    End Property

    <Category("Appearance"), DisplayName("ForeColor")> Public Property TextForeColor() As System.Drawing.Color
        Get
            Return _TextForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _TextForeColor = Value
        End Set
    End Property

    <Category("Appearance"), DisplayName("Font")> Public Property TextFont() As System.Drawing.Font
        Get
            Return _textFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            _textFont = Value
        End Set
    End Property

    Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
        Return False

    End Function

    Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
        Return False

    End Function

    Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
        Return False

    End Function
    Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The previous menu is disposed and a new one built on every right-click, so handlers are
        ' attached only to the current items.
        If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuSep = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem

        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.mnuSep, Me.mnuAbout})

        Me.mnuOnlineHelp.Index = 0
        Me.mnuOnlineHelp.Text = "Online help"

        Me.mnuSep.Index = 1
        Me.mnuSep.Text = "-"

        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About..."

        AddHandler Me.mnuOnlineHelp.Click, AddressOf OnlineHelp
        AddHandler Me.mnuAbout.Click, AddressOf Register


        ' The mouse coordinates are already relative to this control, which is the control passed
        ' as the menu's owner.
        ContextMenu1.Show(Me, New Point(e.X, e.Y))
    End Sub

    Private Sub OnlineHelp(ByVal sender As Object, ByVal e As EventArgs)
        ThisAddon.OpenOnlineManual()
    End Sub

    Private Sub Register(ByVal sender As Object, ByVal e As EventArgs)
        ' This uses the same first-use initialization as the click handler, so About works even
        ' before the icon has been left-clicked.
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        ThisAddon.Registration.ShowAboutWindow()

    End Sub

    Private Sub HelpButton_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ShowMenu(sender, e)
        End If
    End Sub


    Private Sub HelpButton_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Keeps the control exactly the size of its image, whatever size the designer or the
        ' layout requests.
        Size = Image.Size
    End Sub
End Class
End Namespace
