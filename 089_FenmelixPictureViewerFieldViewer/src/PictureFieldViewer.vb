' A WinForms control that shows the pictures held in several image fields of the current record,
' one at a time, with first, back, forward and last navigation, a title box and a right-click
' menu. The host list component's Connected event leads to OnConnected, which takes the list's
' CurrencyManager and the picture fields; each position change then rebuilds vImages from the
' record and the child controls. The bound field _Field stores the viewer's state as "^^" followed
' by "fieldname<tab>title<tab>rotation" entries joined by "|". UpdateControl reads that text back
' into vImages, and UpdateField writes it again after each sort, rotation or title edit.
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.UI
Imports Act.Framework.ComponentModel.Core
Imports Act.Framework.MutableEntities

<Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute(),ToolboxItemFilterAttribute("Standard"),Act.Shared.ComponentModel.TabableAttribute(True),Act.Shared.ComponentModel.CustomControlAttribute(True),Designer(GetType(Act.Framework.ComponentModel.Design.ControlDesigner))> Partial Public Class PictureFieldViewer
    Implements IMutableEntityFieldBoundControl
    Implements IUpdateableComponent

    ''' <summary>
    ''' List component set through ListComponent; its MutableEntityList is the key used to look up
    ''' ListManager in the BindingContext.
    ''' </summary>
    Dim dataSource As MutableEntityListComponent

    ''' <summary>
    ''' Currency manager of the bound list. Its Current record is the source of every picture and
    ''' the target of every UpdateField write.
    ''' </summary>
    Private ListManager As CurrencyManager

    ''' <summary>
    ''' Bound field that holds the serialized picture order, titles and rotations, not a picture
    ''' itself.
    ''' </summary>
    Private _Field As DBFieldDescriptor
    ''' <summary>
    ''' Positions of the three tab-separated parts of one stored entry, in the order UpdateField
    ''' writes them.
    ''' </summary>
    Private Enum Param
        FieldName       '0
        Title           '1
        Rotation        '2
    End Enum

    ''' <summary>
    ''' Descriptors of the picture fields, resolved from PictureFields in the same order. GetImages
    ''' keeps this order until a stored order or a sort changes it.
    ''' </summary>
    Dim _pFields() As DBFieldDescriptor
    ''' <summary>
    ''' 1-based number of the picture on screen. LoadImage and the other handlers subtract 1 to
    ''' index vImages.
    ''' </summary>
    Dim _curPos As Integer
    Dim curImg As clsImage
    ''' <summary>
    ''' Counts the RecordChanged passes that found a current record; only the first pass is treated
    ''' differently.
    ''' </summary>
    Private RecordChangedCount As Integer
    ''' <summary>
    ''' ID of the current user's own contact record once the first pass lands on it, so
    ''' RecordChanged skips rebuilding while that record stays current.
    ''' </summary>
    Private MyRecordID As String
    Dim _cpfColl As New PictureFieldsColl
    Sub New()

        MyRecordID = ""

    End Sub

    ''' <summary>
    ''' Registration is set up on first use. The handlers are then attached only for an authorized
    ''' user; otherwise a clickable expiry label replaces the viewer. Any failure in this setup is
    ''' swallowed.
    ''' </summary>
    Private Sub OnConnected()
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        If Not dataSource Is Nothing And Not BindingContext Is Nothing And DesignMode = False Then
            Try
                If Not dataSource.MutableEntityList Is Nothing Then
                    ' Old handlers are detached first, so that reconnecting (RefreshImages calls
                    ' this method again) does not make each position change run RecordChanged
                    ' twice.
                    If Not ListManager Is Nothing Then
                        RemoveHandler ListManager.PositionChanged, AddressOf RecordChanged
                        RemoveHandler ListManager.ListChanged, AddressOf ListChanged
                    End If
                    ListManager = CType(BindingContext(dataSource.MutableEntityList), CurrencyManager)
                    If ThisAddon.Registration.IsCurrentUserAuthorized Then
                        AddHandler ListManager.PositionChanged, AddressOf RecordChanged
                        AddHandler ListManager.ListChanged, AddressOf ListChanged
                        Initialize_Control()
                    Else
                        DisplayWarningLabel("PictureViewer" & vbcrlf & vbcrlf & "The trial version is now expired." & vbcrlf & vbcrlf & "Click to register.")
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Must run before any record is shown, because ImageCount and GetImages both read _pFields and
    ''' return 0 or Nothing without it.
    ''' </summary>
    Private Sub Initialize_Control()
        _pFields = GetPictureFields()
    End Sub

    ''' <summary>
    ''' A Reset of the list is handled like a move to a new record, so the pictures are reloaded.
    ''' </summary>
    Private Sub ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        If e.ListChangedType = System.ComponentModel.ListChangedType.Reset Then
            RecordChanged(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Runs on each position change, rebuilding vImages from the current record and then the child
    ''' controls, unless the record-skipping rule below returns early.
    ''' </summary>
    Private Sub RecordChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.ListManager.Count > 0 And Me.ListManager.Position > -1 Then
            Dim CurrentRecord As Object = Nothing
            Try
                CurrentRecord = Me.ListManager.Current()
            Catch ex As Exception
            End Try
            If Not CurrentRecord Is Nothing Then

                RecordChangedCount += 1
                ' For example, the first pass lands on the user's own contact: MyRecordID takes
                ' its ID and nothing loads. Later passes on that ID return at once, and the first
                ' pass on another ID clears MyRecordID.
                If RecordChangedCount = 1 Then
                    If CType(Act.UI.ActApplication.Instance.ActFramework.CurrentUser.Contact, MutableEntity).ID.ToString = CurrentRecord.ID.ToString Then
                        MyRecordID = CurrentRecord.ID.ToString
                        Exit Sub
                    End If
                Else
                    If CurrentRecord.ID.ToString = MyRecordID Then
                        Exit Sub
                    Else
                        MyRecordID = ""
                    End If
                End If

                ' The pictures are rebuilt from the new record with blank titles and no rotation,
                ' before UpdateControl applies the stored order, titles and rotations.
                vImages = Me.GetImages

                ' The child controls are removed and rebuilt by InitializeComponent. With a bound
                ' field they are rebuilt a second time, and UpdateControl then fills them from the
                ' stored text.
                RemoveAllControls()
                InitializeComponent()
                If _Field IsNot Nothing Then
                    RemoveAllControls()
                    InitializeComponent()
                    UpdateControl(CurrentRecord, _Field)
                End If
            End If
        End If
    End Sub

    Private Sub UpdateControl(ByVal CurrentRecord As Object, ByVal Field As DBFieldDescriptor)
        Dim intCounter As Integer
        Dim Param1() As String
        Dim Param2 As String
        Dim Params() As String
        Dim BadParams As Boolean = False
        Dim intPlaced As Integer
        ' With no bound field nothing is read or shown. The rest needs vImages already built by
        ' RecordChanged.
        If _Field IsNot Nothing Then
            Param2 = _Field.GetValue(CurrentRecord)
            If Not Param2 Is Nothing Then
                ' InStr is 1-based, so a result of 1 means the text starts with the "^^" marker,
                ' and Mid(…, 3) drops exactly those two characters.
                If InStr(Param2, "^^") = 1 Then
                    Param2 = Mid(Param2, 3)
                    If Not Param2 Is Nothing Then
                        Params = Param2.Split("|")

                        For intCounter = 0 To Params.GetUpperBound(0)
                            ' Each entry splits into three parts, indexed by the Param enum. One
                            ' that doesn't (a title stored with "|" or a tab) is dropped like an
                            ' unknown field's.
                            Param1 = Params(intCounter).Split("" & vbTab & "")

                            Dim strFieldName As String
                            Dim intIndex As Integer
                            strFieldName = Param1(Param.FieldName)
                            intIndex = GetImageIndexByFieldName(strFieldName)
                            If intIndex > -1 AndAlso Param1.GetUpperBound(0) = Param.Rotation Then
                                vImages(intIndex).Title = Param1(Param.Title)
                                vImages(intIndex).Rotation = CType(Param1(Param.Rotation), System.Drawing.RotateFlipType)
                                ' The entries' order is the pictures' order (Sort): each takes the next place.
                                Dim moved As clsImage = vImages(intIndex)
                                ' Example: vImages is [A,B,C] and the stored text is "^^C…|A…". C
                                ' swaps with A to give [C,B,A]. A then swaps into place 1, giving
                                ' [C,A,B]. Pictures that no entry names stay after the placed
                                ' ones.
                                vImages(intIndex) = vImages(intPlaced) : vImages(intPlaced) = moved : intPlaced += 1
                            Else
                                BadParams = True
                            End If
                        Next
                        ' Any dropped entry makes the field be rewritten from vImages as now
                        ' arranged, so unknown or broken entries disappear from the stored text.
                        If BadParams Then
                            UpdateField()
                        End If
                    End If
                    If ImageCount > 0 Then LoadImageByPosition(1)

                ElseIf Not Param2 Is Nothing Then
                    Param2 = Nothing
                    UpdateField()
                End If
            End If
            ' With no pictures, LoadImage(-1) builds empty picture and title controls and
            ' UpdateButtons disables all navigation.
            If ImageCount = 0 Then
                LoadImage(-1)
                UpdateButtons()
            Else

                LoadImageByPosition(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the position of a picture field by name, or -1 if none matches. With _pFields
    ''' Nothing no Return is reached and the result is 0, the Integer default.
    ''' </summary>
    Private Function GetFieldIndexByName(ByVal name As String) As Integer
        If _pFields IsNot Nothing Then
            Dim intCounter As Integer
            For intCounter = 0 To _pFields.GetUpperBound(0)
                If _pFields(intCounter).Name = name Then
                    Return intCounter
                End If
            Next
            Return -1
        Else

        End If
    End Function

    ''' <summary>
    ''' Linear search of vImages by field name. It gives -1 when vImages is Nothing or no picture
    ''' comes from that field.
    ''' </summary>
    Private Function GetImageIndexByFieldName(ByVal name As String) As Integer
        If vImages IsNot Nothing Then
            Dim intCounter As Integer
            For intCounter = 0 To vImages.GetUpperBound(0)
                If vImages(intCounter).Field.Name = name Then
                    Return intCounter
                End If
            Next
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Hides the normal controls and lays a label over the whole control. Clicking the label runs
    ''' Register, which opens the registration About window.
    ''' </summary>
    Private Sub DisplayWarningLabel(ByVal text As String)
        Me.BackColor = Me.BackgroundColor
        Me.GroupBox1.Visible = False
        Me.lblName.Visible = False

        Me.lblMissing = New System.Windows.Forms.Label()
        Me.lblMissing.Anchor = (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblMissing.Font = Me.ControlFont
        Me.lblMissing.Location = New System.Drawing.Point(0, 0)
        Me.lblMissing.Name = "lblMissing"
        Me.lblMissing.Width = Me.Width
        Me.lblMissing.Height = Me.Height
        Me.lblMissing.TabIndex = 5
        Me.lblMissing.BackColor = Me.BackgroundColor
        Me.lblMissing.BorderStyle = BorderStyle.None
        Me.lblMissing.ForeColor = Me.ControlForeColor
        Me.lblMissing.Text = text

        lblMissing.TextAlign = System.Drawing.ContentAlignment.MiddleCenter

        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Controls.Add(Me.lblMissing)


        AddHandler Me.lblMissing.Click, AddressOf Register

    End Sub

    ''' <summary>
    ''' Width and height are held at 4 pixels or more. A request of 2 by 10 becomes 4 by 10.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
        If width < 4 Then width = 4
        If height < 4 Then height = 4
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    ''' <summary>
    ''' Serializes vImages in its current order into the bound field. For two pictures the text is
    ''' "^^F1&lt;tab&gt;T1&lt;tab&gt;r|F2&lt;tab&gt;T2&lt;tab&gt;r", and an empty list writes "". A
    ''' failed write is reported in a message box rather than thrown.
    ''' </summary>
    Private Sub UpdateField()
        Dim Output As String = Nothing

        Dim counter As Integer
        For counter = 0 To ImageCount - 1
            ' Output stays Nothing until the first non-null picture, so "|" goes only between
            ' entries and never in front.
            If (Output Is Nothing) Then
                If (Not vImages(counter) Is Nothing) Then
                    Output = vImages(counter).Field.Name & Chr(9) & vImages(counter).Title _
                             & Chr(9) & vImages(counter).Rotation
                End If
            Else
                If (Not vImages(counter) Is Nothing) Then
                    Output = Output & "|" & vImages(counter).Field.Name & Chr(9) & vImages(counter).Title _
                             & Chr(9) & vImages(counter).Rotation
                End If
            End If
        Next

        If Not ListManager Is Nothing Then
            Try
                If Not _Field Is Nothing Then
                    Dim Current As Object = ListManager.Current
                    If Not Current Is Nothing Then
                        If Output Is Nothing Then
                            _Field.SetValue(Current, "")
                        Else
                            _Field.SetValue(Current, "^^" & Output)
                        End If
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If


    End Sub

    ''' <summary>
    ''' The control's name without the "New PictureFieldViewer" prefix. For "New
    ''' PictureFieldViewer2" it gives "2", which is passed to frmView.
    ''' </summary>
    Private Function GetControlIndex() As String
        Return Replace(Me.Name, "New PictureFieldViewer", "")
    End Function

    ''' <summary>
    ''' Reads one picture field from the current record. It yields Nothing when there is no list,
    ''' the list is empty, nothing is current or the field is Nothing, because no Return is reached.
    ''' </summary>
    Private Function GetValueImage(ByVal Field As DBFieldDescriptor) As Image
        If Not ListManager Is Nothing Then
            If Me.ListManager.Count > 0 And Me.ListManager.Position > -1 Then
                Dim Current As Object = ListManager.Current
                If Not Current Is Nothing Then
                    If Not Field Is Nothing Then
                        Return CType(Field.GetValue(Current), Image)
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Same guards as GetValueImage, but the field value is cast to String.
    ''' </summary>
    Private Function GetValue(ByVal Field As DBFieldDescriptor) As String
        If Not ListManager Is Nothing Then
            If Me.ListManager.Count > 0 And Me.ListManager.Position > -1 Then
                Dim Current As Object = ListManager.Current
                If Not Current Is Nothing Then
                    If Not Field Is Nothing Then
                        Return CType(Field.GetValue(Current), String)
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Removes every child control the viewer builds. Errors are swallowed so the rebuild can go on
    ''' even when some controls were never created.
    ''' </summary>
    Private Sub RemoveAllControls()
        'remove all the components required by the panel
        Try
            Me.Controls.Remove(Me.img)
            Me.Controls.Remove(Me.btnFirst)
            Me.Controls.Remove(Me.btnBackward)
            Me.Controls.Remove(Me.btnForward)
            Me.Controls.Remove(Me.btnLast)
            Me.Controls.Remove(Me.lblScroller)
            Me.Controls.Remove(Me.txtTitle)
            Me.Controls.Remove(Me.lblMissing)
            If Me.btnFirst IsNot Nothing Then
                Me.btnFirst.Dispose() : Me.btnBackward.Dispose() : Me.btnForward.Dispose() : Me.btnLast.Dispose()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the context menu from scratch on each position change, so its enabled states follow
    ''' the current picture count.
    ''' </summary>
    Private Sub Refresh_ContextMenu()

        If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
        ContextMenu1 = New System.Windows.Forms.ContextMenu()
        mnuSep = New System.Windows.Forms.MenuItem()
        mnuSep1 = New System.Windows.Forms.MenuItem()
        mnuSort = New System.Windows.Forms.MenuItem()
        mnuCopy = New System.Windows.Forms.MenuItem()
        mnuRotate = New System.Windows.Forms.MenuItem()
        mnu90R = New System.Windows.Forms.MenuItem()
        mnu90L = New System.Windows.Forms.MenuItem()
        mnu180 = New System.Windows.Forms.MenuItem()
        mnuRefresh = New System.Windows.Forms.MenuItem()
        mnuHelp = New System.Windows.Forms.MenuItem()
        mnuAbout = New System.Windows.Forms.MenuItem()
        mnuOnlineHelp = New System.Windows.Forms.MenuItem()

        ' Setting Index below reorders the items after AddRange. The final order is Copy, Rotate,
        ' Sort, Refresh, separator ("-"), Help.
        ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuSort, _
        mnuCopy, mnuSep, mnuRotate, _
         mnuRefresh, mnuHelp})

            '
            'mnuCopy
            '
            mnuCopy.Index = 0
            mnuCopy.Text = "Copy"
            '
            'mnuRotate
            '
            mnuRotate.Index = 1
            mnuRotate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnu90R, mnu90L, mnu180})
            mnuRotate.Text = "Rotate"
            '
            'mnuSort
            '
            mnuSort.Index = 2
            mnuSort.Text = "Sort..."
            '
            'mnuRefresh
            '
            mnuRefresh.Index = 3
            mnuRefresh.Text = "Refresh"
            '
            'mnuSep
            '
            mnuSep.Index = 4
            mnuSep.Text = "-"
            '
            'mnuHelp
            '
            mnuHelp.Index = 5
            mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuOnlineHelp, mnuSep1, mnuAbout})
            mnuHelp.Text = "Help"
            '
            'mnuOnlineHelp
            '
            mnuOnlineHelp.Index = 0
            mnuOnlineHelp.Text = "Online help"
            '
            'mnuSep1
            '
            mnuSep1.Index = 1
            mnuSep1.Text = "-"
            '
            'mnuAbout
            '
            mnuAbout.Index = 2
            mnuAbout.Text = "About..."
            '
            'mnu90R
            '
            mnu90R.Index = 0
            mnu90R.Text = "90° CW"
            '
            'mnu90L
            '
            mnu90L.Index = 1
            mnu90L.Text = "90° CCW"
            '
            'mnu180
            '
            mnu180.Index = 2
            mnu180.Text = "180°"

            ' Rotate and Copy need at least one picture; Sort needs at least two.
            mnuRotate.Enabled = ImageCount > 0
            mnuSort.Enabled = ImageCount > 1
            mnuCopy.Enabled = ImageCount > 0


        ' The handlers are attached to the newly created items, so each rebuilt menu carries
        ' exactly one set.
        AddHandler mnuSort.Click, AddressOf mnuSort_Click
        AddHandler mnu180.Click, AddressOf Rotate
        AddHandler mnu90R.Click, AddressOf Rotate
        AddHandler mnu90L.Click, AddressOf Rotate
        AddHandler mnuRefresh.Click, AddressOf RefreshImages
        AddHandler mnuOnlineHelp.Click, AddressOf OnlineHelp
        AddHandler mnuAbout.Click, AddressOf Register
        AddHandler mnuCopy.Click, AddressOf CopyImage
    End Sub

