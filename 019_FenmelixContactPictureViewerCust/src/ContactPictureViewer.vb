' Displays a scrollable set of pictures for the contact currently selected in a bound contact
' list, and keeps each picture's path, title and rotation in one text field of that contact. When
' the list connects, OnConnected runs the trial/registration check once. If the check passes, it
' subscribes to the binding manager so that each change of current contact runs ContactChanged,
' which parses the field into vImages and shows the first picture. Navigation buttons and menu
' actions change vImages and the 1-based currentPosition, rebuild the picture, title and counter
' controls through LoadImageByPosition, and call UpdateField to write the array back to the field.
' A failed check replaces the viewer with a clickable warning label that opens the registration
' dialog.
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities
Imports Act.Framework
Imports Microsoft.VisualBasic
Imports System

<Act.Shared.ComponentModel.Tabable(True), _
 Act.Shared.ComponentModel.LayoutToolboxItemFriendlyName(), _
 System.ComponentModel.ToolboxItemFilter("Standard"), _
 Act.Shared.ComponentModel.LayoutSingletonComponent(), _
 Act.Shared.ComponentModel.CustomControl(True), _
 System.ComponentModel.Designer(GetType(MyControlDesigner))> _
Partial Public Class ContactPictureViewer
    Inherits ImgCtrl
    Implements Act.Framework.ComponentModel.IContactFieldBoundControl
    Implements Act.Framework.ComponentModel.IUpdateableComponent

    ''' <summary>
    ''' Contact list component whose Connected event starts the binding; it is set through
    ''' ContactListComponent.
    ''' </summary>
    Private List As Act.Framework.ComponentModel.ContactListComponent
    ''' <summary>
    ''' Binding manager for the contact list; its Current item is the contact read and written, and
    ''' its PositionChanged event drives ContactChanged.
    ''' </summary>
    Private Manager As CurrencyManager
    ''' <summary>
    ''' Descriptor of the contact field that holds the serialized picture list.
    ''' </summary>
    Private Field As ContactFieldDescriptor

    Private m_Path As String
    Private m_FileName As String

    Private DBPath As String
    Private DBIndex As Integer

    Private bRegistered As Boolean          ' Was application registered at startup ?
    Private Lock As clsLock
    ''' <summary>
    ''' Cached result of GetStatus; it stays NotChecked until the first connection or Register call,
    ''' so the registry and trial lock are not read again while a real result is held.
    ''' </summary>
    Private CurrentStatus As Status

    Private sDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Private bSkip As Boolean
    ''' <summary>
    ''' Bitmap currently on screen, kept so that LoadImage can dispose it before it builds the next
    ''' one.
    ''' </summary>
    Private m_Shown As Image

    ''' <summary>
    ''' Result of the trial/registration check; OnConnected maps OK to the normal display and
    ''' Expired and SetBack to warning texts, while NotChecked means the check has yet to run.
    ''' </summary>
    Private Enum Status
        NotChecked
        OK
        Expired
        SetBack
    End Enum

    Property ContactListComponent() As Act.Framework.ComponentModel.ContactListComponent Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactListComponent
        Get
            Return Me.List
        End Get
        Set(ByVal Value As Act.Framework.ComponentModel.ContactListComponent)
            ' Detaching from the previous list first means a list that is no longer bound stops
            ' calling OnConnected.
            If Not Me.List Is Nothing Then RemoveHandler List.Connected, AddressOf OnConnected
            Me.List = Value
            If Not Me.List Is Nothing Then AddHandler List.Connected, AddressOf OnConnected
        End Set
    End Property

    Property ContactFieldDescriptor() As Act.Framework.Contacts.ContactFieldDescriptor Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactFieldDescriptor
        Get
            Return Me.Field
        End Get
        Set(ByVal Value As Act.Framework.Contacts.ContactFieldDescriptor)
            ' Shows the bound field's name in the label; Value is read before it is stored, so a
            ' Nothing descriptor fails here.
            Me.lblName.Text = "PictureViewer: " + Value.ToString
            Me.Field = Value
        End Set
    End Property

    Public Sub UpdateValue() Implements Act.Framework.ComponentModel.IUpdateableComponent.UpdateValue

    End Sub

    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IContactFieldBoundControl.GetFieldTypeFilter
    End Function

#Region " Programme "

    ''' <summary>
    ''' Shows the about/registration dialog and saves the user name and code under the registration
    ''' key, but only when the product was unregistered before the dialog and is registered after
    ''' it.
    ''' </summary>
    Private Sub ShowRegWindow()
        ' Captured before the dialog so that the success message appears only on the change from
        ' unregistered to registered.
        Dim bState As Boolean = ExpReg.Registered

        Dim aReg As New FormAboutReg(Module1.cAppName, Module1.cAppVersion, Module1.ExpReg, Module1.cTrialDays)
        aReg.ShowDialog()

        If aReg.DialogResult = DialogResult.OK Then
            If bState = False Then
                If Module1.ExpReg.Registered Then
                    ' This is now a registered version so let's update Windows registry
                    MessageBox.Show("Congratulations. You are now fully registered." + vbCrLf + "Please restart the program and enjoy it!")
                    ' The code is stored as a value named after the user, and GetStatus reads it
                    ' back at the next check.
                    Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Module1.cAppKey & "\Registration")
                    Key.SetValue(Module1.ExpReg.Username, Module1.ExpReg.RegCode)
                Else
                    MessageBox.Show("Sorry. This is not a valid registration code!", Module1.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides whether the viewer may run: a stored, valid registration code gives OK; otherwise
    ''' the trial lock's used-day count is compared with the allowed trial days.
    ''' </summary>
    Private Function GetStatus() As Status
        Initialize_DBData()

        ' When the path is empty the function ends without a Return, so it yields the enum default
        ' NotChecked and the check is tried again on the next connection.
        If sDatabasePath <> "" Then

            ' ************************************************************************************
            ' Check number of days "used"
            ' Refuse to run if it was already more than the cTrialDays number of days
            ' ************************************************************************************
            ExpReg.Username = sCurrentUserName

            ' CreateSubKey opens the key and creates it if absent, so on a first run GetValue
            ' finds no value for the user.
            Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Module1.cAppKey & "\Registration")
            ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username))
            bRegistered = ExpReg.Registered

            ' If it is not registered Check clsLock for the trial version
            If Not bRegistered Then
                Try
                    ' Any failure to build the trial lock is reported as SetBack, the
                    ' clock-set-back state that OnConnected displays.
                    Lock = New clsLock(Module1.cAppName, Module1.cSoftwareCode)
                Catch ex As Exception
                    Return Status.SetBack
                End Try

                ' Days left; for example, with 30 trial days, 30 used days gives 0 and the viewer
                ' still runs, while 31 gives -1 and returns Expired.
                Dim iP As Integer = cTrialDays - Lock.UsedDays

                If bRegistered Then Return Status.OK
                If iP < 0 Then Return Status.Expired
            End If

            Return Status.OK
        Else
            ' No database specified. Nothing to do
        End If
    End Function

    ''' <summary>
    ''' Covers the whole control with a label carrying the given message; clicking the label opens
    ''' Register, the only way out of the locked state.
    ''' </summary>
    Private Sub DisplayWarningLabel(ByVal text As String)
        ' We display a warning to inform the user the evaluation period is now up!
        Me.BackColor = BackgroundColor
        ' Hidden so that only the warning label shows.
        Me.GroupBox1.Visible = False
        Me.lblName.Visible = False

        ' A new label is made on each call; RemoveAllControls and LoadImage remove and dispose
        ' whatever lblMissing holds.
        lblMissing = New Label
        Me.lblMissing.Anchor = CType(AnchorStyles.Left + AnchorStyles.Right, AnchorStyles)
        Me.lblMissing.Font = ControlFont
        Me.lblMissing.Location = New Point(0, 0)
        Me.lblMissing.Name = "lblMissing"
        Me.lblMissing.Width = Me.Width
        Me.lblMissing.Height = Me.Height
        Me.lblMissing.TabIndex = 5
        Me.lblMissing.BackColor = BackgroundColor
        Me.lblMissing.BorderStyle = BorderStyle.None
        Me.lblMissing.ForeColor = ControlForeColor
        Me.lblMissing.Text = text
        Me.lblMissing.TextAlign = ContentAlignment.MiddleCenter
        Me.Cursor = Cursors.Hand
        Me.Controls.Add(Me.lblMissing)
        AddHandler lblMissing.Click, AddressOf Register
    End Sub

