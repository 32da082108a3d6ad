' Provides a layout tab control that, at run time, runs a registration check on every click and
' offers a right-click menu with help and about entries. The click handler and the About item both
' go through Register, which creates and initializes ThisAddon.Registration on first use before
' showing the about window. When the window handle is created, the control fills an image list
' with 16×16 solid colour swatches. It assigns that list through an ImageList property whose
' setter only accepts values while a private flag is raised. A companion designer strips many
' properties from the designer's property grid and routes every design-time mouse hit to the
' control.
#Region "Imports"
Imports System
Imports System.Collections
Imports Act.Shared.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports Fenmelix.AlleVo
#End Region

Namespace Component

''' <summary>
''' The Designer attribute ties this control to ControlDesigner below, which supplies its
''' design-time property filtering and hit testing.
''' </summary>
<System.ComponentModel.Designer(GetType(ControlDesigner)), LayoutToolboxItemFriendlyName, System.ComponentModel.ToolboxItemFilter("Standard"), Tabable(True), CustomControl(True)>
Public Class Tab
    Inherits TabControl

#Region "Declarations"

    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "Tab"
        End Get
    End Property

    Public ReadOnly Property version As String
        Get
            Return ThisAddon.Version
        End Get
    End Property
    Private bAlreadyDisplayed As Boolean 'To prevent issue with MessageBox and Act
#End Region

#Region "Save and Load Layout Methods"


    ''' <summary>
    ''' Despite its name, this handler is wired to Click. It runs only outside the designer and
    ''' needs at least one tab page, because TabPages(0) is read when the about window is shown.
    ''' </summary>
    Private Sub Tab_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Me.Click
        If Me.DesignMode = False Then
            ' InitializeRegistration must run first, since InitializationAfterLogon is called on
            ' the Registration object it creates.
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If
            If ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days = False Then
                If bAlreadyDisplayed = False Then
                    Register(Nothing, Nothing)
                    ' After the about window closes, selection is forced back to the first page,
                    ' so the clicked tab is not left selected.
                    Me.SelectedTab = TabPages(0)
                End If
            End If
            ' The flag is cleared on every run-time click, whether or not the window was shown.
            bAlreadyDisplayed = False
        End If
    End Sub
#End Region

#Region "Menu"

    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' The menu and its items are rebuilt on each right-click, and the previous menu is disposed
    ''' first. Handlers are attached only to the fresh items, so they never pile up on one item.
    ''' </summary>
    Private Sub ShowMenu(ByVal sender As Object, ByVal e As MouseEventArgs)
        If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.mnuSep = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.mnuSep, Me.mnuAbout})

        Me.mnuOnlineHelp.Index = 0
        Me.mnuOnlineHelp.Text = "Online Help"
        ' The WinForms MenuItem draws the text "-" as a separator line, so this item has no click
        ' handler.
        Me.mnuSep.Index = 1
        Me.mnuSep.Text = "-"
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About..."
        AddHandler Me.mnuOnlineHelp.Click, AddressOf OnlineHelp
        ' About shares the Register path with the click check, so it also initializes registration
        ' lazily.
        AddHandler Me.mnuAbout.Click, AddressOf Register
        ' e.X and e.Y are already relative to this control, which matches the coordinate space
        ' ContextMenu.Show expects for Me.
        Me.ContextMenu1.Show(Me, New Point(e.X, e.Y))
    End Sub
    Private Sub OnlineHelp(ByVal sender As Object, ByVal e As System.EventArgs)
        ThisAddon.OpenOnlineManual()
    End Sub
    ''' <summary>
    ''' The sender and e arguments are ignored, which is why the click handler can pass Nothing for
    ''' both.
    ''' </summary>
    Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        ThisAddon.Registration.ShowAboutWindow()
    End Sub

    Private Sub Tab_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        If Not Me.DesignMode Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ShowMenu(sender, e)
            End If
        End If
    End Sub

#End Region

