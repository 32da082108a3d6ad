' A Windows Forms control for the ACT framework that shows a list of pictures stored in one text
' field of the current contact, company or group record. When the bound list component connects,
' OnConnected takes a CurrencyManager for the layout type and checks the trial or registration
' status once. It then either subscribes to position changes or shows a warning label. Each record
' change rebuilds the child controls and parses the field into vImages; the navigation buttons,
' context menu and title box then edit that array, and UpdateField writes each edit back.
' Positions shown to the user are 1-based while vImages is 0-based, so most handlers index with
' currentPosition - 1.
Imports Act
Imports Act.Framework.Database
Imports Act.Framework.Contacts
Imports Act.Framework.ComponentModel
Imports Act.Framework.MutableEntities

Namespace CustomComponent

''' <summary>
''' The ACT layout attributes make the control appear in the layout designer toolbox. It implements
''' the contact, company and group bound-control interfaces, so one instance can be bound to any of
''' the three record kinds; LayoutType decides which list it actually follows.
''' </summary>
<Act.[Shared].ComponentModel.CustomControlAttribute(True), _
 Act.[Shared].ComponentModel.TabableAttribute(True), _
 Act.[Shared].ComponentModel.LayoutToolboxItemFriendlyNameAttribute, _
 System.ComponentModel.DesignerAttribute(GetType(MyControlDesigner)), _
 System.ComponentModel.ToolBoxItemFilter("Standard")> Public Class PictureViewer
    Implements IContactFieldBoundControl, ICompanyFieldBoundControl, IGroupFieldBoundControl, IUpdateableComponent

#Region "- VARIABLES -"

    ''' <summary>
    ''' Only one of these three list components matters at a time. OnConnected reads the one that
    ''' matches LayoutType, and each setter below moves the Connected handler to the newly assigned
    ''' component.
    ''' </summary>
    Private cList As Framework.ComponentModel.ContactListComponent
    Private cpyList As Framework.ComponentModel.CompanyListComponent
    Private gList As Framework.ComponentModel.GroupListComponent

    ''' <summary>
    ''' Position tracker for the bound list. OnConnected replaces it, and the change handlers and
    ''' UpdateField read Manager.Current from it, so it must be set before any image edit can be
    ''' saved.
    ''' </summary>
    Private Manager As System.Windows.Forms.CurrencyManager

    ''' <summary>
    ''' The field that holds the serialized picture list, shared by the contact, company and group
    ''' descriptor properties. While it is Nothing, UpdateControl and UpdateField do nothing.
    ''' </summary>
    Dim _Field As DBFieldDescriptor

    Private m_Path As String
    Private m_FileName As String

    Dim DBPath As String
    Dim DBIndex As Integer
    Dim bRegistered As Boolean
    ''' <summary>
    ''' Holds the trial lock object, created in GetStatus, ShowRegWindow and Register; its UsedDays
    ''' feeds the remaining-days count.
    ''' </summary>
    Private Lock As clsLock

    ''' <summary>
    ''' Starts at NotChecked (0, the enum default), so the first OnConnected runs GetStatus; later
    ''' reconnects reuse the cached result.
    ''' </summary>
    Private CurrentStatus As Status
    Private sDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Private bSkip As Boolean
    ''' <summary>
    ''' Keeps the bitmap now on screen so the next LoadImage can dispose it before building a new
    ''' one.
    ''' </summary>
    Private m_Shown As Image

#End Region

#Region "Methods"

    ''' <summary>
    ''' Shows the about/registration dialog. Remaining days are computed only for an unregistered
    ''' user: a 30-day trial with 12 days used passes 18, otherwise 0 is passed. If the dialog
    ''' returns OK and a user who was unregistered is now registered, the code is written to the
    ''' user's registry in a value named after the user, where GetStatus reads it on the next check.
    ''' </summary>
    Private Sub ShowRegWindow()
        Dim bRegistered As Boolean
        Dim daysremaining As Integer
        bRegistered = ExpReg.Registered

        If Not bRegistered Then
            Lock = New clsLock(cAppName, cSoftwareCode)
            daysremaining = cTrialDays - Lock.UsedDays
        End If

        Dim Win As New FormAboutReg(cAppName, cAppVersion, ExpReg, daysremaining)
        If Win.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not bRegistered Then
                If ExpReg.Registered Then
                    System.Windows.Forms.MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart the program and enjoy it!")
                    Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Decides whether the control may run. Initialize_DBData fills the database path and current
    ''' user name, then the registry code stored for that user is loaded and tested. For an
    ''' unregistered user, a throw while building the trial lock gives SetBack; otherwise UsedDays
    ''' is subtracted from the trial length. With a 30-day trial, 30 used days give 0 and still OK,
    ''' and 31 give -1 and Expired. With an empty database path no Return runs, so the function
    ''' yields its default, NotChecked.
    ''' </summary>
    Private Function GetStatus() As Status
        Dim daysremaining As Integer
        '-------------------------------------------------------------------------------
        'Initialize module data and obtain the current user.
        '-------------------------------------------------------------------------------
        Initialize_DBData()

        '-------------------------------------------------------------------------------
        'Check whether to display the control
        '-------------------------------------------------------------------------------
        If sDatabasePath <> "" Then
            'See what the registration code is for the current user
            ExpReg.Username = sCurrentUserName
            ' CreateSubKey opens the key if it exists and creates it otherwise, so the read also
            ' works on first use; a user with no stored value gets Nothing as the code.
            Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
            ExpReg.RegCode = CType(Key.GetValue(ExpReg.Username), String)

            'If this user is not registered we check the clock
            bRegistered = ExpReg.Registered
            ' A registered user returns here, so the trial lock is never built for them.
            If bRegistered Then
                Return Status.OK
            Else
                'See if the clock was set back for all the current users
                Try
                    Lock = New clsLock(cAppName, cSoftwareCode)
                Catch ex As Exception
                    Return Status.SetBack
                End Try
                daysremaining = cTrialDays - Lock.UsedDays
            End If

            ' Only the unregistered path reaches this test; zero days remaining still counts as
            ' OK.
            If bRegistered OrElse daysremaining >= 0 Then
                Return Status.OK
            Else
                Return Status.Expired
            End If
        Else
            'There are no users - keeps asking for registration forever!!!
        End If

    End Function

    ''' <summary>
    ''' Replaces the picture panel with a full-size label that carries the message. The group box
    ''' and name label are hidden. Clicking the label opens registration through Register, the same
    ''' handler the About menu item uses.
    ''' </summary>
    Private Sub DisplayWarningLabel(ByVal text As String)
        Me.BackColor = BackgroundColor
        GroupBox1.Visible = False
        lblName.Visible = False
        lblMissing = New System.Windows.Forms.Label
        lblMissing.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        lblMissing.Font = ControlFont
        lblMissing.Location = New System.Drawing.Point(0, 0)
        lblMissing.Name = "lblMissing"
        ' Sized to the whole control. The left and right anchors let it stretch with the width,
        ' but its height stays at the value taken here.
        lblMissing.Width = Me.Width
        lblMissing.Height = Me.Height
        lblMissing.TabIndex = 5
        lblMissing.BackColor = BackgroundColor
        lblMissing.BorderStyle = System.Windows.Forms.BorderStyle.None
        lblMissing.ForeColor = ControlForeColor
        lblMissing.Text = text
        lblMissing.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Cursor = Cursors.Hand
        Me.Controls.Add(lblMissing)
        AddHandler lblMissing.Click, AddressOf Register
    End Sub