#End Region

    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "Contact PictureViewer"
        End Get
    End Property

    Public ReadOnly Property version() As String
        Get
            Return cAppVersion
        End Get
    End Property

    Private Sub OnConnected()
        ' And does not short-circuit, so all three tests run; the binding context is needed to
        ' obtain the CurrencyManager, and nothing runs in the designer.
        If Not Me.List Is Nothing And Not Me.BindingContext Is Nothing And Not Me.DesignMode Then
            Try
                Dim c As ContactList = Me.List.ContactList
                If Not c Is Nothing Then
                    ' The old manager is unhooked before it is replaced; otherwise a reconnect
                    ' would leave a second PositionChanged subscription and ContactChanged would
                    ' run twice per move.
                    If Not Manager Is Nothing Then RemoveHandler Manager.PositionChanged, AddressOf ContactChanged
                    Manager = CType(Me.BindingContext(c), CurrencyManager)
                    ' The check runs once per control, and later connections reuse the cached
                    ' state.
                    If CurrentStatus = Status.NotChecked Then
                        CurrentStatus = GetStatus()
                    End If

                    Select Case CurrentStatus
                        Case Status.OK
                            ' Start Listening to position changes in the contact ...
                            AddHandler Manager.PositionChanged, AddressOf ContactChanged
                            ' Display First Image
                            ContactChanged(Nothing, Nothing)
                        Case Status.Expired
                            DisplayWarningLabel("PictureViewer" & vbCrLf & vbCrLf & "The trial version is now expired." & vbCrLf & vbCrLf & "Click to register.")
                        Case Status.SetBack
                            DisplayWarningLabel("PictureViewer" & vbCrLf & vbCrLf & "The clock of this computer was set back." & vbCrLf & "The trial version is now locked." & vbCrLf & vbCrLf & "Click to register.")
                    End Select
                End If
            Catch ex As Exception
                ' Any failure during binding is shown to the user instead of propagating to the
                ' host.
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the viewer for the current contact: the designer controls are recreated, the field
    ''' is parsed into vImages, and then either the first picture or an empty view is shown.
    ''' </summary>
    Private Sub ContactChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Reset controls
            RemoveAllControls()
            InitializeComponent()

            ' Load images from database
            If Manager.Count > 0 And Manager.Position > -1 Then
                ' The Count and Position test above keeps Current from being read on an empty list
                ' or with no selection.
                Dim c As Act.Framework.Contacts.Contact = CType(Manager.Current, Contact)
                If Not c Is Nothing Then
                    ' Get the content of the field for this contact
                    Dim sData As String = CType(Me.Field.GetValue(c), String)
                    Dim vData() As String
                    Dim xM As Integer

                    ' Only text that starts with the ^^ marker written by UpdateField is parsed;
                    ' InStr is 1-based, so 1 means the marker is at the very start.
                    If InStr(sData, "^^") = 1 Then
                        ' Mid is also 1-based, so starting at 3 drops exactly the two marker
                        ' characters.
                        sData = Mid(sData, 3)

                        If sData IsNot Nothing Then
                            ' Each "|"-separated piece becomes one clsImage; for example,
                            ' "^^a.jpg<TAB>Sea<TAB>0|b.png<TAB><TAB>1" gives two pieces,
                            ' "a.jpg<TAB>Sea<TAB>0" and "b.png<TAB><TAB>1".
                            vData = sData.Split("|")

                            ' The array is resized to the piece count, which replaces whatever the
                            ' previous contact had.
                            ReDim vImages(vData.GetUpperBound(0))
                            For xM = 0 To vData.GetUpperBound(0)
                                vImages(xM) = New clsImage(vData(xM))
                            Next
                            UpdateButtons()
                            If ImageCount > 0 Then
                                LoadImageByPosition(1)
                            Else
                                LoadImage(-1)
                            End If
                        End If

                    Else
                        ' Field text without the marker shows no pictures.
                        vImages = Nothing
                        LoadImage(-1)
                        UpdateButtons()
                        ' With no images UpdateField writes an empty string, so only a field that
                        ' is already empty gets written; non-empty text without the marker is left
                        ' as it is.
                        If String.IsNullOrEmpty(sData) Then UpdateField()
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the control at least 4 by 4 pixels whatever size the host requests; for example, a
    ''' requested 0 by 100 becomes 4 by 100.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, _
        ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, _
        ByVal specified As System.Windows.Forms.BoundsSpecified)

        If width < 4 Then width = 4
        If height < 4 Then height = 4
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

#Region " Gestion de donnees "

    ''' <summary>
    ''' Serializes vImages back into the bound field of the current contact: path, title and
    ''' rotation are joined by tabs, entries are joined by "|", and the whole string is prefixed
    ''' with ^^; with no images the field gets an empty string.
    ''' </summary>
    Private Sub UpdateField()
        Dim xM As Integer
        Dim sField As String

        For xM = 0 To ImageCount - 1
            ' sField starts as Nothing, so the first non-Nothing entry is written without a
            ' leading separator and each later one gets "|"; Nothing entries are skipped.
            If sField Is Nothing Then
                If vImages(xM) IsNot Nothing Then sField = vImages(xM).FullPath & vbTab & vImages(xM).Title & vbTab & vImages(xM).Rotation
            Else
                If vImages(xM) IsNot Nothing Then sField &= "|" & vImages(xM).FullPath & vbTab & vImages(xM).Title & vbTab & vImages(xM).Rotation
            End If
        Next
        ' Without a manager there is no current contact to write to, so nothing is saved.
        If Manager IsNot Nothing Then
            Try
                ' Copy data into field
                Dim c As Contact = CType(Manager.Current, Contact)
                If sField Is Nothing Then
                    Field.SetValue(c, "")
                Else
                    ' ** Note : The ^^ marker is used to tell this is from this PictureViewer
                    Field.SetValue(c, "^^" & sField)
                End If

            Catch ex As Exception
                ' An Error as occured
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Strips the fixed prefix from the control's name and passes the rest to the viewer window;
    ''' for example, "New PictureViewer2" gives "2", and a name without the prefix comes back
    ''' unchanged.
    ''' </summary>
    Private Function GetControlIndex() As String
        Return Replace(Me.Name, "New PictureViewer", "")
    End Function

    ''' <summary>
    ''' Detaches and disposes the runtime-created controls so that ContactChanged can recreate them
    ''' from scratch; any failure abandons the rest silently.
    ''' </summary>
    Private Sub RemoveAllControls()
        Dim ex As Exception

        Try
            Me.Controls.Remove(img)
            Me.Controls.Remove(btnFirst)
            Me.Controls.Remove(btnBackward)
            Me.Controls.Remove(btnForward)
            Me.Controls.Remove(btnLast)
            Me.Controls.Remove(lblScroller)
            Me.Controls.Remove(txtTitle)
            Me.Controls.Remove(lblMissing)
            ' Remove only takes the control out of the collection, and Dispose then frees its
            ' window handle; fields that are Nothing are not disposed.
            For Each old As Control In New Control() {img, btnFirst, btnBackward, btnForward, btnLast, lblScroller, txtTitle, lblMissing}
                If Not old Is Nothing Then old.Dispose()
            Next
        Catch ex
            ' Something went wrong! Did not expect to find a control named "img"
            ' in this container!
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new context menu on every call, enables its items from the current image count and
    ''' wires each item to its handler; the currentPosition setter calls it, so the menu follows
    ''' each position change.
    ''' </summary>
    Private Sub Refresh_ContextMenu()
        ContextMenu1 = New System.Windows.Forms.ContextMenu

        Me.mnuAdd = New System.Windows.Forms.MenuItem
        Me.mnuSep = New System.Windows.Forms.MenuItem
        Me.mnuSep1 = New System.Windows.Forms.MenuItem
        Me.mnuSep2 = New System.Windows.Forms.MenuItem
        Me.mnuSep3 = New System.Windows.Forms.MenuItem
        Me.mnuRemove = New System.Windows.Forms.MenuItem
        Me.mnuClearAll = New System.Windows.Forms.MenuItem
        Me.mnuCopy = New System.Windows.Forms.MenuItem
        Me.mnuSort = New System.Windows.Forms.MenuItem
        Me.mnuRotate = New System.Windows.Forms.MenuItem
        Me.mnu90R = New System.Windows.Forms.MenuItem
        Me.mnu90L = New System.Windows.Forms.MenuItem
        Me.mnu180 = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuManual = New System.Windows.Forms.MenuItem

        ' 
        ' ContextMenu1
        ' 
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCopy, Me.mnuAdd, Me.mnuRotate, Me.mnuSort, Me.mnuSep, Me.mnuRemove, Me.mnuClearAll, Me.mnuSep1, Me.mnuSep3, Me.mnuHelp})
        ' 
        ' mnuCopy
        ' 
        Me.mnuCopy.Index = 0
        Me.mnuCopy.Text = "Copy"
        ' 
        ' mnuAdd
        ' 
        Me.mnuAdd.Index = 1
        Me.mnuAdd.Text = "Add picture"
        ' 
        ' mnuRotate
        ' 
        Me.mnuRotate.Index = 2
        Me.mnuRotate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu90R, Me.mnu90L, Me.mnu180})
        Me.mnuRotate.Text = "Rotate"
        ' 
        ' mnuSort
        ' 
        Me.mnuSort.Index = 3
        Me.mnuSort.Text = "Sort..."
        ' 
        ' mnuSep
        ' 
        Me.mnuSep.Index = 4
        Me.mnuSep.Text = "-"
        ' 
        ' mnuRemove
        ' 
        Me.mnuRemove.Index = 5
        Me.mnuRemove.Text = "Remove picture"
        ' 
        ' mnuClearAll
        ' 
        Me.mnuClearAll.Index = 6
        Me.mnuClearAll.Text = "Remove all pictures"
        ' 
        ' mnuSep1
        ' 
        Me.mnuSep1.Index = 7
        Me.mnuSep1.Text = "-"
        ' 
        ' mnuSep3
        ' 
        Me.mnuSep3.Index = 8
        Me.mnuSep3.Text = "-"
        ' 
        ' mnuHelp
        ' 
        Me.mnuHelp.Index = 9
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuManual, Me.mnuSep1, Me.mnuAbout})
        Me.mnuHelp.Text = "Help"
        ' 
        ' mnuManual
        ' 
        Me.mnuManual.Index = 0
        Me.mnuManual.Text = "User's manual"
        ' 
        ' mnuSep2
        ' 
        Me.mnuSep2.Index = 1
        Me.mnuSep2.Text = "-"
        ' 
        ' mnuAbout
        ' 
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About..."
        ' 
        ' mnu90R
        ' 
        Me.mnu90R.Index = 0
        Me.mnu90R.Text = "90° CW"
        ' 
        ' mnu90L
        ' 
        Me.mnu90L.Index = 1
        Me.mnu90L.Text = "90° CCW"
        ' 
        ' mnu180
        ' 
        Me.mnu180.Index = 2
        Me.mnu180.Text = "180°"

        ' Rotate, remove, clear and copy need at least one picture, and sort needs at least two.
        Me.mnuRotate.Enabled = ImageCount > 0
        Me.mnuRemove.Enabled = ImageCount > 0
        Me.mnuClearAll.Enabled = ImageCount > 0
        Me.mnuSort.Enabled = ImageCount > 1
        Me.mnuCopy.Enabled = ImageCount > 0

        ' The items are new objects on each call, so these handlers attach to fresh items and do
        ' not pile up on the old ones.
        AddHandler mnuAdd.Click, New System.EventHandler(AddressOf mnuAdd_click)
        AddHandler mnuRemove.Click, New System.EventHandler(AddressOf mnuRemove_click)
        AddHandler mnuClearAll.Click, New System.EventHandler(AddressOf mnuClearAll_click)
        AddHandler mnuSort.Click, New System.EventHandler(AddressOf mnuSort_Click)
        AddHandler mnuAbout.Click, New System.EventHandler(AddressOf Register)
        ' The three rotation items share one handler, which tells them apart by their captions.
        AddHandler mnu180.Click, New System.EventHandler(AddressOf Rotate)
        AddHandler mnu90R.Click, New System.EventHandler(AddressOf Rotate)
        AddHandler mnu90L.Click, New System.EventHandler(AddressOf Rotate)
        AddHandler mnuManual.Click, New System.EventHandler(AddressOf ShowManual)
        AddHandler mnuCopy.Click, New System.EventHandler(AddressOf CopyImage)
    End Sub