#Region "Magic, hmm"

    ''' <summary>
    ''' All three of these shared functions return False.
    ''' </summary>
    Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
        Return False
    End Function

    Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
        Return False
    End Function

    Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
        Return False
    End Function
    'Hide the TabControl property

    Private authorized As Boolean
    ''' <summary>
    ''' This shadows TabControl.ImageList. Reads pass straight through, but writes are silently
    ''' dropped unless the authorized flag is True, which happens only inside Tab_HandleCreated.
    ''' </summary>
    Public Overloads Property ImageList As ImageList
        Get
            Return MyBase.ImageList
        End Get
        Set(ByVal Value As ImageList)
            If authorized Then
                MyBase.ImageList = Value
            End If
        End Set
    End Property
    Private _images As ImageList
    ''' <summary>
    ''' This runs on every handle creation, including re-creation, and each run builds a new
    ''' ImageList. The authorized flag is raised only around the assignment, so the guarded setter
    ''' accepts this one value.
    ''' </summary>
    Private Sub Tab_HandleCreated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.HandleCreated
        authorized = True
        _images = New ImageList
        ' Each value is cast to KnownColor, giving 140 swatches keyed by the colour's name.
        For i = 28 To 167
            AddColor(Color.FromKnownColor(i))
        Next
        ImageList = _images
        authorized = False
    End Sub

    Private Sub AddColor(ByVal c As Color)
        ' Each swatch is keyed by its KnownColor name, so images can be found by name as well as
        ' by index.
        _images.Images.Add(c.ToKnownColor.ToString, CreateBitmap(c))
    End Sub

    ''' <summary>
    ''' Fills the whole 16×16 area with c. The brush and Graphics are disposed before returning, and
    ''' the caller keeps the bitmap.
    ''' </summary>
    Private Function CreateBitmap(ByVal c As Color) As Bitmap
        Dim b As New Bitmap(16, 16)
        Dim g As Graphics
        Dim br As SolidBrush
        g = Graphics.FromImage(b)
        br = New SolidBrush(c)
        g.FillRectangle(br, New Rectangle(0, 0, 16, 16))
        br.Dispose()
        g.Dispose()
        Return b
    End Function
#End Region
End Class


Public Class ControlDesigner

    Inherits System.Windows.Forms.Design.ParentControlDesigner


    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)


        MyBase.InitializeNewComponent(defaultValues)


    End Sub

    ''' <summary>
    ''' Removing a name the dictionary lacks leaves it unchanged, because IDictionary.Remove does
    ''' not throw for an absent key. The base call receives the trimmed dictionary last.
    ''' </summary>
    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)



        properties.Remove("ImeMode")

        properties.Remove("ContextMenu")

        properties.Remove("Modifiers")

        properties.Remove("CausesValidation")

        properties.Remove("Anchor")

        properties.Remove("Cursor")

        properties.Remove("AllowDrop")

        properties.Remove("DrawMode")
        properties.Remove("Cursor")

        properties.Remove("ACTAPPL")
        properties.Remove("ImageIndex")

        properties.Remove("AllowDrop")

        properties.Remove("ContextMenu")

        properties.Remove("DialogResult")

        properties.Remove("Modifiers")


        properties.Remove("CausesValidation")


        properties.Remove("Anchor")

        properties.Remove("Dock")


        properties.Remove("Messenger")


        properties.Remove("ValueMember")

        properties.Remove("DisplayMember")


        properties.Remove("DataSource")


        properties.Remove("ListComponent")


        properties.Remove("ACTAPPL")


        properties.Remove("FormattingEnabled")

        properties.Remove("FormatString")

        properties.Remove("ContextMenuStrip")

        properties.Remove("(DataBindings)")


        properties.Remove("BackgroundImage")

        properties.Remove("BackgroundImageLayout")
        properties.Remove("Cursor")

        properties.Remove("AcceptsReturn")

        properties.Remove("ScrollBars")
        properties.Remove("Lines")
        properties.Remove("RightToLeft")
        properties.Remove("AcceptsTab")
        properties.Remove("Enabled")

        properties.Remove("HideSelection")

        properties.Remove("ImeMode")

        properties.Remove("MaxLength")

        properties.Remove("Multiline")
        properties.Remove("PasswordChar")
        properties.Remove("ReadOnly")


        properties.Remove("ShortcutsEnabled")


        properties.Remove("UseSystemPasswordChar")

        properties.Remove("WordWrap")
        properties.Remove("DataBindings")

        properties.Remove("Tag")
        properties.Remove("MinimumSize")
        properties.Remove("MaximumSize")
        properties.Remove("Margin")
        properties.Remove("AutoCompleteCustomSource")

        properties.Remove("AutoCompleteMode")

        properties.Remove("AutoCompleteSource")

        properties.Remove("AutoScroll")

        properties.Remove("AutoScrollMargin")

        properties.Remove("AutoScrollMinSize")

        properties.Remove("AutoSize")

        properties.Remove("AutoSizeMode")

        properties.Remove("Padding")

        properties.Remove("AutoValidate")


        properties.Remove("UseWaitCursor")

        properties.Remove("AutoEllipsis")
        properties.Remove("UseMnemonic")

        properties.Remove("UseCompatibleTextRendering")

        properties.Remove("UseVisualStyleBackColor")

        properties.Remove("ImageKey")


        MyBase.PreFilterProperties(properties)


    End Sub


    ''' <summary>
    ''' Returning True for every point sends design-time mouse input to the control itself, so tabs
    ''' can be clicked at design time.
    ''' </summary>
    Protected Overrides Function GetHitTest(ByVal point As Point) As Boolean


        Return True


    End Function


End Class

End Namespace