#End Region

#Region "Methods for designer integration"

    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "PictureViewer"
        End Get
    End Property

    Public ReadOnly Property version() As String
        Get
            Return cAppVersion
        End Get
    End Property

    ''' <summary>
    ''' Chooses which of the three lists OnConnected and UpdateField use; it is hidden from the
    ''' property grid.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property LayoutType() As MyControlDesigner.LayoutType

    ''' <summary>
    ''' Runs when the assigned list component raises Connected. The branch matching LayoutType needs
    ''' a list, a BindingContext and run mode. It takes the CurrencyManager for that list and
    ''' detaches the old PositionChanged handler so a reconnect does not subscribe twice. After a
    ''' one-time status check it either attaches the change handler and calls it once, or shows the
    ''' expired or set-back warning. Exceptions are swallowed, leaving the control as it was.
    ''' </summary>
    Private Sub OnConnected()
        Select Case LayoutType
            Case MyControlDesigner.LayoutType.Contact
                '-------------------------------------------------------------------------------
                'Check whether to display the control
                '-------------------------------------------------------------------------------
                If Not cList Is Nothing And Not Me.BindingContext Is Nothing And Not DesignMode Then
                    Try
                        Dim conList As Framework.Contacts.ContactList = cList.ContactList
                        If Not conList Is Nothing Then

                            ' unregister
                            If Not Manager Is Nothing Then RemoveHandler Manager.PositionChanged, AddressOf ContactChanged

                            'Get a currencymanager
                            Manager = CType(Me.BindingContext(conList), CurrencyManager)

                            ' The status is checked once per control; later connects reuse the
                            ' cached value unless GetStatus returned NotChecked.
                            If CurrentStatus = Status.NotChecked Then
                                CurrentStatus = GetStatus()
                            End If

                            Select Case CurrentStatus
                                Case Status.OK
                                    'Add a handler
                                    AddHandler Manager.PositionChanged, AddressOf ContactChanged
                                    ' PositionChanged fires only on later moves, so the handler is
                                    ' called directly to show the record that is already current.
                                    ContactChanged(Nothing, Nothing)
                                Case Status.Expired
                                    DisplayWarningLabel("PictureViewer" & vbCrLf & vbCrLf & _
                                                        "The trial version is now expired." & vbCrLf & vbCrLf & "Click to register.")
                                Case Status.SetBack
                                    DisplayWarningLabel("PictureViewer" & vbCrLf & vbCrLf & _
                                                        "The clock of this computer was set back." & vbCrLf & "The trial version is now locked." & vbCrLf & vbCrLf & _
                                                        "Click to register.")
                            End Select
                        End If
                    Catch ex As Exception
                    End Try
                End If
            ' Same sequence as the contact branch, against the company list and CompanyChanged.
            Case MyControlDesigner.LayoutType.Company
                '-------------------------------------------------------------------------------
                'Check whether to display the control
                '-------------------------------------------------------------------------------
                If Not cpyList Is Nothing And Not Me.BindingContext Is Nothing And Not DesignMode Then
                    Try
                        ' This local shadows the field of the same name; Me.cpyList still refers
                        ' to the component.
                        Dim cpyList As Framework.Companies.CompanyList = Me.cpyList.CompanyList
                        If Not cpyList Is Nothing Then

                            ' unregister
                            If Not Manager Is Nothing Then RemoveHandler Manager.PositionChanged, AddressOf CompanyChanged

                            'Get a currencymanager
                            Manager = CType(Me.BindingContext(cpyList), CurrencyManager)

                            If CurrentStatus = Status.NotChecked Then
                                CurrentStatus = GetStatus()
                            End If

                            Select Case CurrentStatus
                                Case Status.OK
                                    'Add a handler
                                    AddHandler Manager.PositionChanged, AddressOf CompanyChanged
                                    CompanyChanged(Nothing, Nothing)
                                Case Status.Expired
                                    DisplayWarningLabel("PictureViewer" & vbCrLf & vbCrLf & _
                                                        "The trial version is now expired." & vbCrLf & vbCrLf & "Click to register.")
                                Case Status.SetBack
                                    DisplayWarningLabel("PictureViewer" & vbCrLf & vbCrLf & _
                                                        "The clock of this computer was set back." & vbCrLf & "The trial version is now locked." & vbCrLf & vbCrLf & _
                                                        "Click to register.")
                            End Select
                        End If
                    Catch ex As Exception
                    End Try
                End If
            ' Same sequence again, against the group list and GroupChanged.
            Case MyControlDesigner.LayoutType.Group
                '-------------------------------------------------------------------------------
                'Check whether to display the control
                '-------------------------------------------------------------------------------
                If Not gList Is Nothing And Not Me.BindingContext Is Nothing And Not DesignMode Then
                    Try
                        Dim gList As Framework.Groups.GroupList = Me.gList.GroupList
                        If Not gList Is Nothing Then

                            ' unregister
                            If Not Manager Is Nothing Then RemoveHandler Manager.PositionChanged, AddressOf GroupChanged

                            'Get a currencymanager
                            Manager = CType(Me.BindingContext(gList), CurrencyManager)

                            If CurrentStatus = Status.NotChecked Then
                                CurrentStatus = GetStatus()
                            End If

                            Select Case CurrentStatus
                                Case Status.OK
                                    'Add a handler
                                    AddHandler Manager.PositionChanged, AddressOf GroupChanged
                                    GroupChanged(Nothing, Nothing)
                                Case Status.Expired
                                    DisplayWarningLabel("PictureViewer" & vbCrLf & vbCrLf & _
                                                        "The trial version is now expired." & vbCrLf & vbCrLf & "Click to register.")
                                Case Status.SetBack
                                    DisplayWarningLabel("PictureViewer" & vbCrLf & vbCrLf & _
                                                        "The clock of this computer was set back." & vbCrLf & "The trial version is now locked." & vbCrLf & vbCrLf & _
                                                        "Click to register.")
                            End Select
                        End If
                    Catch ex As Exception
                    End Try
                End If
        End Select
    End Sub

    ''' <summary>
    ''' NotChecked must stay 0 so that a new control and a GetStatus that ends without Return both
    ''' mean "not decided yet".
    ''' </summary>
    Private Enum Status
        NotChecked = 0
        OK = 1
        Expired = 2
        SetBack = 3
    End Enum

    ''' <summary>
    ''' Called on each move in the contact list. It tears down and rebuilds the child controls, then
    ''' passes the current contact to UpdateControl if the list has rows and a valid position. An
    ''' empty list or Position -1 leaves the freshly built empty panel, and errors are swallowed.
    ''' </summary>
    Private Sub ContactChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            RemoveAllControls()
            InitializeComponent()

            ' And evaluates both sides; both are plain reads of the manager, so no short-circuit
            ' is needed.
            If Manager.Count > 0 And Manager.Position > -1 Then
                Dim c As Framework.Contacts.Contact = CType(Manager.Current, Framework.Contacts.Contact)
                UpdateControl(c)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Company counterpart of ContactChanged; the cast relies on OnConnected having bound Manager
    ''' to the company list.
    ''' </summary>
    Private Sub CompanyChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            RemoveAllControls()
            InitializeComponent()

            If Manager.Count > 0 And Manager.Position > -1 Then
                Dim cpy As Framework.Companies.Company = CType(Manager.Current, Framework.Companies.Company)
                UpdateControl(cpy)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Group counterpart of ContactChanged; Manager.Current is cast to a group.
    ''' </summary>
    Private Sub GroupChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            RemoveAllControls()
            InitializeComponent()

            If Manager.Count > 0 And Manager.Position > -1 Then
                Dim grp As Framework.Groups.Group = CType(Manager.Current, Framework.Groups.Group)
                UpdateControl(grp)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the bound field of the record and fills vImages. A value must start with the marker
    ''' "^^"; the rest is split on "|", one entry per picture, and each entry goes to clsImage. For
    ''' "^^a.jpg&lt;TAB&gt;Cat&lt;TAB&gt;1|b.png&lt;TAB&gt;&lt;TAB&gt;0", Mid(val, 3) drops the
    ''' marker and the split gives two entries, so ImageCount is 2 and position 1 is shown.
    ''' </summary>
    Private Sub UpdateControl(ByVal c As Object)
        If Not c Is Nothing Then
            If Not _Field Is Nothing Then
                Dim curPos As Integer
                Dim val As String = CStr(_Field.GetValue(c))
                ' InStr is 1-based and returns 1 only when the text starts with the marker; 0
                ' means not found, and a higher number means the marker appears later in the text.
                If InStr(val, "^^") = 1 Then
                    val = Mid(val, 3)
                    If Not val Is Nothing Then
                        Dim arImg() As String = val.Split("|"c)
                        ' ReDim sizes the array to exactly the split count and discards the old
                        ' entries.
                        ReDim vImages(arImg.GetUpperBound(0))
                        For curPos = 0 To arImg.GetUpperBound(0)
                            vImages(curPos) = New clsImage(arImg(curPos))
                        Next
                        ' UpdateButtons turns all four buttons off for 0 or 1 picture. The
                        ' currentPosition setter, run by LoadImageByPosition, then sets them for
                        ' position 1.
                        UpdateButtons()
                        If ImageCount > 0 Then
                            LoadImageByPosition(1)
                        Else
                            LoadImage(-1)
                        End If
                    End If
                Else
                    ' Any field value without the marker, including empty, counts as no pictures.
                    ' Other text stored in this field is left as it is.
                    vImages = Nothing
                    LoadImage(-1)
                    UpdateButtons()
                    If String.IsNullOrEmpty(val) Then UpdateField()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the control at least 4 by 4 pixels whatever the designer or layout asks: for width 0
    ''' and height 10, the base receives 4 and 10.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(ByVal x As Int32, ByVal y As Int32, ByVal width As Int32, ByVal height As Int32, ByVal specified As Windows.Forms.BoundsSpecified)
        If width < 4 Then
            width = 4
        End If

        If height < 4 Then
            height = 4
        End If

        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    ''' <summary>
    ''' Serializes vImages back to the bound field. Each non-Nothing entry becomes path, tab, title,
    ''' tab and the rotation as a number, and entries are joined with "|". Two pictures give
    ''' "^^a.jpg&lt;TAB&gt;Cat&lt;TAB&gt;1|b.png&lt;TAB&gt;&lt;TAB&gt;0"; an empty array stores "".
    ''' The record comes from Manager.Current, cast by LayoutType, and any exception while writing
    ''' is swallowed.
    ''' </summary>
    Private Sub UpdateField()
        Dim val As String
        Dim curPos As Integer

        For curPos = 0 To ImageCount - 1
            ' val starts as Nothing, which marks that no entry has been written yet, so the first
            ' entry gets no leading "|". Nothing entries are skipped without a separator.
            If val Is Nothing Then
                If Not vImages(curPos) Is Nothing Then
                    ' CInt turns the RotateFlipType into its number, 0 to 3 for the plain
                    ' rotations used here; this is the text that UpdateControl passes to clsImage
                    ' on the next load.
                    val = vImages(curPos).FullPath & vbTab & vImages(curPos).Title & vbTab & CInt(vImages(curPos).Rotation)
                End If
            Else
                If Not vImages(curPos) Is Nothing Then
                    val = val & "|" & vImages(curPos).FullPath & vbTab & vImages(curPos).Title & vbTab & CInt(vImages(curPos).Rotation)
                End If
            End If
        Next

        'Save this value to the record
        If Not Manager Is Nothing Then
            Try

                Dim c As Object
                If Not _Field Is Nothing Then
                    ' The record must be of the type cast for the current layout; a mismatch makes
                    ' CType throw, and the catch below skips the write.
                    Select Case LayoutType
                        Case MyControlDesigner.LayoutType.Contact
                            c = CType(Manager.Current, Framework.Contacts.Contact)
                        Case MyControlDesigner.LayoutType.Company
                            c = CType(Manager.Current, Framework.Companies.Company)
                        Case MyControlDesigner.LayoutType.Group
                            c = CType(Manager.Current, Framework.Groups.Group)
                    End Select

                    If val Is Nothing Then
                        _Field.SetValue(c, "")
                    Else
                        ' UpdateControl tests for this marker, so a value written without it would
                        ' read back as no pictures.
                        _Field.SetValue(c, "^^" & val)

                    End If
                End If
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Strips "New PictureViewer" from the control name, so "New PictureViewer3" gives "3"; a name
    ''' without that text comes back unchanged. The result is passed to frmView.
    ''' </summary>
    Private Function GetControlIndex() As String
        Return Replace(Me.Name, "New PictureViewer", "")
    End Function

    ''' <summary>
    ''' Removes and disposes the child controls that LoadImage and DisplayWarningLabel create,
    ''' before InitializeComponent builds the form's controls again. The dispose loop skips Nothing
    ''' entries.
    ''' </summary>
    Private Sub RemoveAllControls()
        Try
            Me.Controls.Remove(img)
            Me.Controls.Remove(btnFirst)
            Me.Controls.Remove(btnBackward)
            Me.Controls.Remove(btnForward)
            Me.Controls.Remove(btnLast)
            Me.Controls.Remove(lblScroller)
            Me.Controls.Remove(txtTitle)
            Me.Controls.Remove(lblMissing)
            For Each old As Control In New Control() {img, btnFirst, btnBackward, btnForward, btnLast, lblScroller, txtTitle, lblMissing}
                If Not old Is Nothing Then old.Dispose()
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region



#Region "RMC methods"

    ''' <summary>
    ''' Builds the right-click menu from new MenuItem objects and wires each item to its handler.
    ''' The order users see follows the AddRange lists. The currentPosition setter calls this on
    ''' every set, so the menu is rebuilt, with fresh handlers, on each picture change.
    ''' </summary>
    Private Sub Create_ContextMenu()

        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.mnuAdd = New System.Windows.Forms.MenuItem()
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
        Me.mnuManual = New System.Windows.Forms.MenuItem()
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdd, Me.mnuCopy, Me.mnuRotate, Me.mnuSort, Me.mnuSep, Me.mnuProperties, Me.mnuSep1, Me.mnuSep2, Me.mnuSep3, Me.mnuSep4, Me.mnuRemove, Me.mnuClearAll, Me.mnuHelp})
        '
        'mnuCopy
        '
        Me.mnuCopy.Index = 0
        Me.mnuCopy.Text = "Copy"
        '
        'mnuAdd
        '
        Me.mnuAdd.Index = 1
        Me.mnuAdd.Text = "Add picture"
        '
        'mnuRotate
        '
        Me.mnuRotate.Index = 2
        Me.mnuRotate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu90R, Me.mnu90L, Me.mnu180})
        Me.mnuRotate.Text = "Rotate"
        '
        'mnuSort
        '
        Me.mnuSort.Index = 3
        Me.mnuSort.Text = "Sort..."
        '
        'mnuSep
        '
        Me.mnuSep.Index = 4
        Me.mnuSep.Text = "-"
        '
        'mnuRemove
        '
        Me.mnuRemove.Index = 5
        Me.mnuRemove.Text = "Remove picture"
        '
        'mnuClearAll
        '
        Me.mnuClearAll.Index = 6
        Me.mnuClearAll.Text = "Remove all pictures"
        '
        'mnuSep1
        '
        Me.mnuSep1.Index = 7
        Me.mnuSep1.Text = "-"
        '
        'mnuSep4
        '
        Me.mnuSep4.Index = 8
        Me.mnuSep4.Text = "-"
        '
        'mnuProperties
        '
        Me.mnuProperties.Index = 9
        Me.mnuProperties.Text = "Properties"
        '
        'mnuSep3
        '
        Me.mnuSep3.Index = 10
        Me.mnuSep3.Text = "-"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 11
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuManual, Me.mnuSep1, Me.mnuAbout})
        Me.mnuHelp.Text = "Help"

        '
        'mnuManual
        '
        Me.mnuManual.Index = 0
        Me.mnuManual.Text = "User's manual"
        '
        'mnuSep2
        '
        Me.mnuSep2.Index = 1
        Me.mnuSep2.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About..."


        'mnu90R
        '
        Me.mnu90R.Index = 0
        Me.mnu90R.Text = "90° CW"
        '
        'mnu90L
        '
        Me.mnu90L.Index = 1
        Me.mnu90L.Text = "90° CCW"
        '
        'mnu180
        '
        Me.mnu180.Index = 2
        Me.mnu180.Text = "180°"

        ' Sets the enabled states from ImageCount before the menu can be shown.
        Refresh_ContextMenu()

        AddHandler mnuAdd.Click, AddressOf mnuAdd_click
        AddHandler mnuRemove.Click, AddressOf mnuRemove_click
        AddHandler mnuClearAll.Click, AddressOf mnuClearAll_click
        AddHandler mnuSort.Click, AddressOf mnuSort_Click
        AddHandler mnuAbout.Click, AddressOf Register
        ' All three rotate items share Rotate, which tells them apart by their Text, so the
        ' captions must stay distinct.
        AddHandler mnu180.Click, AddressOf Rotate
        AddHandler mnu90R.Click, AddressOf Rotate
        AddHandler mnu90L.Click, AddressOf Rotate
        AddHandler mnuManual.Click, AddressOf ShowManual
        AddHandler mnuCopy.Click, AddressOf CopyImage
        AddHandler mnuProperties.Click, AddressOf DisplayProperties

    End Sub

    ''' <summary>
    ''' Enables items by picture count: rotate, remove, clear, copy and properties need at least one
    ''' picture, and sort needs two. img_MouseDown calls it again just before showing the menu.
    ''' </summary>
    Private Sub Refresh_ContextMenu()
        Try
            mnuRotate.Enabled = ImageCount > 0
            mnuRemove.Enabled = ImageCount > 0
            mnuClearAll.Enabled = ImageCount > 0
            mnuSort.Enabled = ImageCount > 1
            mnuCopy.Enabled = ImageCount > 0
            mnuProperties.Enabled = ImageCount > 0
        Catch ex As Exception
        End Try
    End Sub

