' Shows a set of pictures stored in one text field of the current record of a bound entity list,
' and lets the user page through them and add, remove, rotate, sort, title and copy them. When the
' data source connects, OnConnected attaches to the list's CurrencyManager. Each position change
' or list reset then rebuilds the child controls, and UpdateControl parses the field text into the
' shared vImages array. Every edit changes vImages and then calls UpdateField, which writes the
' array back as "^^" followed by pipe-separated entries of path, title and rotation joined by
' tabs. currentPosition is 1-based while vImages is 0-based, so most lookups use currentPosition -
' 1.
#Region " Option Explicit / Strict "

Option Explicit On
Option Strict On

#End Region

Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Act.Shared.ComponentModel
Imports Act.UI
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace CustomComponent

    <Designer(GetType(Component.ControlDesigner)),
    LayoutToolboxItemFriendlyNameAttribute(), ToolboxItemFilter("Standard"), Tabable(True), CustomControl(True)>
Partial Public Class PictureViewer : Implements IMutableEntityFieldBoundControl

#Region "Private Members"

    ' File Interface Datasource & Fields List On Entity Layout
    Private dataSource As Act.Framework.ComponentModel.MutableEntityListComponent
    ''' <summary>
    ''' CurrencyManager of the data source's entity list. Its Current record is the one read and
    ''' written, and its PositionChanged and ListChanged events drive every reload.
    ''' </summary>
    Private ListManager As CurrencyManager
    ''' <summary>
    ''' Descriptor of the field that holds the serialized picture list. While it is Nothing,
    ''' RecordChanged, UpdateControl and UpdateField change nothing.
    ''' </summary>
    Private _Field As DBFieldDescriptor

    ''' <summary>
    ''' 1-based position of the picture on screen, or 0 when the list is empty. It is read and
    ''' written through currentPosition, whose setter also refreshes the pager and buttons.
    ''' </summary>
    Private m_curPos As Integer
    ''' <summary>
    ''' Bitmap currently on screen. LoadImage disposes it before decoding the next one, so at most
    ''' one decoded picture is held here at a time.
    ''' </summary>
    Private m_Shown As Image

    Dim Key As RegistryKey

#End Region

#Region "Constructor"

    Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Private Methods"