#Region " Properties "

    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "PictureFieldViewer"
        End Get
    End Property

    Public ReadOnly Property version() As String
        Get
            Return ThisAddon.Version
        End Get
    End Property

    ''' <summary>
    ''' Counts the picture fields that hold an image on the current record. It reads the record
    ''' again on each call instead of using vImages, and gives 0 when no picture fields are defined.
    ''' </summary>
    Private ReadOnly Property ImageCount() As Integer
        Get
            If _pFields Is Nothing Then
                Return 0
            Else
                Dim intCounter As Integer
                Dim intCount As Integer = 0
                If _pFields IsNot Nothing Then
                    For intCounter = 0 To _pFields.GetUpperBound(0)
                        If GetValueImage(_pFields(intCounter)) IsNot Nothing Then intCount += 1
                    Next
                    Return intCount
                Else

                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds one clsImage per non-empty picture field, in field order, with a blank title and no
    ''' rotation. It returns Nothing when no picture fields are defined.
    ''' </summary>
    Private ReadOnly Property GetImages() As clsImage()
        Get
            Dim picture As Image
            Dim vImages(0) As clsImage
            If _pFields IsNot Nothing Then
                Dim intCounter As Integer
                For intCounter = 0 To _pFields.GetUpperBound(0)
                    picture = GetValueImage(_pFields(intCounter))
                        If Not picture Is Nothing Then
                            ' The array always keeps one spare last slot. Each picture fills that
                            ' slot and the array grows by one.
                            vImages(vImages.GetUpperBound(0)) = New clsImage(_pFields(intCounter), picture, "", System.Drawing.RotateFlipType.RotateNoneFlipNone)
                            ReDim Preserve vImages(vImages.GetUpperBound(0) + 1)
                        End If
                Next
                ' The spare slot is dropped at the end. Two pictures give three slots, trimmed to
                ' two; no pictures trims the single slot to an empty array.
                ReDim Preserve vImages(vImages.GetUpperBound(0) - 1)
                Return vImages
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Setting the position refreshes the "n of m" counter and the navigation buttons, then
    ''' rebuilds the context menu.
    ''' </summary>
    Private Property currentPosition() As Integer
        Get
            Return _curPos
        End Get
        Set(ByVal Value As Integer)
            _curPos = Value
            If _pFields IsNot Nothing Then
                Me.lblScroller.Text = Value & " of " & ImageCount
                ' For example, at 1 of 3 First and Back are disabled and Forward and Last are
                ' enabled. At 1 of 1 all four are disabled.
                If Value = 1 Then
                    Me.btnBackward.Enabled = False
                    Me.btnFirst.Enabled = False
                Else
                    Me.btnBackward.Enabled = True
                    Me.btnFirst.Enabled = True
                End If
                If Value = ImageCount Then
                    Me.btnForward.Enabled = False
                    Me.btnLast.Enabled = False
                Else
                    Me.btnForward.Enabled = True
                    Me.btnLast.Enabled = True
                End If
            Else
                'cond.1) if no fields are defined as "pictures

                Me.lblScroller.Text = ""
                Me.btnForward.Enabled = False
                Me.btnLast.Enabled = False
                Me.btnBackward.Enabled = False
                Me.btnFirst.Enabled = False
            End If

            Refresh_ContextMenu()

        End Set
    End Property


    ''' <summary>
    ''' Names of the fields to show as pictures. GetPictureFields resolves them to descriptors.
    ''' </summary>
    Public Property PictureFields() As PictureFieldsColl
        Get
            Return _cpfColl
        End Get
        Set(ByVal Value As PictureFieldsColl)
            _cpfColl = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps each name to its framework field descriptor in collection order. It returns Nothing for
    ''' a missing or empty collection, which leaves the viewer with no pictures.
    ''' </summary>
    Public Function GetPictureFields() As DBFieldDescriptor()
        Dim iCounter As Integer
        Dim ArrayFields() As DBFieldDescriptor = Nothing
        If Not Me.PictureFields Is Nothing Then
            If Me.PictureFields.Count > 0 Then


                ReDim ArrayFields(Me.PictureFields.Count - 1)
                For iCounter = 0 To PictureFields.Count - 1
                    ArrayFields(iCounter) = ActApplication.Instance.ActFramework.GetFieldDescriptor(Me.PictureFields.Item(iCounter), True)
                Next
            End If
        End If
        Return ArrayFields
    End Function

#End Region

    ''' <summary>
    ''' These three shared functions all return False.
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

#Region "Private (Internal) Methods"
    ''' <summary>
    ''' Positions are 1-based on screen and 0-based in vImages. Position 1 loads vImages(0) and then
    ''' updates the counter and buttons.
    ''' </summary>
    Private Sub LoadImageByPosition(ByVal Index As Integer)
        LoadImage(Index - 1)
        Me.currentPosition = Index
    End Sub

    ''' <summary>
    ''' Rebuilds the picture, title and counter controls for vImages(Index). An Index of -1 builds
    ''' them empty.
    ''' </summary>
    Private Sub LoadImage(ByVal Index As Integer)
        If vImages Is Nothing Then Exit Sub
        Dim Rotable As Image = Nothing
        If Index > -1 Then
            If Not vImages(Index).Image Is Nothing Then
                ' The rotation is applied to a clone, so vImages keeps its unrotated image. That
                ' clone is the image disposed when the next picture is loaded.
                Rotable = CType(vImages(Index).Image.Clone(), Image)
                ' A rotation of 0 (RotateNoneFlipNone) converts to False, so RotateFlip runs only
                ' for a non-zero rotation.
                If CType(vImages(Index).Rotation, Integer) Then Rotable.RotateFlip(vImages(Index).Rotation)
            End If
        End If

        Try
            ' Painting of the parent is locked while the picture, title and counter controls are
            ' rebuilt. It is released in the Finally at the end, also when a picture fails to load.
            LockWindowUpdate(Me.Parent.Handle.ToInt32())
            Me.Controls.Remove(Me.img)
            Me.Controls.Remove(Me.lblScroller)
            Me.Controls.Remove(Me.txtTitle)
            Me.Controls.Remove(Me.lblMissing)
            If Me.img IsNot Nothing Then
                If Me.img.Image IsNot Nothing Then Me.img.Image.Dispose()
                Me.img.Dispose()
            End If
            If Me.lblScroller IsNot Nothing Then Me.lblScroller.Dispose()
            If Me.txtTitle IsNot Nothing Then Me.txtTitle.Dispose()

        Catch ex As Exception
        End Try

        Try
        Me.img = New ScaleImage()


        Me.img.BackColor = Me.BackgroundColor

        Me.img.Location = New System.Drawing.Point(0, 0)
        Me.img.Name = "img"
        ' The picture fills the control except the bottom 42 pixels. The title box starts there
        ' and the counter label sits 23 pixels from the bottom.
        Me.img.Size = New System.Drawing.Size(Me.Width, Me.Height - 42)
        Me.img.TabIndex = 0
        Me.img.TabStop = False

        If Me.img IsNot Nothing Then
            Me.img.Image = Rotable
            Me.img.Cursor = Cursors.Hand
        Else
            If _pFields(Index) IsNot Nothing Then
                DisplayWarningLabel("No picture in " & _pFields(Index).Name)
            End If
        End If
        Me.Controls.Add(Me.img)


        ' Each new picture control needs its own MouseDown hookup to open the context menu.
        AddHandler img.MouseDown, AddressOf img_MouseDown


        '///////////////////////////////////////////////////////////////////////////////////////////////
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.txtTitle.Anchor = (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtTitle.Font = Me.TitleFont
        Me.txtTitle.Location = New System.Drawing.Point(0, Me.Height - 42)
        Me.txtTitle.Name = "lblScroller"
        Me.txtTitle.Width = Me.Width
        Me.txtTitle.TabIndex = 5
        Me.txtTitle.BackColor = Me.BackgroundColor
        Me.txtTitle.BorderStyle = BorderStyle.None
        Me.txtTitle.ForeColor = Me.TitleForeColor
        If Not vImages Is Nothing Then
            If Index > -1 Then


                ' The stored title is shown first. If it is blank, the field's text is shown when
                ' UseFieldName is set, and otherwise nothing.
                If vImages(Index).Title <> "" Then
                    Me.txtTitle.Text = vImages(Index).Title
                Else
                    If Me.UseFieldName Then
                        Me.txtTitle.Text = vImages(Index).Field.ToString
                    Else
                        Me.txtTitle.Text = Nothing
                    End If


                End If
            End If
        End If

        Me.txtTitle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center

        Me.txtTitle.SelectionStart = 0
        Me.txtTitle.SelectionLength = 0
        Me.Controls.Add(Me.txtTitle)

        ' The handler is attached after the text is filled in, so loading a title does not count
        ' as an edit and does not rewrite the field.
        AddHandler txtTitle.TextChanged, AddressOf txtTitle_TextChanged
        '///////////////////////////////////////////////////////////////////////////////////////////////

        Me.lblScroller = New System.Windows.Forms.Label()
        Me.lblScroller.Anchor = (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblScroller.Font = Me.ControlFont
        Me.lblScroller.Location = New System.Drawing.Point(0, Me.Height - 23)
        Me.lblScroller.Name = "lblScroller"
        Me.lblScroller.Width = Me.Width
        Me.lblScroller.TabIndex = 5


        Me.lblScroller.ForeColor = Me.ControlForeColor
        If Index > -1 Then

            If _pFields IsNot Nothing Then
                Me.lblScroller.Text = Me.currentPosition & " of " & ImageCount
            End If
        End If



        Me.lblScroller.TextAlign = System.Drawing.ContentAlignment.MiddleCenter





        Me.Controls.Add(Me.lblScroller)

        Me.img.Focus()


        Finally
          LockWindowUpdate(0)
        End Try

    End Sub

    ''' <summary>
    ''' Splits a picture field's text on "|" and returns the tab-separated parts of the entry at
    ''' position i that begins with the name of picture field i. It yields Nothing when no entry
    ''' matches or the value is Nothing.
    ''' </summary>
    Private Function GetParams(ByVal Index As Integer) As String()
        Dim Param1 As String = GetValue(_pFields(Index))
        If Not Param1 Is Nothing Then
            Dim Params() As String = Param1.Split("|")

            Dim intCounter As Integer

            For intCounter = 0 To Params.GetUpperBound(0)
                If InStr(Params(intCounter), _pFields(intCounter).Name) = 1 Then
                    Return Params(intCounter).Split("" & vbTab & "")
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' With zero or one picture all four navigation buttons are disabled. With more, the states set
    ''' by currentPosition are kept.
    ''' </summary>
    Private Sub UpdateButtons()
        'backward & forward down because no picture
        'can even be displayed


        If ImageCount > 0 Then

            If ImageCount = 1 Then
                Me.btnFirst.Enabled = False
                Me.btnForward.Enabled = False
                Me.btnBackward.Enabled = False
                Me.btnLast.Enabled = False

            End If

        Else
            Me.btnFirst.Enabled = False
            Me.btnForward.Enabled = False
            Me.btnBackward.Enabled = False
            Me.btnLast.Enabled = False
        End If
    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' The button enabling in currentPosition keeps these moves within 1 to ImageCount.
    ''' </summary>
    Private Sub btnBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LoadImageByPosition(Me.currentPosition - 1)
    End Sub
    Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LoadImageByPosition(1)
    End Sub
    Private Sub btnForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LoadImageByPosition(Me.currentPosition + 1)
    End Sub
    Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LoadImageByPosition(ImageCount)
    End Sub

    ''' <summary>
    ''' img is replaced in LoadImage, and assigning a WithEvents field moves this Handles clause to
    ''' the new control.
    ''' </summary>
    Private Sub img_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img.Click
        Dim W As Integer
        Dim H As Integer
        Dim strtitle As String
        Try
            If Not vImages Is Nothing Then
                curImg = vImages(Me.currentPosition - 1)
            Else

                Exit Sub
            End If
        Catch ex As Exception
            'in case access to this field would be denied
            Exit Sub
        End Try
        ' The internal viewer is sized to the picture, clipped to the primary screen. A 4000×3000
        ' picture on a 1920×1080 screen opens at 1920×1080.
        If ImageClick = ImgCtrl.ImageClickBehavior.InternalViewer Then

            If curImg.Image.Width > SystemInformation.PrimaryMonitorSize.Width Then
                W = SystemInformation.PrimaryMonitorSize.Width
            Else
                W = curImg.Image.Width
            End If

            If curImg.Image.Height > SystemInformation.PrimaryMonitorSize.Height Then
                H = SystemInformation.PrimaryMonitorSize.Height
            Else
                H = curImg.Image.Height
            End If

            Dim SizeViewer As New Size(W, H)

            strtitle = curImg.Title


            Dim Viewer As New frmView(curImg.Image, strtitle, SizeViewer, GetControlIndex())

            Viewer.ShowDialog()
            Viewer.Dispose()
        Else

            ' Otherwise the picture is written to Temp.bmp in the add-in's data folder and opened
            ' with the shell's associated program. Any failure, in saving or opening, shows the
            ' same message.
            Try
                curImg.Image.Save(ThisAddon.DataFolder & "\Temp.bmp")
                Process.Start(ThisAddon.DataFolder & "\Temp.bmp")
            Catch
                MessageBox.Show("There does not seem to be any program associated with .bmp extensions.",
                    ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If

    End Sub

    Private Sub img_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ContextMenu1.Show(Me.img, New System.Drawing.Point(e.X, e.Y))
        End If
    End Sub


#End Region

#Region "Custom methods"
    ''' <summary>
    ''' frmSort returns the pictures in the order the user chose. That order is copied over vImages,
    ''' saved through UpdateField, and the first picture is shown.
    ''' </summary>
    Private Sub mnuSort_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As New frmSort(vImages)
        If frm.ShowDialog = DialogResult.OK Then

            Dim Counter As Integer
            For Counter = 0 To frm.ReturnedValues.GetUpperBound(0)
                'if NOT cancel is pressed, this code will execute and will update vImages(binary) array
                vImages(Counter) = CType(frm.ReturnedValues(Counter), clsImage)
            Next


            UpdateField()

            LoadImageByPosition(1)
        End If
    End Sub

    ''' <summary>
    ''' Puts the picture on the clipboard as displayed, with its rotation applied to a clone.
    ''' </summary>
    Private Sub CopyImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim RotedImage As Image = Nothing
        If Not vImages Is Nothing Then
            If Not vImages(Me.currentPosition - 1).Image Is Nothing Then
                RotedImage = CType(vImages(Me.currentPosition - 1).Image.Clone(), Image)
                If CType(vImages(Me.currentPosition - 1).Rotation, Integer) Then RotedImage.RotateFlip(vImages(Me.currentPosition - 1).Rotation)

            End If
            Clipboard.SetDataObject(RotedImage)
        End If
    End Sub

    ''' <summary>
    ''' The menu item is picked by comparing the sender's text with each item's text. Steps of 1, 2
    ''' and 3 quarter turns give 90° clockwise, 180° and 90° counterclockwise.
    ''' </summary>
    Private Sub Rotate(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not vImages Is Nothing Then
            Select Case sender.text
                Case mnu180.Text
                    vImages(Me.currentPosition - 1).Rotation = GetNextRotation(vImages(Me.currentPosition - 1).Rotation, 2)
                Case mnu90L.Text
                    vImages(Me.currentPosition - 1).Rotation = GetNextRotation(vImages(Me.currentPosition - 1).Rotation, 3)
                Case mnu90R.Text
                    vImages(Me.currentPosition - 1).Rotation = GetNextRotation(vImages(Me.currentPosition - 1).Rotation, 1)

            End Select
            ' The picture is redrawn with the new rotation, and the rotation is then saved in the
            ' bound field.
            LoadImageByPosition(Me.currentPosition)

            UpdateField()

        End If
    End Sub

    ''' <summary>
    ''' Refreshes the host view, then runs OnConnected again to take the list's manager and picture
    ''' fields afresh.
    ''' </summary>
    Private Sub RefreshImages(ByVal sender As Object, ByVal e As System.EventArgs)
        ActApplication.Instance.CurrentView.RefreshView()
        Me.OnConnected()
    End Sub

    ''' <summary>
    ''' Adds quarter turns on the RotateFlipType values 0 to 3 and wraps past 3. For example, 270°
    ''' (3) plus one clockwise step is 4, which wraps to 0 (no rotation).
    ''' </summary>
    Private Function GetNextRotation(ByVal curRotation As System.Drawing.RotateFlipType, ByVal iStep As Integer) As System.Drawing.RotateFlipType
        Dim RotationReturned As RotateFlipType

        RotationReturned = curRotation + iStep
        If RotationReturned > 3 Then
            RotationReturned = RotationReturned - 4
        End If
        Return RotationReturned
    End Function

    Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If ImageCount > 0 Then
            ' The field is rewritten only when the typed title differs from the stored one. "|" and
            ' tabs, the field's separators, are dropped from it.
            If Me.txtTitle.Text <> vImages(Me.currentPosition - 1).Title Then
                vImages(Me.currentPosition - 1).Title = Me.txtTitle.Text.Replace("|", "").Replace(vbTab, "")
                UpdateField()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets up registration when first needed, the same way OnConnected does, and then opens the
    ''' About window.
    ''' </summary>
    Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        ThisAddon.Registration.ShowAboutWindow()
    End Sub

    Private Sub OnlineHelp(ByVal sender As Object, ByVal e As System.EventArgs)
        ThisAddon.OpenOnlineManual()
    End Sub

#End Region

#Region " Implementations of IMutableEntityFieldBoundControl "
    ''' <summary>
    ''' The layout binds this to the field that stores the viewer's serialized state.
    ''' </summary>
    Public Property FieldDescriptor() As MutableEntityFieldDescriptor Implements IMutableEntityFieldBoundControl.FieldDescriptor
        Get
            Return _Field
        End Get
        Set(ByVal Value As MutableEntityFieldDescriptor)
            _Field = Value
        End Set
    End Property
    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements IMutableEntityFieldBoundControl.GetFieldTypeFilter
        Return Nothing
    End Function
    ''' <summary>
    ''' Setting a list component hooks its Connected event. OnConnected is where the currency
    ''' manager and the picture fields are obtained.
    ''' </summary>
    Public Property ListComponent() As MutableEntityListComponent Implements IMutableEntityFieldBoundControl.ListComponent
        Get
            Return dataSource
        End Get
        Set(ByVal Value As MutableEntityListComponent)
            dataSource = Value
            If Not dataSource Is Nothing Then
                AddHandler dataSource.Connected, AddressOf OnConnected
            End If
        End Set
    End Property
#End Region
#Region "Implementations of IUpdatableComponent"
    Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue

    End Sub
#End Region

End Class