#Region " Gestion des images "

    ''' <summary>
    ''' Number of pictures for the current contact; it is 0 when vImages is Nothing.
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
    ''' 1-based index of the picture shown; it is 0 after RemoveAll.
    ''' </summary>
    Private m_curPos As Integer
    ''' <summary>
    ''' Setting the position also refreshes the "n of m" counter, the four navigation buttons and
    ''' the context menu; for example, 1 of 1 disables all four buttons, and 2 of 3 enables all of
    ''' them.
    ''' </summary>
    Private Property currentPosition() As Integer
        Get
            Return m_curPos
        End Get
        Set(ByVal Value As Integer)
            m_curPos = Value

            ' Update the ScroLabel.
            If Not vImages Is Nothing Then

                lblScroller.Text = CStr(Value) & " of " & CStr(vImages.Length)

                ' Disable the back buttons if we are at first position.
                If Value = 1 Then
                    btnBackward.Enabled = False
                    btnFirst.Enabled = False
                Else
                    btnBackward.Enabled = True
                    btnFirst.Enabled = True
                End If

                ' Disable the forward buttons if in the end position.
                If Value = vImages.Length Then
                    btnForward.Enabled = False
                    btnLast.Enabled = False
                Else
                    btnForward.Enabled = True
                    btnLast.Enabled = True
                End If
            Else
                lblScroller.Text = ""
                btnForward.Enabled = False
                btnLast.Enabled = False
                btnBackward.Enabled = False
                btnFirst.Enabled = False
            End If
            Refresh_ContextMenu()
        End Set
    End Property

    ''' <summary>
    ''' Positions are 1-based for the user and the counter, while vImages is 0-based. LoadImage runs
    ''' first because it recreates lblScroller, and the position setter then writes the counter and
    ''' button states into the new label.
    ''' </summary>
    Private Sub LoadImageByPosition(ByVal Index As Integer)
        LoadImage(Index - 1)
        currentPosition = Index
    End Sub

    ''' <summary>
    ''' Rebuilds the picture area, title box and counter for vImages(Index), or an empty view when
    ''' Index is -1, with drawing frozen during the rebuild.
    ''' </summary>
    Private Sub LoadImage(ByVal Index As Integer)
        ' Stops the form from being updated on the screen.
        Try
            ' LockWindowUpdate freezes drawing of the parent window; when there is no parent yet,
            ' Me.Parent is Nothing and the resulting exception is ignored.
            LockWindowUpdate(Me.Parent.Handle.ToInt32)
        Catch ex As Exception
        End Try

        ' The lock is released in the Finally below, also when a picture fails to load.
        Try
        Try
            Me.Controls.Remove(img)
            Me.Controls.Remove(lblScroller)
            Me.Controls.Remove(txtTitle)
            Me.Controls.Remove(lblMissing)
            For Each old As Control In New Control() {img, lblScroller, txtTitle, lblMissing}
                If Not old Is Nothing Then old.Dispose()
            Next
        Catch ex As Exception
            'Ignore this error
        End Try

        ' Releases the previous bitmap before a new one is created, so paging through pictures
        ' does not accumulate images.
        If m_Shown IsNot Nothing Then
            m_Shown.Dispose()
            m_Shown = Nothing
        End If

        ' img is a WithEvents field, as the Handles clause on img_Click requires, so assigning a
        ' new instance moves the Click subscription to it.
        img = New ScaleImage()
        Me.img.BackColor = Me.BackgroundColor
        Me.img.Location = New System.Drawing.Point(0, 0)
        Me.img.Name = "img"
        ' The picture takes the full width and all but the bottom 42 pixels, which hold the title
        ' box (from Height - 42) and the counter (from Height - 23).
        Me.img.Size = New System.Drawing.Size(Me.Width, Me.Height - 42)
        Me.img.TabIndex = 0
        Me.img.TabStop = False

        If Index > -1 Then
            If vImages(Index).FullPath IsNot Nothing Then
                Dim fI As New System.IO.FileInfo(vImages(Index).FullPath)
                If fI.Exists = True Then
                    ' Image.FromFile keeps the file open while the image lives; copying it into a
                    ' new Bitmap and disposing the source releases the file at once, while the
                    ' copy stays displayable.
                    Dim src As Image = Image.FromFile(vImages(Index).FullPath)
                    Dim b As Image = New Bitmap(src)
                    src.Dispose()
                    m_Shown = b
                    ' The stored rotation is applied to the copy only; the file on disk is
                    ' unchanged.
                    If vImages(Index).Rotation <> 0 Then b.RotateFlip(vImages(Index).Rotation)
                    img.a = b
                    Me.img.Cursor = Cursors.Hand

                Else
                    ' The image file has been moved or deleted
                    ' Let's warn the user about it by displaying a label
                    lblMissing = New Label
                    ' The label fills the picture area and names the missing path instead of
                    ' failing.
                    Me.lblMissing.Anchor = CType(AnchorStyles.Left + AnchorStyles.Right, AnchorStyles)
                    Me.lblMissing.Font = ControlFont
                    Me.lblMissing.Location = New Point(0, 0)
                    Me.lblMissing.Name = "lblMissing"
                    Me.lblMissing.Width = Me.Width
                    Me.lblMissing.Height = Me.img.Height
                    Me.lblMissing.TabIndex = 5
                    Me.lblMissing.BackColor = BackgroundColor
                    Me.lblMissing.BorderStyle = BorderStyle.None
                    Me.lblMissing.ForeColor = ControlForeColor
                    Me.lblMissing.Text = "Unable to locate file: " & fI.FullName
                    Me.lblMissing.TextAlign = ContentAlignment.MiddleCenter
                    Me.Controls.Add(Me.lblMissing)
                    ' Wired to the same mouse handler, so a right-click on the missing-file label
                    ' still opens the context menu.
                    AddHandler lblMissing.MouseDown, AddressOf img_MouseDown
                End If
            End If
        End If

        Me.Controls.Add(Me.img)
        AddHandler Me.img.MouseDown, AddressOf img_MouseDown

        Me.txtTitle = New System.Windows.Forms.TextBox()
        ' 
        ' txtTitle
        ' 
        Me.txtTitle.Anchor = CType(AnchorStyles.Left + AnchorStyles.Right, AnchorStyles)
        Me.txtTitle.Font = TitleFont
        Me.txtTitle.Location = New System.Drawing.Point(0, Me.Height - 42)
        Me.txtTitle.Name = "lblScroller"
        Me.txtTitle.Width = Me.Width
        Me.txtTitle.TabIndex = 5
        Me.txtTitle.BackColor = BackgroundColor
        Me.txtTitle.BorderStyle = BorderStyle.None
        Me.txtTitle.ForeColor = TitleForeColor

        ' The title is filled before the TextChanged handler is attached below, so loading a title
        ' does not write the field back.
        If Index > -1 Then
            If Not vImages(Index).Title Is Nothing Then
                Me.txtTitle.Text = vImages(Index).Title
            End If
        End If
        Me.txtTitle.TextAlign = HorizontalAlignment.Center
        Me.txtTitle.SelectionStart = 0
        Me.txtTitle.SelectionLength = 0

        Me.Controls.Add(Me.txtTitle)
        ' Attached only after the text is set; from here on each edit goes through
        ' txtTitle_TextChanged to UpdateField.
        AddHandler Me.txtTitle.TextChanged, AddressOf txtTitle_TextChanged

        Me.lblScroller = New System.Windows.Forms.Label()
        ' 
        ' lblScroller
        ' 
        Me.lblScroller.Anchor = CType(AnchorStyles.Left + AnchorStyles.Right, AnchorStyles)
        Me.lblScroller.Font = ControlFont
        Me.lblScroller.Location = New System.Drawing.Point(0, Me.Height - 23)
        Me.lblScroller.Name = "lblScroller"
        Me.lblScroller.Width = Me.Width
        Me.lblScroller.TabIndex = 5
        Me.lblScroller.ForeColor = ControlForeColor
        If vImages IsNot Nothing Then
            ' The count written here uses the old position; LoadImageByPosition corrects it
            ' through the currentPosition setter right afterwards.
            Me.lblScroller.Text = CStr(currentPosition) & " of " & CStr(vImages.Length)
        End If
        Me.lblScroller.TextAlign = ContentAlignment.MiddleCenter

        Me.Controls.Add(Me.lblScroller)

        Me.img.Focus()

        Finally
            ' Lets the form update again.
            LockWindowUpdate(0)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick one or more image files and appends them with empty titles after any
    ''' existing pictures, then shows the last one added; the caller saves the field.
    ''' </summary>
    Public Sub AddImage()
        dlgOpen = New OpenFileDialog
        With dlgOpen
            .CheckFileExists = True
            .Filter = "All Image Files (*.bmp,*.gif,*.jpg,*.png,*.ico,*.emf,*.wmf)|*.bmp;*.gif;*.jpg;*.png;*.ico;*.emf;*.wmf"
            .Multiselect = True
            .Title = "Select the picture(s) to add to your picture viewer"
            .ValidateNames = True

            ' Cancelling leaves vImages as it was.
            If .ShowDialog = vbOK Then
                ' Add show add the selected image(s) to the Pictures array.
                Dim aImages() As String = .FileNames

                Dim xC As Integer
                If vImages Is Nothing Then
                    ReDim vImages(aImages.GetUpperBound(0))
                    For xC = 0 To aImages.GetUpperBound(0)
                        ' Each new entry is the path followed by a tab, that is, a path with an
                        ' empty title.
                        vImages(xC) = New clsImage(aImages(xC) & vbTab)
                    Next
                Else
                    Dim xArray As Integer = vImages.Length
                    ' Grows the array by the number of chosen files; for example, 3 existing
                    ' pictures (upper bound 2) plus 2 files give upper bound 4, and the new
                    ' pictures go to indexes 3 and 4, starting at the old Length.
                    ReDim Preserve vImages(vImages.GetUpperBound(0) + aImages.Length)
                    For xC = 0 To aImages.GetUpperBound(0)
                        vImages(xArray + xC) = New clsImage(aImages(xC) & vbTab)
                    Next
                End If

                ' Shows the last picture, which is the last file just added.
                LoadImageByPosition(vImages.Length)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Turns the current picture further clockwise by the amount of the chosen item, then redraws
    ''' it and saves the field.
    ''' </summary>
    Private Sub Rotate(ByVal sender As Object, ByVal e As System.EventArgs)
        ' sender is late-bound and matched against the item captions, so each caption must stay
        ' distinct.
        Select Case sender.text
            Case Me.mnu180.Text
                vImages(currentPosition - 1).Rotation = GetNextRotation(vImages(currentPosition - 1).Rotation, 2)
            Case Me.mnu90L.Text
                ' A quarter turn counter-clockwise is done as three quarter turns clockwise.
                vImages(currentPosition - 1).Rotation = GetNextRotation(vImages(currentPosition - 1).Rotation, 3)
            Case Me.mnu90R.Text
                vImages(currentPosition - 1).Rotation = GetNextRotation(vImages(currentPosition - 1).Rotation, 1)
        End Select

        LoadImageByPosition(currentPosition)
        UpdateField()
    End Sub

    ''' <summary>
    ''' After a Yes answer, rebuilds vImages without the current picture, keeps the same position or
    ''' moves to the new last one, and saves the field.
    ''' </summary>
    Private Sub RemoveImage()
        If MessageBox.Show("Are you sure you want to remove the current picture?", "Remove picture", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

        Dim xC As Integer

        ' Copy the current array.
        Dim aImages() As clsImage = vImages

        ' If there is more than one image in the array, resize the array.
        If aImages.GetUpperBound(0) > 0 Then
            'Redim the array.
            ReDim vImages(0)
            ' Marks whether the first kept picture has gone into slot 0; each later kept picture
            ' grows the array by one.
            Dim bSet As Boolean
            For xC = 0 To aImages.GetUpperBound(0)
                ' If the image does not equal the current position then copy it back.
                If xC <> currentPosition - 1 Then
                    If bSet = False Then
                        vImages(0) = aImages(xC)
                        bSet = True
                    Else
                        ReDim Preserve vImages(vImages.GetUpperBound(0) + 1)
                        vImages(vImages.GetUpperBound(0)) = aImages(xC)
                    End If
                End If
            Next
            ' For example, removing picture 4 of 4 leaves 3, so position 4 is past the end and
            ' picture 3 is shown; removing picture 2 of 4 shows the former third picture as the
            ' new number 2.
            If currentPosition <= vImages.Length Then
                LoadImageByPosition(currentPosition)
            Else
                LoadImageByPosition(vImages.Length)
            End If
        Else
            ' Since this is the only image in the array, simply delete it from the array.
            vImages = Nothing
            img.a = Nothing
        End If
        UpdateField()
    End Sub

    ''' <summary>
    ''' After confirmation, clears all pictures, resets the position to 0, shows the empty view and
    ''' saves the now empty field.
    ''' </summary>
    Private Sub RemoveAll()
        If MessageBox.Show("Are you sure you want to remove all images for this contact?", "Remove all", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

        vImages = Nothing
        ' Set while vImages is Nothing, so the setter blanks the counter and disables each
        ' navigation button.
        currentPosition = 0
        Me.LoadImage(-1)
        UpdateField()
    End Sub

    ''' <summary>
    ''' Adds quarter turns and wraps past the fourth; the no-flip RotateFlipType values 0 to 3 mean
    ''' no rotation, 90, 180 and 270 degrees clockwise, so for example 270 (3) plus 180 (2) gives 5,
    ''' which wraps to 1, that is 90 degrees.
    ''' </summary>
    Private Function GetNextRotation(ByVal curRotation As RotateFlipType, ByVal iStep As Integer) As RotateFlipType
        Dim newValue As RotateFlipType = curRotation + iStep
        If newValue > 3 Then newValue -= 4
        Return newValue
    End Function

    ''' <summary>
    ''' Disables all navigation when there are zero or one pictures; with more, the states set by
    ''' currentPosition are left alone.
    ''' </summary>
    Private Sub UpdateButtons()
        ' Enable or disable the scroll buttons and lblScroller.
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

        mnuRemove.Enabled = ImageCount > 0
        mnuClearAll.Enabled = ImageCount > 0
    End Sub

#End Region

#Region " Boutons "

    ''' <summary>
    ''' The currentPosition setter disables the buttons at each end, which keeps these moves inside
    ''' 1 to ImageCount.
    ''' </summary>
    Private Sub btnBackward_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadImageByPosition(currentPosition - 1)
    End Sub

    Private Sub btnFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadImageByPosition(1)
    End Sub

    Private Sub btnForward_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadImageByPosition((currentPosition + 1))
    End Sub

    Private Sub btnLast_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadImageByPosition(ImageCount)
    End Sub

#End Region

    ''' <summary>
    ''' Opens the current picture either in the built-in viewer window, rotated as stored, or in the
    ''' program the system associates with its file type, depending on ImageClick; nothing happens
    ''' when the file no longer exists.
    ''' </summary>
    Private Sub img_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img.Click
        If ImageCount = 0 Then Exit Sub
        Dim c As clsImage = vImages(currentPosition - 1)
        Dim iI As New System.IO.FileInfo(c.FullPath)

        If iI.Exists = True Then
            Dim oImage As Image = Image.FromFile(iI.FullName)
            ' Each one stays 0 unless the picture is larger than the primary screen in that
            ' direction, in which case it takes the screen size.
            Dim ScreenX, ScreenY As Integer

            If ImageClick = ImageClickBehavior.InternalViewer Then
                If c.Rotation <> RotateFlipType.RotateNoneFlipNone Then oImage.RotateFlip(c.Rotation)
                If oImage.Width > SystemInformation.PrimaryMonitorSize.Width Then ScreenX = SystemInformation.PrimaryMonitorSize.Width
                If oImage.Height > SystemInformation.PrimaryMonitorSize.Height Then ScreenY = SystemInformation.PrimaryMonitorSize.Height
                Dim screen As New Size(ScreenX, ScreenY)

                ' The window caption uses the title when set, otherwise c.Img.
                Dim sC As String
                If Not c.Title Is Nothing Then
                    sC = c.Title
                Else
                    sC = c.Img
                End If
                Dim frmV As New frmView(oImage, sC, screen, GetControlIndex)
                frmV.ShowDialog()
                ' Disposed after the modal window closes.
                oImage.Dispose()

            Else
                ' External program for viewing and printing
                oImage.Dispose()
                ' Process.Start opens the file with its associated program, and a failure is
                ' reported instead of thrown.
                Try
                    System.Diagnostics.Process.Start(iI.FullName)
                Catch ex As Exception
                    MessageBox.Show("Unable to launch the program associated with: " & iI.FullName, Module1.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
        End If

    End Sub

#Region " img mouse down "

    ''' <summary>
    ''' Only the right button opens the menu, which appears at the click point relative to the
    ''' picture.
    ''' </summary>
    Private Sub img_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ContextMenu1.Show(Me.img, New System.Drawing.Point(e.X, e.Y))
        End If
    End Sub

#End Region

#Region " ContextMenu "

    ''' <summary>
    ''' AddImage does not save, so the field is written here after the array changes.
    ''' </summary>
    Private Sub mnuAdd_click(ByVal sender As Object, ByVal e As System.EventArgs)
        AddImage()
        UpdateField()
    End Sub

    Private Sub mnuRemove_click(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveImage()
        UpdateField()
    End Sub

    Private Sub mnuClearAll_click(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveAll()
        UpdateField()
    End Sub

    ''' <summary>
    ''' Copies the order returned by the sort dialog over vImages slot by slot, then saves and shows
    ''' the first picture; nothing changes if the dialog is not confirmed.
    ''' </summary>
    Private Sub mnuSort_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mSort As New frmSort()
        If mSort.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim xI As Integer
            For xI = 0 To mSort.ReturnedValues.GetUpperBound(0)
                ' Reset array.
                vImages(xI) = mSort.ReturnedValues(xI)
            Next
            UpdateField()
            LoadImageByPosition(1)
        End If
    End Sub

    ''' <summary>
    ''' Puts the current picture on the clipboard, rotated as stored.
    ''' </summary>
    Private Sub CopyImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim oImage As Image
        ' A missing file, which the panel names instead of showing, copies nothing.
        If vImages(currentPosition - 1) Is Nothing = False AndAlso System.IO.File.Exists(vImages(currentPosition - 1).FullPath) Then
            oImage = Image.FromFile(vImages(currentPosition - 1).FullPath)
            If Not vImages(currentPosition - 1).Rotation = 0 Then
                oImage.RotateFlip(vImages(currentPosition - 1).Rotation)
            End If
            Clipboard.SetDataObject(oImage)
        End If
    End Sub

    Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If ImageCount = 0 Then Exit Sub
        ' Compared first so that unchanged text does not rewrite the field.
        If Not txtTitle.Text = vImages(currentPosition - 1).Title Then
            ' "|" and tabs are the field's separators.
            vImages(currentPosition - 1).Title = txtTitle.Text.Replace("|", "").Replace(vbTab, "")
            UpdateField()
        End If
    End Sub

#End Region

#Region " Programme "

    ''' <summary>
    ''' Click handler for the warning label and the About item: it runs the check if it has not yet
    ''' run, then shows the registration dialog and saves a newly valid code, as ShowRegWindow does.
    ''' </summary>
    Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
        If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()

        Dim bState As Boolean = ExpReg.Registered

        Dim aReg As New FormAboutReg(cAppName, cAppVersion, ExpReg, cTrialDays)
        If aReg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If bState = False Then
                If ExpReg.Registered Then
                    ' This is now a registered version so let's update Windows Registry
                    MessageBox.Show("Congratulations. You are now fully registered." + vbCrLf + "Please restart the program and enjoy it!")
                    Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End If
    End Sub

#End Region

#Region "Help"

    ''' <summary>
    ''' Opens the user's manual in the application folder with its associated program, and reports
    ''' when it cannot be started.
    ''' </summary>
    Private Sub ShowManual(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            System.Diagnostics.Process.Start(cAppPath & "\Manual_PictureViewer2005.pdf")
        Catch ex As Exception
            MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