#End Region


#Region "New methods and function - for multiple images"

    ''' <summary>
    ''' Counts the entries in vImages and returns 0 when the array is Nothing, so callers that use
    ''' it need no separate Nothing check.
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

    Private m_curPos As Integer
    ''' <summary>
    ''' The 1-based position shown to the user; the entry on screen is vImages(currentPosition - 1).
    ''' Setting it updates the "n of m" label and the navigation buttons. With 5 pictures, position
    ''' 1 disables First and Back, position 5 disables Forward and Last, and position 3 enables all
    ''' four. With no pictures, all four are disabled and the label is cleared; in every case the
    ''' context menu is then rebuilt.
    ''' </summary>
    Private Property currentPosition() As Integer
        Get
            currentPosition = m_curPos
        End Get
        Set(ByVal value As Integer)
            m_curPos = value
            If Not vImages Is Nothing Then
                lblScroller.Text = value & " of " & vImages.Length
                If value = 1 Then
                    btnBackward.Enabled = False
                    btnFirst.Enabled = False
                Else
                    btnBackward.Enabled = True
                    btnFirst.Enabled = True
                End If
                If value = vImages.Length Then
                    btnForward.Enabled = False
                    btnLast.Enabled = False
                Else
                    btnForward.Enabled = True
                    btnLast.Enabled = True
                End If
            Else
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
    ''' Converts the 1-based position to the 0-based index LoadImage takes, then sets
    ''' currentPosition. LoadImage runs first, so its counter label briefly shows the previous
    ''' position until the setter overwrites the text.
    ''' </summary>
    Private Sub LoadImageByPosition(ByVal Index As Integer)
        LoadImage(Index - 1)
        currentPosition = Index
    End Sub

    ''' <summary>
    ''' Rebuilds the picture area for the 0-based Index; -1 builds an empty panel. Old children are
    ''' removed and disposed, the previous bitmap released, and new picture, title and counter
    ''' controls laid out. The picture takes the height minus 42, the title starts on that line and
    ''' the counter 23 pixels from the bottom. For a height of 200 that gives a 158-pixel picture,
    ''' the title at y 158 and the counter at y 177.
    ''' </summary>
    Private Sub LoadImage(ByVal Index As Integer)
        Dim img1 As System.Drawing.Image

        'Prevents the control from flickering while adding stuff.
        Try
            ' Needs a parent; before the control is placed, this throws and the catch lets loading
            ' go on without freezing the window.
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
        End Try

        If m_Shown IsNot Nothing Then
            m_Shown.Dispose()
            m_Shown = Nothing
        End If

        img = New ScaleImage
        img.BackColor = BackgroundColor
        img.Location = New System.Drawing.Point(0, 0)
        img.Name = "img"
        img.Size = New System.Drawing.Size(Me.Width, Me.Height - 42)
        img.TabIndex = 0
        img.TabStop = False
        If Index > -1 Then
            If Not vImages Is Nothing Then
                If Not vImages(Index).FullPath Is Nothing Then
                    ' FileInfo.Exists is false both for a missing file and for a path it cannot
                    ' check, so both cases lead to the label.
                    Dim F As New System.IO.FileInfo(vImages(Index).FullPath)
                    If F.Exists Then
                        ' Copying into a new Bitmap and disposing the source releases the file,
                        ' which Image.FromFile otherwise keeps open for as long as the image
                        ' lives.
                        Dim src As Image = Image.FromFile(vImages(Index).FullPath)
                        img1 = New Bitmap(src)
                        src.Dispose()
                        m_Shown = img1
                        ' Rotation is applied to the in-memory copy only; the file on disk is
                        ' unchanged and the stored rotation is reapplied on each load.
                        If vImages(Index).Rotation <> System.Drawing.RotateFlipType.RotateNoneFlipNone Then img1.RotateFlip(vImages(Index).Rotation)
                        img.a = img1
                        img.Cursor = System.Windows.Forms.Cursors.Hand
                    Else
                        lblMissing = New System.Windows.Forms.Label
                        lblMissing.Anchor = AnchorStyles.Left Or AnchorStyles.Right
                        lblMissing.Font = ControlFont
                        lblMissing.Location = New System.Drawing.Point(0, 0)
                        lblMissing.Name = "lblMissing"
                        lblMissing.Width = Me.Width
                        ' Uses the picture area height, so the label covers the picture but not
                        ' the title and counter rows.
                        lblMissing.Height = img.Height
                        lblMissing.TabIndex = 5
                        lblMissing.BackColor = BackgroundColor
                        lblMissing.BorderStyle = System.Windows.Forms.BorderStyle.None
                        lblMissing.ForeColor = ControlForeColor
                        lblMissing.Text = "Unable to locate file: " & F.FullName
                        lblMissing.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        Me.Controls.Add(lblMissing)
                        ' Right-clicking the label opens the same context menu, so a missing
                        ' picture can still be removed.
                        AddHandler lblMissing.MouseDown, AddressOf img_MouseDown
                    End If
                End If
            End If
        End If

        Me.Controls.Add(img)
        AddHandler img.MouseDown, AddressOf img_MouseDown

        ' Rebuilt on every load. The TextChanged handler is attached after the text is filled, so
        ' showing a title does not count as an edit.
        txtTitle = New System.Windows.Forms.TextBox
        txtTitle.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txtTitle.Font = TitleFont
        txtTitle.Location = New System.Drawing.Point(0, Me.Height - 42)
        txtTitle.Name = "lblScroller"
        txtTitle.Width = Me.Width
        txtTitle.TabIndex = 5
        txtTitle.BackColor = BackgroundColor
        txtTitle.BorderStyle = BorderStyle.None
        txtTitle.ForeColor = TitleForeColor
        If Index > -1 Then
            If Not vImages Is Nothing Then
                If Not vImages(Index).Title Is Nothing Then
                    txtTitle.Text = vImages(Index).Title
                End If
            End If
        End If
        txtTitle.TextAlign = HorizontalAlignment.Center
        txtTitle.SelectionStart = 0
        txtTitle.SelectionLength = 0

        Me.Controls.Add(txtTitle)
        AddHandler txtTitle.TextChanged, AddressOf txtTitle_TextChanged

        lblScroller = New System.Windows.Forms.Label
        lblScroller.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        lblScroller.Font = ControlFont
        lblScroller.Location = New System.Drawing.Point(0, Me.Height - 23)
        lblScroller.Name = "lblScroller"
        lblScroller.Width = Me.Width
        lblScroller.TabIndex = 5
        lblScroller.ForeColor = ControlForeColor
        If Not vImages Is Nothing Then
            ' Shows the position held before this load; LoadImageByPosition sets the new one right
            ' after.
            lblScroller.Text = currentPosition & " of " & vImages.Length
        End If
        lblScroller.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Controls.Add(lblScroller)
        img.Focus()
        Finally
            LockWindowUpdate(0)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick one or more files and appends them to vImages; each new entry is the path
    ''' followed by a tab, with no title yet. With 3 pictures and 2 files chosen, the new entries
    ''' land at indexes 3 and 4, and position 5, the last one added, is shown. Cancelling changes
    ''' nothing.
    ''' </summary>
    Public Sub AddImage()
        dlgOpen = New System.Windows.Forms.OpenFileDialog
        With dlgOpen
            .CheckFileExists = True
            .Filter = "All Image Files (*.bmp,*.gif,*.jpg,*.png,*.ico,*.emf,*.wmf)|*.bmp;*.gif;*.jpg;*.png;*.ico;*.emf;*.wmf"
            .Multiselect = True
            .Title = "Select the picture(s) to add to your picture viewer"
            .ValidateNames = True
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Dim arImages() As String = .FileNames
                Dim vL As Integer
                Dim c As Integer
                If vImages Is Nothing Then
                    ReDim vImages(arImages.GetUpperBound(0))
                    For c = 0 To arImages.GetUpperBound(0)
                        vImages(c) = New clsImage(arImages(c) & vbTab)
                    Next
                Else
                    vL = vImages.Length
                    ' ReDim Preserve keeps the existing entries; the new upper bound is the old
                    ' one plus the number of files, here 2 + 2 = 4.
                    ReDim Preserve vImages(vImages.GetUpperBound(0) + arImages.Length)
                    For c = 0 To arImages.GetUpperBound(0)
                        vImages(vL + c) = New clsImage(arImages(c) & vbTab)
                    Next
                End If
                'make current image the last image
                Me.LoadImageByPosition(vImages.Length)
            End If

        End With
    End Sub

    ''' <summary>
    ''' Turns the current picture by the step for the clicked item, reloads it and saves the field.
    ''' Steps count quarter turns clockwise: 180° adds 2, 90° CCW adds 3 (270° clockwise), and 90°
    ''' CW adds 1.
    ''' </summary>
    Private Sub Rotate(ByVal sender As Object, ByVal e As EventArgs)
        ' sender.text is late-bound, and the match is on the caption text.
        Select Case sender.text
            Case mnu180.Text
                vImages(currentPosition - 1).Rotation = Me.GetNextRotation(vImages(currentPosition - 1).Rotation, 2)
            Case mnu90L.Text
                vImages(currentPosition - 1).Rotation = Me.GetNextRotation(vImages(currentPosition - 1).Rotation, 3)
            Case mnu90R.Text
                vImages(currentPosition - 1).Rotation = Me.GetNextRotation(vImages(currentPosition - 1).Rotation, 1)
        End Select
        'Refresh the image
        Me.LoadImageByPosition(currentPosition)
        Me.UpdateField()
    End Sub

    ''' <summary>
    ''' After confirmation, copies every entry except the current one into a new array, keeping
    ''' their order. With 4 pictures at position 2, the result holds the old 1, 3 and 4, and
    ''' position 2 now shows the old third. Removing position 4 leaves 3 entries, so the new last
    ''' one is shown. With a single picture, the array is cleared and the empty panel loaded; the
    ''' field is saved at the end.
    ''' </summary>
    Private Sub RemoveImage()
        If MessageBox.Show("Are you sure you want to remove the current picture?", "Remove picture", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then Exit Sub
        Dim vX As Integer
        ' vCur keeps the old array while vImages is rebuilt from it.
        Dim vCur() As clsImage = vImages
        Dim bHasAssigned As Boolean
        ' An upper bound of 0 means exactly one picture; that case takes the Else branch.
        If vCur.GetUpperBound(0) > 0 Then
            ReDim vImages(0)
            For vX = 0 To vCur.GetUpperBound(0)
                If vX <> currentPosition - 1 Then
                    If Not bHasAssigned Then
                        vImages(0) = vCur(vX)
                        bHasAssigned = True
                    Else
                        ReDim Preserve vImages(vImages.GetUpperBound(0) + 1)
                        vImages(vImages.GetUpperBound(0)) = vCur(vX)
                    End If
                End If
            Next
            If currentPosition <= vImages.Length Then
                Me.LoadImageByPosition(currentPosition)
            Else
                Me.LoadImageByPosition(vImages.Length)
            End If
        Else
            vImages = Nothing
            Me.img.a = Nothing
            ' Position 0 with vImages Nothing takes the setter's empty branch, which disables all
            ' navigation.
            currentPosition = 0
            Me.LoadImage(-1)
        End If
        UpdateField()
    End Sub

    ''' <summary>
    ''' After confirmation, drops all pictures, shows the empty panel and writes "" to the field.
    ''' </summary>
    Private Sub RemoveAll()
        If MessageBox.Show("Are you sure you want to remove all images for this record?", "Remove all", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then Exit Sub
        vImages = Nothing
        currentPosition = 0
        Me.LoadImage(-1)
        UpdateField()
    End Sub

    ''' <summary>
    ''' Adds iStep quarter turns and wraps past 3, using the RotateFlipType values 0 to 3 for no
    ''' rotation and 90, 180 and 270 degrees clockwise. From 270 (3), a 90° CW step gives 4, which
    ''' wraps to 0. From 180 (2), a 90° CCW step gives 5, which wraps to 1. One subtraction covers
    ''' every sum up to 6, enough for steps 1 to 3.
    ''' </summary>
    Private Function GetNextRotation(ByVal curRotation As System.Drawing.RotateFlipType, ByVal iStep As Integer) As System.Drawing.RotateFlipType
        GetNextRotation = CType(curRotation + iStep, Drawing.RotateFlipType)
        If GetNextRotation > 3 Then
            GetNextRotation = CType(GetNextRotation - 4, Drawing.RotateFlipType)
        End If
    End Function

    ''' <summary>
    ''' Only ever disables: with 0 or 1 picture it turns all four navigation buttons off, and with
    ''' more it leaves them as the currentPosition setter set them. The remove and clear-all items
    ''' follow the count.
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
        mnuRemove.Enabled = ImageCount > 0
        mnuClearAll.Enabled = ImageCount > 0
    End Sub

#End Region

#Region "Control methods/functions"

    ''' <summary>
    ''' The setter disables Back at position 1, which keeps this call at position 1 or above.
    ''' </summary>
    Private Sub btnBackward_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadImageByPosition(currentPosition - 1)
    End Sub

    Private Sub btnFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadImageByPosition(1)
    End Sub

    ''' <summary>
    ''' The setter disables Forward at the last position, which keeps this call within ImageCount.
    ''' </summary>
    Private Sub btnForward_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadImageByPosition(currentPosition + 1)
    End Sub

    Private Sub btnLast_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadImageByPosition(ImageCount)
    End Sub

    ''' <summary>
    ''' Opens the current picture in full, if its file exists. In internal-viewer mode, the stored
    ''' rotation is applied and the window size is clamped to the primary monitor on each axis
    ''' separately: a 4000 by 1000 picture on a 1920 by 1080 screen gets 1920 by 1000. The title, or
    ''' the entry's Img value when there is no title, becomes the caption. In the other mode, the
    ''' file is opened with the program associated with it.
    ''' </summary>
    Private Sub img_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img.Click
        Dim curImage As clsImage
        Try
            If Not vImages Is Nothing Then
                ' An index error, such as at position 0, is caught and simply ends the click.
                curImage = vImages(currentPosition - 1)
            Else
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        Dim F As New System.IO.FileInfo(curImage.FullPath)
        If F.Exists Then
            Dim ImgTest As System.Drawing.Image = Image.FromFile(F.FullName)
            If ImageClick = ImgCtrl.ImageClickBehavior.InternalViewer Then
                If curImage.Rotation <> System.Drawing.RotateFlipType.RotateNoneFlipNone Then ImgTest.RotateFlip(curImage.Rotation)
                Dim vImgHeight As Integer
                Dim vImgWidth As Integer
                If ImgTest.Width > SystemInformation.PrimaryMonitorSize.Width Then
                    vImgWidth = SystemInformation.PrimaryMonitorSize.Width
                Else
                    vImgWidth = ImgTest.Width
                End If
                If ImgTest.Height > SystemInformation.PrimaryMonitorSize.Height Then
                    vImgHeight = SystemInformation.PrimaryMonitorSize.Height
                Else
                    vImgHeight = ImgTest.Height
                End If
                Dim ImgSize As System.Drawing.Size = New System.Drawing.Size(vImgWidth, vImgHeight)
                Dim frmView As frmView
                Dim vWin As String
                If Not curImage.Title Is Nothing Then
                    vWin = curImage.Title
                Else
                    vWin = curImage.Img
                End If
                frmView = New frmView(ImgTest, vWin, ImgSize, GetControlIndex)
                frmView.ShowDialog()
                ImgTest.Dispose()
            Else
                ' The loaded image was needed only by the internal viewer, so it is disposed
                ' before the path is handed to the shell.
                ImgTest.Dispose()
                Try
                    System.Diagnostics.Process.Start(F.FullName)
                Catch ex As Exception
                    MessageBox.Show("Unable to launch the program associated with: " & F.FullName, cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
        End If
    End Sub

#End Region

#Region "Control properties"

    'Due to context menu items not firing the Me.MouseDown event.
    Private Sub img_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Shows the menu at the click point relative to img, also when the click came from the
        ' missing-file label.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Refresh_ContextMenu()
            Me.ContextMenu1.Show(img, New Point(e.X, e.Y))
        End If
    End Sub

#End Region

#Region "Events for Custom Component menus"

    ''' <summary>
    ''' AddImage does not write the field, so the save happens here; it also runs after a cancelled
    ''' dialog and rewrites the same value.
    ''' </summary>
    Private Sub mnuAdd_click(ByVal sender As Object, ByVal e As EventArgs)
        Me.AddImage()
        UpdateField()
    End Sub

    ''' <summary>
    ''' Saves after RemoveImage, which may already have saved; the write stores the same text again.
    ''' </summary>
    Private Sub mnuRemove_click(ByVal sender As Object, ByVal e As EventArgs)
        Me.RemoveImage()
        UpdateField()
    End Sub

    Private Sub mnuClearAll_click(ByVal sender As Object, ByVal e As EventArgs)
        Me.RemoveAll()
        UpdateField()
    End Sub

    ''' <summary>
    ''' Overwrites vImages entry by entry, in the order the sort dialog returns, then saves and
    ''' shows the first picture.
    ''' </summary>
    Private Sub mnuSort_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim frmSort As New frmSort
        If frmSort.ShowDialog = Windows.Forms.DialogResult.OK Then
            For c As Integer = 0 To frmSort.ReturnedValues.GetUpperBound(0)
                vImages(c) = CType(frmSort.ReturnedValues(c), clsImage)
            Next
            UpdateField()
            LoadImageByPosition(1)
        End If
    End Sub

    ''' <summary>
    ''' Copies the current file to the clipboard as an image, turned by the stored rotation, so the
    ''' copy matches what the panel shows.
    ''' </summary>
    Private Sub CopyImage(ByVal sender As Object, ByVal e As EventArgs)
        Dim img1 As Drawing.Image
        ' A missing file, which the panel names instead of showing, copies nothing.
        If Not vImages(currentPosition - 1) Is Nothing AndAlso System.IO.File.Exists(vImages(currentPosition - 1).FullPath) Then
            img1 = Drawing.Image.FromFile(vImages(currentPosition - 1).FullPath)
            If vImages(currentPosition - 1).Rotation <> Drawing.RotateFlipType.RotateNoneFlipNone Then img1.RotateFlip(vImages(currentPosition - 1).Rotation)
            Clipboard.SetDataObject(img1)
        End If

    End Sub

    ''' <summary>
    ''' Every edit of the title writes the whole field to the record again, without "|" and tabs,
    ''' the field's separators.
    ''' </summary>
    Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The empty panel has no entry whose title could be edited.
        If ImageCount = 0 Then Exit Sub
        If txtTitle.Text <> vImages(currentPosition - 1).Title Then
            vImages(currentPosition - 1).Title = txtTitle.Text.Replace("|", "").Replace(vbTab, "")
            UpdateField()
        End If
    End Sub

    ''' <summary>
    ''' Opens the properties dialog for the current entry.
    ''' </summary>
    Private Sub DisplayProperties(ByVal sender As Object, ByVal e As EventArgs)
        Dim frmprop As New frmProperties(vImages(currentPosition - 1))
        frmprop.ShowDialog()
    End Sub

    ''' <summary>
    ''' Handler for the About item and the warning label. On first use it runs GetStatus and, if the
    ''' result is not OK, builds the trial lock to get the remaining days, which otherwise stay 0.
    ''' After OK in the dialog, a user who was unregistered and is now registered has the code
    ''' stored in the registry; a failed attempt clears the entered code.
    ''' </summary>
    Private Sub Register(ByVal sender As Object, ByVal e As EventArgs)
        Dim daysremaining As Integer
        Dim bRegistered As Boolean

        If CurrentStatus = Status.NotChecked Then
            CurrentStatus = GetStatus()
            If CurrentStatus <> Status.OK Then
                Lock = New clsLock(cAppName, cSoftwareCode)
                daysremaining = cTrialDays - Lock.UsedDays
            End If
        End If

        'included for ACT!3g
        bRegistered = ExpReg.Registered
        Dim Win As New FormAboutReg(cAppName, cAppVersion, ExpReg, daysremaining)
        If Win.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not bRegistered Then
                If ExpReg.Registered Then
                    System.Windows.Forms.MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart ACT! and enjoy your newly registered add-on!")
                    Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' Clearing it keeps the rejected code from staying in ExpReg.
                    ExpReg.RegCode = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the PDF manual in the install folder with the program associated with PDF files; any
    ''' failure, such as a missing file or no reader, shows the same message.
    ''' </summary>
    Private Sub ShowManual(ByVal sender As Object, ByVal e As EventArgs)
        Try
            System.Diagnostics.Process.Start(cAppPath & "\Manual_PictureViewer2006.pdf")
        Catch ex As Exception
            MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Implementing interfaces"
    '-------------------------------------------------------------------------------
    'Implement the IContactFieldBoundControl interface
    '-------------------------------------------------------------------------------
    Public Property ContactListComponent() As Framework.ComponentModel.ContactListComponent Implements IContactFieldBoundControl.ContactListComponent
        Get
            Return cList
        End Get
        Set(ByVal Value As Framework.ComponentModel.ContactListComponent)
            ' Detaches OnConnected from the old component before storing the new one, so a
            ' replaced component no longer triggers a rebind.
            If cList IsNot Nothing Then
                RemoveHandler cList.Connected, AddressOf Me.OnConnected
            End If
            cList = Value
            If cList IsNot Nothing Then
                AddHandler cList.Connected, AddressOf Me.OnConnected
            End If
        End Set
    End Property

    '-------------------------------------------------------------------------------
    'This one is important: this is the field descriptor for the field which will 
    'house the serialized picture list.
    '-------------------------------------------------------------------------------
    Public Property ContactFieldDescriptor() As ContactFieldDescriptor Implements IContactFieldBoundControl.ContactFieldDescriptor
        Get
            ' Returns Nothing when the shared field is of another kind, such as a company field.
            If TypeOf _Field Is ContactFieldDescriptor Then
                Return CType(_Field, ContactFieldDescriptor)
            End If
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            ' A Nothing value fails the TypeOf test and leaves the current field in place; a valid
            ' one also labels the control with the field's text.
            If TypeOf Value Is ContactFieldDescriptor Then
                lblName.Text = "PictureViewer: " & Value.ToString
                _Field = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Empty; edits reach the record as they happen, through UpdateField.
    ''' </summary>
    Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue

    End Sub

    '-------------------------------------------------------------------------------
    'Implement the ICompanyFieldBoundControl interface
    '-------------------------------------------------------------------------------
    Public Property CompanyFieldDescriptor() As ACT.Framework.Companies.CompanyFieldDescriptor Implements ACT.Framework.ComponentModel.ICompanyFieldBoundControl.CompanyFieldDescriptor
        Get
            If TypeOf _Field Is ACT.Framework.Companies.CompanyFieldDescriptor Then
                Return CType(_Field, ACT.Framework.Companies.CompanyFieldDescriptor)
            End If
        End Get
        Set(ByVal Value As ACT.Framework.Companies.CompanyFieldDescriptor)
            If TypeOf Value Is ACT.Framework.Companies.CompanyFieldDescriptor Then
                lblName.Text = "PictureViewer: " & Value.ToString
                _Field = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' One method serves the GetFieldTypeFilter of both the company and the contact interface; with
    ''' no Return, it yields Nothing.
    ''' </summary>
    Public Function GetFieldTypeFilter1() As Framework.Database.FieldDataType() Implements ACT.Framework.ComponentModel.ICompanyFieldBoundControl.GetFieldTypeFilter, IContactFieldBoundControl.GetFieldTypeFilter

    End Function
    Public Property CompanyListComponent() As Framework.ComponentModel.CompanyListComponent Implements ACT.Framework.ComponentModel.ICompanyFieldBoundControl.CompanyListComponent
        Get
            Return cpyList
        End Get
        Set(ByVal Value As ACT.Framework.ComponentModel.CompanyListComponent)
            ' Same handler move as for the contact list component.
            If cpyList IsNot Nothing Then
                RemoveHandler cpyList.Connected, AddressOf Me.OnConnected
            End If
            cpyList = Value
            If cpyList IsNot Nothing Then
                AddHandler cpyList.Connected, AddressOf Me.OnConnected
            End If
        End Set
    End Property
    '-------------------------------------------------------------------------------
    'Implement the IGroupFieldBoundControl Interface
    '-------------------------------------------------------------------------------

    Public Function GetFieldTypeFilter2() As Framework.Database.FieldDataType() Implements IGroupFieldBoundControl.GetFieldTypeFilter

    End Function

    ''' <summary>
    ''' Group version of the shared field descriptor: only a group descriptor is returned or
    ''' accepted.
    ''' </summary>
    Public Property GroupFieldDescriptor() As ACT.Framework.Groups.GroupFieldDescriptor Implements ACT.Framework.ComponentModel.IGroupFieldBoundControl.GroupFieldDescriptor
        Get
            If TypeOf _Field Is ACT.Framework.Groups.GroupFieldDescriptor Then
                Return CType(_Field, ACT.Framework.Groups.GroupFieldDescriptor)
            End If
        End Get
        Set(ByVal Value As ACT.Framework.Groups.GroupFieldDescriptor)
            If TypeOf Value Is ACT.Framework.Groups.GroupFieldDescriptor Then
                lblName.Text = "PictureViewer: " & Value.ToString
                _Field = Value
            End If
        End Set
    End Property


    Public Property GroupListComponent() As ACT.Framework.ComponentModel.GroupListComponent Implements ACT.Framework.ComponentModel.IGroupFieldBoundControl.GroupListComponent
        Get
            Return gList
        End Get
        Set(ByVal Value As ACT.Framework.ComponentModel.GroupListComponent)
            ' Same handler move, for the group list component.
            If gList IsNot Nothing Then
                RemoveHandler gList.Connected, AddressOf Me.OnConnected
            End If
            gList = Value
            If gList IsNot Nothing Then
                AddHandler gList.Connected, AddressOf Me.OnConnected
            End If
        End Set
    End Property

#End Region

End Class

End Namespace