#Region "Warning"

    ''' <summary>
    ''' Hides the normal content and covers the whole control with a centered message label. The
    ''' label reuses the lblMissing field, so the next RemoveAllControls or LoadImage removes and
    ''' disposes it. Clicking it opens the registration window through Register.
    ''' </summary>
    Private Sub DisplayWarningLabel(ByVal text As String)
        Me.BackColor = BackgroundColor
        GroupBox1.Visible = False
        lblName.Visible = False

        lblMissing = New System.Windows.Forms.Label()
        lblMissing.Anchor = CType((System.Windows.Forms.AnchorStyles.Left _
                        Or System.Windows.Forms.AnchorStyles.Right),
                        System.Windows.Forms.AnchorStyles)
        lblMissing.Font = ControlFont
        lblMissing.Location = New System.Drawing.Point(0, 0)
        lblMissing.Name = "lblMissing"
        lblMissing.Width = Me.Width
        lblMissing.Height = Me.Height
        lblMissing.TabIndex = 5
        lblMissing.BackColor = BackgroundColor
        lblMissing.BorderStyle = System.Windows.Forms.BorderStyle.None
        lblMissing.ForeColor = ControlForeColor
        lblMissing.Text = text
        lblMissing.TextAlign = ContentAlignment.MiddleCenter
        Me.Cursor = Cursors.Hand
        Me.Controls.Add(lblMissing)
        AddHandler lblMissing.Click, AddressOf Register
    End Sub

    ''' <summary>
    ''' Constant name paired with the LayoutToolboxItemFriendlyNameAttribute on the class.
    ''' </summary>
    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "PictureViewer"
        End Get
    End Property
    Public ReadOnly Property version() As String
        Get
            Return ThisAddon.Version
        End Get
    End Property

    ''' <summary>
    ''' This and the next two shared queries return False unconditionally; none of them reads any
    ''' state.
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

#End Region

#Region "Connection"

    ''' <summary>
    ''' Registration is created on first use. The control binds to data only at run time, and only
    ''' once both a data source and a binding context exist. When the user is authorized, it
    ''' subscribes to the list's events and renders the current record at once. Otherwise it shows
    ''' the expired-trial label and subscribes to nothing. Any exception during binding is
    ''' swallowed, which leaves the control unbound.
    ''' </summary>
    Private Sub OnConnected()
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If

        If (Me.dataSource Is Nothing = False _
                And Me.BindingContext Is Nothing = False And Me.DesignMode = False) Then

            Try
                If Me.dataSource.MutableEntityList Is Nothing = False _
                            Then

                    ' Handlers on a previous CurrencyManager are detached before rebinding. A
                    ' repeated Connected event therefore does not leave two managers driving
                    ' RecordChanged.
                    If Me.ListManager Is Nothing = False Then
                        RemoveHandler Me.ListManager.PositionChanged, AddressOf Me.RecordChanged
                        RemoveHandler Me.ListManager.ListChanged, AddressOf Me.ListChanged
                    End If

                    ' On Connecte les events
                    Me.ListManager = DirectCast(Me.BindingContext(Me.dataSource.MutableEntityList),
                            CurrencyManager)
                    If ThisAddon.Registration.IsCurrentUserAuthorized Then
                        AddHandler Me.ListManager.PositionChanged, AddressOf Me.RecordChanged
                        AddHandler Me.ListManager.ListChanged, AddressOf Me.ListChanged
                        ' Attaching handlers raises no position event, so the current record is
                        ' rendered explicitly once here.
                        Me.RecordChanged(Nothing, Nothing)
                    Else
                        DisplayWarningLabel("PictureViewer" & vbCrLf & vbCrLf &
                                    "The trial version is now expired." & vbCrLf & vbCrLf &
                                    "Click to register.")
                    End If
                End If
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only a Reset rebuilds the view. Item additions, edits and deletions are ignored here, and
    ''' navigation arrives through PositionChanged instead.
    ''' </summary>
    Private Sub ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        If e.ListChangedType = ListChangedType.Reset Then
            Me.RecordChanged(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Reloads the view for the record the CurrencyManager points at. When there is no record, or
    ''' reading Current throws, the existing controls stay as they are. Otherwise every child
    ''' control is removed and disposed and InitializeComponent creates fresh ones before the field
    ''' text is parsed. For example, a field holding "^^a.jpg" + tab + "Sea" + tab + "0" yields one
    ''' picture titled Sea.
    ''' </summary>
    Private Sub RecordChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Me.ListManager.Count > 0 And Me.ListManager.Position > -1 Then
            Dim c As Object = Nothing
            Try
                c = Me.ListManager.Current
            Catch expSql As Exception
            End Try

            If c Is Nothing = False AndAlso
                Me._Field Is Nothing = False Then
                ' The old controls must go first; otherwise InitializeComponent would add a second
                ' set on top of them.
                RemoveAllControls()

                InitializeComponent()
                UpdateControl(CStr(Me._Field.GetValue(c)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the stored field text into vImages and shows the first picture. Text starting with
    ''' "^^" is split on "|", and each piece goes to the clsImage constructor. For example,
    ''' "^^a.jpg" + tab + "Sea" + tab + "0|b.png" + tab + tab + "1" becomes two entries, and
    ''' position 1 is loaded.
    ''' </summary>
    Private Sub UpdateControl(ByVal Value As String)
        Dim values() As String

        If Value Is Nothing Then Exit Sub
        If Me._Field Is Nothing Then Exit Sub

        ' InStr is 1-based, so a result of 1 means the prefix sits at the very start; "x^^" gives
        ' 2 and falls through to the clearing branch.
        If InStr(Value, "^^", CompareMethod.Binary) = 1 Then

            Value = Mid(Value, 3)

            ' Mid of a bare "^^" from position 3 returns an empty string, which splits into one
            ' empty piece. That field text therefore produces a list of exactly one entry built
            ' from "".
            If Value Is Nothing = False Then
                values = Value.Split("|"c)
                ReDim vImages(values.GetUpperBound(0))
                For i As Integer = 0 To values.GetUpperBound(0)
                    vImages(i) = New clsImage(values(i))
                Next
                UpdateButtons()
                If ImageCount > 0 Then
                    LoadImageByPosition(1)
                Else
                    LoadImage(-1)
                End If
            End If
        Else
            ' Any value without the "^^" prefix clears the list; other text in the field is kept.
            vImages = Nothing
            ' Index -1 builds an empty image area with a blank title box and pager.
            LoadImage(-1)
            UpdateButtons()
        End If
    End Sub

    ''' <summary>
    ''' Clamps each requested dimension to at least 4 pixels before the base class applies the
    ''' bounds. A request of 2 by 0 becomes 4 by 4, while 300 by 200 passes unchanged.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
        If width < 4 Then
            width = 4
        End If
        If height < 4 Then
            height = 4
        End If
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    ''' <summary>
    ''' Serializes vImages into the bound field of the current record. Each entry is FullPath, Title
    ''' and CStr(Rotation), separated by tabs, and entries are separated by "|". Entries that are
    ''' Nothing are skipped. With no usable entries an empty string is stored without the prefix.
    ''' Otherwise "^^" is prepended, which is the same prefix UpdateControl looks for, so the round
    ''' trip is symmetric. Any failure while writing is swallowed.
    ''' </summary>
    Private Sub UpdateField()
        Dim Value As String

        Value = Nothing
        ' The first entry found starts the string and later ones are appended after a "|", so the
        ' result has no leading separator. Two entries give "a.jpg" + tab + "Sea" + tab +
        ' "0|b.png" + tab + tab + "1".
        For i As Integer = 0 To ImageCount - 1
            If Value Is Nothing Then
                If vImages(i) Is Nothing = False Then
                    Value =
                    vImages(i).FullPath &
                    vbTab &
                    vImages(i).Title &
                    vbTab &
                    CStr(vImages(i).Rotation)
                End If
            Else
                If vImages(i) Is Nothing = False Then
                    Value =
                    Value &
                    "|" &
                    vImages(i).FullPath &
                    vbTab &
                    vImages(i).Title &
                    vbTab &
                    CStr(vImages(i).Rotation)
                End If
            End If
        Next
        If Me.ListManager Is Nothing = False Then
            Try
                If Me._Field Is Nothing = False Then
                    Dim currentEntity As Object = Me.ListManager.Current

                    ' An empty list is written as "" rather than "^^", so the field reads as
                    ' blank.
                    If Value Is Nothing Then
                        Me._Field.SetValue(currentEntity, "")
                    Else
                        Me._Field.SetValue(currentEntity, "^^" & Value)
                    End If
                End If
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Removes the text "New PictureViewer" from the control name. "New PictureViewer2" gives "2",
    ''' and a name without that text is returned unchanged. The result is handed to frmView.
    ''' </summary>
    Private Function GetControlIndex() As String
        Return Replace(Me.Name, "New PictureViewer", "")
    End Function

#End Region

#Region " Layout implementation "

    ''' <summary>
    ''' Removes each child the control creates from Controls and disposes it. Nothing entries are
    ''' skipped for disposal, and any exception is swallowed. The fields still refer to the disposed
    ''' controls until InitializeComponent or LoadImage assigns new ones.
    ''' </summary>
    Private Sub RemoveAllControls()
        Try
            Me.Controls.Remove(Me.img)
            Me.Controls.Remove(Me.btnFirst)
            Me.Controls.Remove(Me.btnBackward)
            Me.Controls.Remove(Me.btnForward)
            Me.Controls.Remove(Me.btnLast)
            Me.Controls.Remove(Me.lblScroller)
            Me.Controls.Remove(Me.txtTitle)
            Me.Controls.Remove(Me.lblMissing)
            For Each old As Control In New Control() {Me.img, Me.btnFirst, Me.btnBackward, Me.btnForward, Me.btnLast, Me.lblScroller, Me.txtTitle, Me.lblMissing}
                If Not old Is Nothing Then old.Dispose()
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds a brand-new menu and items on every call, and the currentPosition setter calls it
    ''' each time the position changes. Because the handlers below are attached to the fresh items,
    ''' they are never stacked on old ones.
    ''' </summary>
    Private Sub Create_ContextMenu()

        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.mnuAdd = New System.Windows.Forms.MenuItem()
        Me.mnuAddFromWeb = New System.Windows.Forms.MenuItem()
        Me.mnuSep = New System.Windows.Forms.MenuItem()
        Me.mnuSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuSep2 = New System.Windows.Forms.MenuItem()
        Me.mnuSep3 = New System.Windows.Forms.MenuItem()
        Me.mnuSep4 = New System.Windows.Forms.MenuItem()
        Me.mnuRemove = New System.Windows.Forms.MenuItem()
        Me.mnuClearAll = New System.Windows.Forms.MenuItem()
        Me.mnuCopy = New System.Windows.Forms.MenuItem()
        Me.mnuSort = New System.Windows.Forms.MenuItem()
        Me.mnuRotate = New System.Windows.Forms.MenuItem()
        Me.mnuProperties = New System.Windows.Forms.MenuItem()
        Me.mnu90R = New System.Windows.Forms.MenuItem()
        Me.mnu90L = New System.Windows.Forms.MenuItem()
        Me.mnu180 = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem()

        ' AddRange fixes the initial order, but the explicit Index values below reorder the items.
        ' Copy, for example, ends up first even though it is added third.
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdd, Me.mnuAddFromWeb, Me.mnuCopy, Me.mnuRotate, Me.mnuSort, Me.mnuSep, Me.mnuProperties, Me.mnuSep1, Me.mnuSep2, Me.mnuSep3, Me.mnuSep4, Me.mnuRemove, Me.mnuClearAll, Me.mnuHelp})

        Me.mnuCopy.Index = 0
        Me.mnuCopy.Text = "Copy"

        Me.mnuAdd.Index = 1
        Me.mnuAdd.Text = "Add picture"

        Me.mnuAddFromWeb.Index = 2
        Me.mnuAddFromWeb.Text = "Add picture from the Web"

        Me.mnuRotate.Index = 3
        ' The three rotation items form a submenu, and all three route to Rotate, which tells them
        ' apart by their Text.
        Me.mnuRotate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu90R, Me.mnu90L, Me.mnu180})
        Me.mnuRotate.Text = "Rotate"

        Me.mnuSort.Index = 4
        Me.mnuSort.Text = "Sort..."

        Me.mnuSep.Index = 5
        Me.mnuSep.Text = "-"

        Me.mnuRemove.Index = 6
        Me.mnuRemove.Text = "Remove picture"

        Me.mnuClearAll.Index = 7
        Me.mnuClearAll.Text = "Remove all pictures"

        Me.mnuSep1.Index = 8
        Me.mnuSep1.Text = "-"

        Me.mnuSep4.Index = 9
        Me.mnuSep4.Text = "-"

        Me.mnuProperties.Index = 10
        Me.mnuProperties.Text = "Properties"

        Me.mnuSep3.Index = 11
        Me.mnuSep3.Text = "-"

        Me.mnuHelp.Index = 12
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.mnuSep1, Me.mnuAbout})
        Me.mnuHelp.Text = "Help"

        Me.mnuOnlineHelp.Index = 0
        Me.mnuOnlineHelp.Text = "Online help"

        Me.mnuSep2.Index = 1
        Me.mnuSep2.Text = "-"

        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About..."

        Me.mnu90R.Index = 0
        Me.mnu90R.Text = "90° CW"
        Me.mnu90L.Index = 1
        Me.mnu90L.Text = "90° CCW"
        Me.mnu180.Index = 2
        Me.mnu180.Text = "180°"
        ' Enabled states are set from the current ImageCount before the menu can be shown.
        Refresh_ContextMenu()

        ' Add Events
        AddHandler Me.mnuAdd.Click, AddressOf Me.mnuAdd_click
        AddHandler Me.mnuAddFromWeb.Click, AddressOf Me.mnuAddFromWeb_click
        AddHandler Me.mnuRemove.Click, AddressOf Me.mnuRemove_click
        AddHandler Me.mnuClearAll.Click, AddressOf Me.mnuClearAll_click
        AddHandler Me.mnuSort.Click, AddressOf Me.mnuSort_Click
        AddHandler Me.mnuAbout.Click, AddressOf Register

        AddHandler Me.mnu180.Click, AddressOf Rotate
        AddHandler Me.mnu90R.Click, AddressOf Rotate
        AddHandler Me.mnu90L.Click, AddressOf Rotate

        AddHandler Me.mnuOnlineHelp.Click, AddressOf OnlineHelp
        AddHandler Me.mnuCopy.Click, AddressOf CopyImage
        AddHandler Me.mnuProperties.Click, AddressOf DisplayProperties
    End Sub

    ''' <summary>
    ''' Enables image actions only when there is at least one picture, and Sort only when there are
    ''' two or more. If the menu items have not been created yet, the resulting exception is
    ''' swallowed.
    ''' </summary>
    Private Sub Refresh_ContextMenu()
        Try
            Me.mnuRotate.Enabled = (ImageCount > 0)
            Me.mnuRemove.Enabled = (ImageCount > 0)
            Me.mnuClearAll.Enabled = (ImageCount > 0)
            Me.mnuSort.Enabled = (ImageCount > 1)
            Me.mnuCopy.Enabled = (ImageCount > 0)
            Me.mnuProperties.Enabled = (ImageCount > 0)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Treats a Nothing array as an empty list, so callers never test vImages for Nothing
    ''' themselves.
    ''' </summary>
    Private ReadOnly Property ImageCount() As Integer
        Get
            If vImages Is Nothing Then
                Return 0
            Else
                Return vImages.Length
            End If
        End Get
    End Property

    ''' <summary>
    ''' Setting the position updates the pager text and the navigation buttons, then rebuilds the
    ''' context menu. The value is not range-checked. With vImages present, First and Back are
    ''' disabled at 1, and Forward and Last are disabled at the last index, so a single picture
    ''' disables all four. With no list, the pager is cleared and every button is disabled.
    ''' </summary>
    Private Property currentPosition() As Integer
        Get
            Return m_curPos
        End Get
        Set(ByVal Value As Integer)
            m_curPos = Value
            If Not vImages Is Nothing Then
                ' Position 2 of 5 pictures reads "2 of 5" and enables all four buttons.
                lblScroller.Text = CStr(Value) & " of " & CStr(vImages.Length)
                If Value = 1 Then
                    btnBackward.Enabled = False
                    btnFirst.Enabled = False
                Else
                    btnBackward.Enabled = True
                    btnFirst.Enabled = True
                End If
                If Value = vImages.Length Then
                    btnForward.Enabled = False
                    btnLast.Enabled = False
                Else
                    btnForward.Enabled = True
                    btnLast.Enabled = True
                End If
            Else
                ' The pager label may already be disposed or absent here, so a failure to clear it
                ' is ignored.
                Try
                    lblScroller.Text = ""
                Catch ex As Exception
                End Try
                btnForward.Enabled = False
                btnLast.Enabled = False
                btnBackward.Enabled = False
                btnFirst.Enabled = False
            End If
            Create_ContextMenu()
        End Set
    End Property

    ''' <summary>
    ''' Converts the 1-based position to LoadImage's 0-based index, then records the position. The
    ''' order matters: LoadImage builds a pager from the old position, and the setter then
    ''' overwrites it. Index 3 loads vImages(2) and shows "3 of N".
    ''' </summary>
    Private Sub LoadImageByPosition(ByVal Index As Integer)
        LoadImage(Index - 1)
        currentPosition = Index
    End Sub

    ''' <summary>
    ''' Rebuilds the picture area, title box and pager for a 0-based index, or shows an empty view
    ''' for -1. Window updates on the parent are locked during the rebuild and released with
    ''' LockWindowUpdate(0) at the end. The previous bitmap and child controls are disposed first.
    ''' If the picture cannot be loaded, a missing-file label is shown in its place.
    ''' </summary>
    Private Sub LoadImage(ByVal Index As Integer)
        Dim tFile As System.IO.FileInfo

        Try
            ' With no parent, reading Me.Parent throws, the exception is ignored, and the rebuild
            ' runs without the lock.
            LockWindowUpdate(Me.Parent.Handle.ToInt32)
        Catch ex As Exception
        End Try

        Try
            Me.Controls.Remove(Me.img)
            Me.Controls.Remove(Me.lblScroller)
            Me.Controls.Remove(Me.txtTitle)
            Me.Controls.Remove(Me.lblMissing)
            For Each old As Control In New Control() {Me.img, Me.lblScroller, Me.txtTitle, Me.lblMissing}
                If Not old Is Nothing Then old.Dispose()
            Next
        Catch ex As Exception
        End Try

        If m_Shown IsNot Nothing Then
            m_Shown.Dispose()
            m_Shown = Nothing
        End If

        Me.img = New ScaleImage
        Me.img.BackColor = BackgroundColor
        Me.img.Location = New System.Drawing.Point(0, 0)
        Me.img.Name = "img"
        ' The bottom 42 pixels are kept for the title box and pager. A control 200 pixels high
        ' gives an image area 158 high, the title at y=158 and the pager at y=177.
        Me.img.Size = New System.Drawing.Size(Me.Width, Me.Height - 42)
        Me.img.TabIndex = 0
        Me.img.TabStop = False

        ' Locate the file
        If (Index > -1) Then
            If Not vImages Is Nothing Then
                If Not vImages(Index).FullPath Is Nothing Then

                    ' Paths that isPathImageURI accepts are fetched through GetImageFromURL. Every
                    ' other path is treated as a local file and must exist.
                    If isPathImageURI(vImages(Index).FullPath) Then
                        Dim tmpImage As Image =
                                Fenmelix.ACTExpo.Windows.Windows.GetImageFromURL(vImages(Index).FullPath)

                        If tmpImage Is Nothing = False Then
                            m_Shown = tmpImage
                            If vImages(Index).Rotation <> 0 Then
                                tmpImage.RotateFlip(vImages(Index).Rotation)
                            End If

                            Me.img.a = tmpImage
                            Me.img.Cursor = Cursors.Hand
                        Else
                            AddMissingLabel(vImages(Index).FullPath)
                        End If
                    Else
                        tFile = New System.IO.FileInfo(vImages(Index).FullPath)
                        If tFile.Exists = True Then
                            ' The file is decoded and then copied into a new Bitmap, and the
                            ' source is disposed. Image.FromFile keeps the file locked until
                            ' disposal, so the copy releases the file while the picture stays on
                            ' screen.
                            Dim src As Image = Image.FromFile(vImages(Index).FullPath)
                            Dim tmpImage As Image = New Bitmap(src)
                            src.Dispose()
                            m_Shown = tmpImage

                            ' The stored rotation is applied to the in-memory copy only, and the
                            ' file on disk is never altered.
                            If vImages(Index).Rotation <> 0 Then
                                tmpImage.RotateFlip(vImages(Index).Rotation)
                            End If
                            Me.img.a = tmpImage
                            Me.img.Cursor = Cursors.Hand
                        Else
                            AddMissingLabel(tFile.FullName)
                        End If
                    End If
                End If
            End If
        End If

        Me.Controls.Add(Me.img)

        AddHandler Me.img.MouseDown, AddressOf Me.img_MouseDown

        'Add Title
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.txtTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Left _
                        Or System.Windows.Forms.AnchorStyles.Right),
                        System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Font = TitleFont
        Me.txtTitle.Location = New System.Drawing.Point(0, Me.Height - 42)
        Me.txtTitle.Name = "lblScroller"
        Me.txtTitle.Width = Me.Width
        Me.txtTitle.TabIndex = 5
        Me.txtTitle.BackColor = BackgroundColor
        Me.txtTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTitle.ForeColor = TitleForeColor
        If (Index > -1) Then
            If Not vImages Is Nothing Then
                If vImages(Index).Title Is Nothing = False Then
                    txtTitle.Text = vImages(Index).Title
                End If
            End If
        End If
        Me.txtTitle.TextAlign = HorizontalAlignment.Center
        Me.txtTitle.SelectionStart = 0
        Me.txtTitle.SelectionLength = 0
        Me.Controls.Add(txtTitle)

        ' The handler is attached after the stored title has been assigned. Filling the box
        ' therefore does not trigger a save.
        AddHandler Me.txtTitle.TextChanged, AddressOf Me.txtTitle_TextChanged

        ' Add pager
        Me.lblScroller = New System.Windows.Forms.Label() With
            {
                .Anchor = CType((System.Windows.Forms.AnchorStyles.Left _
                        Or System.Windows.Forms.AnchorStyles.Right),
                        System.Windows.Forms.AnchorStyles),
                .Font = ControlFont,
                .Location = New System.Drawing.Point(0, Me.Height - 23),
                .Name = "lblScroller",
                .Width = Me.Width,
                .TabIndex = 5,
                .ForeColor = ControlForeColor
            }

        ' This uses the position from before LoadImageByPosition updates it, so the setter
        ' corrects the text right afterward.
        If vImages Is Nothing = False Then
            lblScroller.Text = CStr(currentPosition) & " of " & CStr(vImages.Length)
        End If
        Me.lblScroller.TextAlign = ContentAlignment.MiddleCenter
        Me.Controls.Add(Me.lblScroller)

        ' Sets focus to image to catch all mouse events
        Me.img.Focus()

        LockWindowUpdate(0)
    End Sub

    ''' <summary>
    ''' Covers the image area, not the whole control, with a message naming the path that failed.
    ''' The title box and pager stay visible below it. Right-clicking the label still opens the
    ''' context menu through img_MouseDown.
    ''' </summary>
    Private Sub AddMissingLabel(ByVal location As String)
        Me.lblMissing = New System.Windows.Forms.Label()
        Me.lblMissing.Anchor = CType((System.Windows.Forms.AnchorStyles.Left _
                        Or System.Windows.Forms.AnchorStyles.Right),
                        System.Windows.Forms.AnchorStyles)
        Me.lblMissing.Font = ControlFont
        Me.lblMissing.Location = New System.Drawing.Point(0, 0)
        Me.lblMissing.Name = "lblMissing"
        Me.lblMissing.Width = Me.Width
        Me.lblMissing.Height = Me.img.Height
        Me.lblMissing.TabIndex = 5
        Me.lblMissing.BackColor = BackgroundColor
        Me.lblMissing.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblMissing.ForeColor = ControlForeColor
        Me.lblMissing.Text = "Unable to locate file: " & location
        Me.lblMissing.TextAlign = ContentAlignment.MiddleCenter
        Me.Controls.Add(Me.lblMissing)
        AddHandler Me.lblMissing.MouseDown, AddressOf img_MouseDown
    End Sub

    ''' <summary>
    ''' Lets the user pick one or more image files and appends them to the list. Each path is stored
    ''' as path + tab, so its title is empty and no rotation is given. The view then jumps to the
    ''' last picture added. Cancelling the dialog leaves vImages unchanged, and the caller saves the
    ''' field afterward.
    ''' </summary>
    Public Sub AddImage()
        dlgOpen = New OpenFileDialog
        With dlgOpen
            .CheckFileExists = True
            .Filter = "All Image Files (*.bmp,*.gif,*.jpg,*.png,*.ico,*.emf,*.wmf)|*.bmp;*.gif;*.jpg;*.png;*.ico;*.emf;*.wmf"
            .Multiselect = True
            .Title = "Select the picture(s) to add to your picture viewer"
            .ValidateNames = True
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Add files to vImages
                Dim files() As String = .FileNames
                Dim i As Integer

                If vImages Is Nothing Then
                    ReDim vImages(files.GetUpperBound(0))
                    For i = 0 To files.GetUpperBound(0)
                        vImages(i) = New clsImage(files(i) & vbTab)
                    Next
                Else
                    Dim tmpImagesLength As Integer = vImages.Length
                    ' With 3 existing and 2 new files, the upper bound grows from 2 to 4 and the
                    ' new entries land at indices 3 and 4.
                    ReDim Preserve vImages(vImages.GetUpperBound(0) + files.Length)
                    For i = 0 To files.GetUpperBound(0)
                        vImages(tmpImagesLength + i) = New clsImage(files(i) & vbTab)
                    Next
                End If

                LoadImageByPosition(vImages.Length)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Advances the current picture's rotation by one quarter turn for CW, three for CCW or two for
    ''' 180°. It then redraws the picture and saves the field.
    ''' </summary>
    Private Sub Rotate(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Rotate the current image
        Select Case CType(sender, MenuItem).Text
            Case mnu180.Text
                vImages(currentPosition - 1).Rotation = GetNextRotation(vImages(currentPosition - 1).Rotation, 2)
            Case mnu90L.Text
                vImages(currentPosition - 1).Rotation = GetNextRotation(vImages(currentPosition - 1).Rotation, 3)
            Case mnu90R.Text
                vImages(currentPosition - 1).Rotation = GetNextRotation(vImages(currentPosition - 1).Rotation, 1)
        End Select
        LoadImageByPosition(currentPosition)
        UpdateField()
    End Sub

    ''' <summary>
    ''' After a confirmation that defaults to No, rebuilds vImages from every entry except the
    ''' current one, growing the new array one slot at a time. With 4 pictures and position 4, three
    ''' remain and position 3 is shown. At position 2, the picture that was third moves into slot 2
    ''' and is shown. With a single picture, the list becomes Nothing and the view goes empty.
    ''' </summary>
    Private Sub RemoveImage()
        ' Remove the current image from vImages
        If MessageBox.Show("Are you sure you want to remove the current picture?", "Remove picture", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
        Dim tmpImages() As clsImage = vImages
        Dim i As Integer
        Dim bFound As Boolean
        ' An upper bound above 0 means at least two pictures, so at least one survives the
        ' removal.
        If tmpImages.GetUpperBound(0) > 0 Then
            ReDim vImages(0)
            For i = 0 To tmpImages.GetUpperBound(0)
                If i <> currentPosition - 1 Then
                    If bFound = False Then
                        vImages(0) = tmpImages(i)
                        bFound = True
                    Else
                        ReDim Preserve vImages(vImages.GetUpperBound(0) + 1)
                        vImages(vImages.GetUpperBound(0)) = tmpImages(i)
                    End If
                End If
            Next
            If currentPosition > vImages.Length Then
                LoadImageByPosition(vImages.Length)
            Else
                LoadImageByPosition(currentPosition)
            End If
        Else
            vImages = Nothing
            currentPosition = 0
            LoadImage(-1)
        End If
        UpdateField()
    End Sub

    ''' <summary>
    ''' After a confirmation that defaults to No, drops the whole list, resets the position to 0,
    ''' shows the empty view and saves an empty field.
    ''' </summary>
    Private Sub RemoveAll()
        If MessageBox.Show("Are you sure you want to remove all images for this record?", "Remove all", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
        vImages = Nothing
        currentPosition = 0
        LoadImage(-1)
        UpdateField()
    End Sub

    ''' <summary>
    ''' Rotations are treated as quarter turns 0 to 3 of RotateFlipType, from RotateNoneFlipNone to
    ''' Rotate270FlipNone. The step is added and 4 is subtracted past 3. For example, 270° plus one
    ''' CW step gives 4 and wraps to 0, and 90° plus three CCW steps also gives 4 and wraps to 0.
    ''' The arithmetic assumes the current value is already in 0 to 3.
    ''' </summary>
    Private Function GetNextRotation(ByVal curRotation As RotateFlipType, ByVal iStep As Integer) As RotateFlipType
        Dim tmpRotation As RotateFlipType

        tmpRotation = CType(curRotation + iStep, RotateFlipType)
        If tmpRotation > RotateFlipType.Rotate270FlipNone Then
            tmpRotation = CType(tmpRotation - 4, RotateFlipType)
        End If
        Return tmpRotation
    End Function


    ''' <summary>
    ''' Disables all four navigation buttons when there are zero or one pictures. With more than
    ''' one, the buttons keep the states the currentPosition setter gave them. Remove and Remove all
    ''' follow ImageCount.
    ''' </summary>
    Private Sub UpdateButtons()
        If ImageCount > 0 Then
            If ImageCount = 1 Then
                btnFirst.Enabled = False
                btnForward.Enabled = False
                btnBackward.Enabled = False
                btnLast.Enabled = False
            End If
        Else
            btnFirst.Enabled = False
            btnForward.Enabled = False
            btnBackward.Enabled = False
            btnLast.Enabled = False
        End If
        Me.mnuRemove.Enabled = ImageCount > 0
        Me.mnuClearAll.Enabled = ImageCount > 0
    End Sub

    ''' <summary>
    ''' Nothing here checks the range; moving past either end is blocked only by the disabled
    ''' buttons at positions 1 and ImageCount.
    ''' </summary>
    Private Sub btnBackward_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadImageByPosition(currentPosition - 1)
    End Sub
    Private Sub btnFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadImageByPosition(1)
    End Sub
    Private Sub btnForward_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadImageByPosition(currentPosition + 1)
    End Sub
    Private Sub btnLast_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadImageByPosition(ImageCount)
    End Sub
    ''' <summary>
    ''' Opens the current picture at full size from a fresh copy rather than the on-screen bitmap,
    ''' with the stored rotation applied. The internal viewer gets a window size capped at the
    ''' primary monitor, so a 3000 by 1000 image on a 1920 by 1080 screen becomes 1920 by 1000.
    ''' Otherwise, local files are opened with their associated program. The fresh copy is disposed
    ''' at the end.
    ''' </summary>
    Private Sub img_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img.Click
        ' Displays the current image
        Dim tmpImage As Image = Nothing
        Dim imageWidth, imageHeight As Integer
        Dim imageSize As System.Drawing.Size
        Dim imageTitle As String
        Dim tmpClsImage As clsImage

        Dim tmpFile As System.IO.FileInfo = Nothing
        ' With an empty list or position 0, the index is out of range and the click does nothing.
        Try
            If vImages Is Nothing = False Then
                tmpClsImage = vImages(currentPosition - 1)
            Else
                Exit Sub
            End If
        Catch
            Exit Sub
        End Try

        If isPathImageURI(tmpClsImage.FullPath) = True Then
            tmpImage = Fenmelix.ACTExpo.Windows.Windows.GetImageFromURL(tmpClsImage.FullPath)
        Else
            tmpFile = New System.IO.FileInfo(tmpClsImage.FullPath)
            If tmpFile.Exists = True Then
                tmpImage = Image.FromFile(tmpFile.FullName)
            End If
        End If


        If tmpImage Is Nothing = False Then
            If tmpClsImage.Rotation <> 0 Then
                tmpImage.RotateFlip(vImages(currentPosition - 1).Rotation)
            End If


            If ImageClick = ImageClickBehavior.InternalViewer Then
                If tmpImage.Width > SystemInformation.PrimaryMonitorSize.Width Then
                    imageWidth = SystemInformation.PrimaryMonitorSize.Width
                Else
                    imageWidth = tmpImage.Width
                End If

                If tmpImage.Height > SystemInformation.PrimaryMonitorSize.Height Then
                    imageHeight = SystemInformation.PrimaryMonitorSize.Height
                Else
                    imageHeight = tmpImage.Height
                End If
                imageSize = New System.Drawing.Size(imageWidth, imageHeight)
                ' An empty title is still used; the Img value is taken only when Title is Nothing.
                If Not tmpClsImage.Title Is Nothing Then
                    imageTitle = tmpClsImage.Title
                Else
                    imageTitle = tmpClsImage.Img
                End If
                Dim frmView As New frmView(tmpImage, imageTitle, imageSize, GetControlIndex)
                frmView.ShowDialog()
                frmView.Dispose()
            Else
                Try
                    ' Only local files reach the external program; a picture loaded from a URL
                    ' leaves tmpFile Nothing and nothing opens.
                    If tmpFile Is Nothing = False Then
                        System.Diagnostics.Process.Start(tmpFile.FullName)
                    End If
                Catch ex As Exception
                    MessageBox.Show("Unable to launch the program associated with: " & tmpFile.FullName, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
            tmpImage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Right-clicking the picture refreshes the menu's enabled states and opens it at the click
    ''' point, measured relative to the picture control.
    ''' </summary>
    Private Sub img_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.Refresh_ContextMenu()
            Me.ContextMenu1.Show(Me.img, New System.Drawing.Point(CInt(e.X), CInt(e.Y)))
        End If
    End Sub

    Private Sub mnuAdd_click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AddImage()
        UpdateField()
    End Sub

    ''' <summary>
    ''' Appends the URL from the dialog as URL + tab, so its title is empty, and jumps to that new
    ''' last picture. The field is saved whether or not the dialog was confirmed.
    ''' </summary>
    Private Sub mnuAddFromWeb_click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmImage As New frmImageFromWeb()
        Dim dlgResult As DialogResult

        dlgResult = frmImage.ShowDialog()
        If dlgResult = Windows.Forms.DialogResult.OK Then
            If vImages Is Nothing Then
                ReDim vImages(0)
                'format pathName + vbTab + title (could be empty at the moment) + vbTab + Rotation (could be "")
                vImages(0) = New clsImage(frmImage.txtURL.Text & vbTab)
            Else
                ReDim Preserve vImages(vImages.GetUpperBound(0) + 1)
                'format pathName + vbTab + title (could be empty at the moment) + vbTab + Rotation (could be "")
                vImages(vImages.GetUpperBound(0)) = New clsImage(frmImage.txtURL.Text & vbTab)
            End If

            LoadImageByPosition(vImages.Length)
        End If
        UpdateField()
        frmImage.Dispose()
    End Sub

    Private Sub mnuRemove_click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoveImage()
        UpdateField()
    End Sub

    Private Sub mnuClearAll_click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoveAll()
        UpdateField()
    End Sub

    ''' <summary>
    ''' Copies the order returned by the sort dialog into vImages slot by slot. It then saves the
    ''' field and shows the first picture. The returned array is assumed to hold no more entries
    ''' than vImages.
    ''' </summary>
    Private Sub mnuSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Sort images in vImages
        Dim i As Integer
        Dim frmSort As New frmSort

        If frmSort.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Sort vImages
            For i = 0 To frmSort.ReturnedValues.GetUpperBound(0)
                vImages(i) = CType(frmSort.ReturnedValues(i), clsImage)
            Next
            UpdateField()
            LoadImageByPosition(1)
        End If
    End Sub

    ''' <summary>
    ''' Puts the current picture on the clipboard, reloading it from its URL or file and applying
    ''' the stored rotation.
    ''' </summary>
    Private Sub CopyImage(ByVal sender As System.Object, ByVal e As EventArgs)
        ' Copy image to clipboard
        Dim tmpImage As Image = Nothing
        ' Make sure a file is loaded

        If Not vImages(currentPosition - 1) Is Nothing Then
            If isPathImageURI(vImages(currentPosition - 1).FullPath) Then
                tmpImage = Fenmelix.ACTExpo.Windows.Windows.GetImageFromURL(vImages(currentPosition - 1).FullPath)
            Else
                tmpImage = Image.FromFile(vImages(currentPosition - 1).FullPath)
            End If

            If tmpImage IsNot Nothing AndAlso vImages(currentPosition - 1).Rotation <> 0 Then
                tmpImage.RotateFlip(vImages(currentPosition - 1).Rotation)
            End If
        End If
        Clipboard.SetDataObject(tmpImage)
    End Sub

    ''' <summary>
    ''' Each edit of the title box stores the new title and saves the whole field at once, but only
    ''' when the text differs from the stored title and the position lies inside the list.
    ''' </summary>
    Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not vImages Is Nothing Then
            If vImages.GetUpperBound(0) >= currentPosition - 1 Then
                If Me.txtTitle.Text <> vImages(currentPosition - 1).Title Then
                    vImages(currentPosition - 1).Title = Me.txtTitle.Text
                    UpdateField()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a modal properties dialog for the current picture's clsImage.
    ''' </summary>
    Private Sub DisplayProperties(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmPropertiesA As New frmProperties(vImages(currentPosition - 1))

        frmPropertiesA.ShowDialog()
    End Sub

    ''' <summary>
    ''' Creates the registration object on first use, just as OnConnected does, before showing its
    ''' about window. Both the expired-trial label and the About menu item lead here.
    ''' </summary>
    Private Sub Register(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Bring up a registration window
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        ThisAddon.Registration.ShowAboutWindow()
    End Sub

    Private Sub OnlineHelp(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Bring up online manual
        ThisAddon.OpenOnlineManual()
    End Sub

#End Region

#End Region

#Region " IMutableEntityFieldBoundControl "


    ''' <summary>
    ''' The descriptor is held as a DBFieldDescriptor. Assigning a descriptor of any other type
    ''' throws InvalidCastException, while Nothing passes through unchanged.
    ''' </summary>
    Property FieldDescriptor As Act.Framework.MutableEntities.MutableEntityFieldDescriptor Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.FieldDescriptor
        Get
            Return DirectCast(Me._Field, Act.Framework.MutableEntities.MutableEntityFieldDescriptor)
        End Get
        Set(ByVal value As Act.Framework.MutableEntities.MutableEntityFieldDescriptor)
            Me._Field = DirectCast(value, DBFieldDescriptor)
        End Set
    End Property

    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.GetFieldTypeFilter
        Return Nothing
    End Function

    ''' <summary>
    ''' Storing a list component subscribes OnConnected to its Connected event. Binding to the
    ''' actual list is deferred until that event fires.
    ''' </summary>
    Property ListComponent() As Act.Framework.ComponentModel.MutableEntityListComponent Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.ListComponent
        Get
            Return Me.dataSource
        End Get
        Set(ByVal value As Act.Framework.ComponentModel.MutableEntityListComponent)
            Me.dataSource = value
            If Me.dataSource Is Nothing = False Then
                AddHandler Me.dataSource.Connected, AddressOf Me.OnConnected
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' A right-click on the control's own surface, outside the picture, opens the same menu. A
    ''' failure to show it, for example before the menu exists, is ignored.
    ''' </summary>
    Private Sub PictureViewer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.Refresh_ContextMenu()
            Try
                Me.ContextMenu1.Show(Me, New System.Drawing.Point(CInt(e.X), CInt(e.Y)))
            Catch ex As Exception

            End Try
        End If
    End Sub

End Class

End Namespace
