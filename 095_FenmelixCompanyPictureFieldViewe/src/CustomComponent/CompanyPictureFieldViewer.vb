' Shows the pictures stored in a company record's image fields one at a time, with a title box, a
' position label, navigation buttons and a context menu. Each picture's title and rotation are
' kept in one bound text field. Setting CompanyListComponent hooks the list's Connected event.
' OnConnected checks the registration status once, hooks the CurrencyManager's PositionChanged and
' calls CompanyChanged, which rebuilds vImages from the picture fields and applies the stored
' titles and rotations. Navigation goes through LoadImageByPosition, and every edit to vImages is
' written back through UpdateField. Initialize_Control must run before GetImages, which reads
' m_Fields and ImgFieldCount.
Option Explicit On
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization
Imports System.Globalization
Imports Act.Framework
Imports Act.Framework.Interop
Imports Act.Framework.ComponentModel
Imports Act.Framework.Companies
Imports Act.Framework.MutableEntities
Imports Act.Application.Interop
Imports Act.Shared.ComponentModel
Imports Microsoft.Win32
Imports Act.UI.Designer.Controls
Imports System.Drawing

Namespace CustomComponent

    ''' <summary>
    ''' A layout control bound to the company list, whose CurrencyManager gives the current company,
    ''' and to one text field descriptor that holds the serialized picture metadata; the picture
    ''' fields themselves come from the Field0 to Field19 members copied in Initialize_Control.
    ''' </summary>
    <TabableAttribute(True)> _
    <CustomControlAttribute(True)> _
    <ToolboxItemFilter("Standard")> _
    <LayoutToolboxItemFriendlyNameAttribute()> _
    <LayoutSingletonComponentAttribute()> _
    <Designer(GetType(MyControlDesigner))> _
    Public Class CompanyPictureFieldViewer
        Inherits ImgCtrl
        Implements ICompanyFieldBoundControl, IUpdateableComponent

#Region "Variables"
        ''' <summary>
        ''' Company list the control follows; set through CompanyListComponent, which moves the
        ''' Connected handler along with it.
        ''' </summary>
        Private List As CompanyListComponent
        ''' <summary>
        ''' Tracks the current company of List's CompanyList; obtained in OnConnected and read by
        ''' CompanyChanged, UpdateField, GetValue and GetValueImage.
        ''' </summary>
        Private Manager As CurrencyManager
        ''' <summary>
        ''' Text field that stores the picture metadata as "^^" followed by entries joined with "|",
        ''' each entry being field name, title and rotation number separated by tabs.
        ''' </summary>
        Private Field As CompanyFieldDescriptor
        Private m_Path As String
        Private m_FileName As String
        Private DBPath As String
        Private DBIndex As Integer
        Private bRegistered As Boolean
        ''' <summary>
        ''' Trial tracker created in GetStatus when the stored registration code isn't accepted; its
        ''' UsedDays decides between OK and Expired.
        ''' </summary>
        Private Lock As clsLock
        ''' <summary>
        ''' Cached result of GetStatus; it starts as NotChecked (0), so the check runs on the first
        ''' connection and is then reused by OnConnected and Register.
        ''' </summary>
        Private CurrentStatus As Status
        Private sDecimal As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Private bSkip As Boolean
        ''' <summary>
        ''' Picture last opened by a click on the image, taken from vImages at currentPosition - 1.
        ''' </summary>
        Private curImg As clsImage
        ''' <summary>
        ''' The rotated clone shown at present; LoadImage disposes it before building the next one,
        ''' so it must not be kept elsewhere.
        ''' </summary>
        Private currentImage As Image

#End Region

        ''' <summary>
        ''' Swapping the list first unhooks Connected from the previous list, so a replaced list can
        ''' no longer trigger OnConnected; Nothing is accepted and leaves no handler.
        ''' </summary>
        Public Property CompanyListComponent() As CompanyListComponent Implements ICompanyListBoundControl.CompanyListComponent
            Get
                Return List
            End Get
            Set(ByVal Value As CompanyListComponent)
                If Not List Is Nothing Then RemoveHandler List.Connected, AddressOf OnConnected
                List = Value
                If Not List Is Nothing Then AddHandler List.Connected, AddressOf OnConnected
            End Set
        End Property

        ''' <summary>
        ''' The label text is built from Value before it is stored, so Value must not be Nothing.
        ''' </summary>
        Public Property CompanyFieldDescriptor() As CompanyFieldDescriptor Implements ICompanyFieldBoundControl.CompanyFieldDescriptor
            Get
                Return Field
            End Get
            Set(ByVal Value As CompanyFieldDescriptor)
                lblName.Text = "PictureFieldViewer: " & Value.ToString
                Field = Value
            End Set
        End Property

        Public Sub UpdateValue() Implements Act.Framework.ComponentModel.IUpdateableComponent.UpdateValue

        End Sub

        Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements ICompanyFieldBoundControl.GetFieldTypeFilter
        End Function

        ''' <summary>
        ''' Binds to the current company list and shows the current company's pictures, or a warning
        ''' label when the status is Expired or SetBack. It does work only at run time, with a list
        ''' and a BindingContext present; RefreshImages calls it again.
        ''' </summary>
        Private Sub OnConnected()
            If List IsNot Nothing And Not Me.BindingContext Is Nothing And Not DesignMode Then
                Try
                    Dim ExpRegSys As CompanyList = List.CompanyList
                    If ExpRegSys IsNot Nothing Then
                        ' The handler is removed from the previous manager first, so a repeated
                        ' call does not leave CompanyChanged subscribed twice.
                        If Manager IsNot Nothing Then RemoveHandler Manager.PositionChanged, AddressOf CompanyChanged
                        Manager = CType(Me.BindingContext(ExpRegSys), CurrencyManager)
                        ' When sDatabasePath is empty, GetStatus ends without a Return and yields
                        ' NotChecked, so no case below matches, nothing is shown and the check
                        ' runs again on the next call.
                        If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()
                        Select Case CurrentStatus
                            Case Status.OK
                                ' The handler is hooked, m_Fields is filled, and CompanyChanged is
                                ' called directly so the current company is shown without waiting
                                ' for a position change.
                                AddHandler Manager.PositionChanged, AddressOf CompanyChanged
                                Initialize_Control()
                                CompanyChanged(Nothing, Nothing)
                            Case Status.Expired
                                ' Clicking the label opens the registration dialog through
                                ' Register, which DisplayWarningLabel hooks.
                                DisplayWarningLabel("PictureFieldViewer" & vbCrLf & vbCrLf & _
                                                    "The trial version is now expired." & vbCrLf & vbCrLf & _
                                                    "Click to register.")
                            Case Status.SetBack
                                DisplayWarningLabel("PictureFieldViewer" & vbCrLf & vbCrLf & _
                                                    "The clock of this computer was set back." & vbCrLf & _
                                                    "The trial version is now locked." & vbCrLf & vbCrLf & _
                                                    "Click to register.")
                        End Select
                    End If
                Catch ex As Exception
                    ' Any failure while binding is reported in a message box instead of
                    ' propagating to the host.
                    MsgBox(ex.Message)
                End Try
            End If
        End Sub

#Region "initialisation"
        ''' <summary>
        ''' Copies the Field0 to Field19 descriptors into m_Fields, which ReDim sizes with
        ''' cMaxFields + 1 slots, and caches how many leading slots are filled in ImgFieldCount.
        ''' Slots past 19 stay Nothing.
        ''' </summary>
        Private Sub Initialize_Control()
            ReDim m_Fields(cMaxFields)
            m_Fields(0) = Field0
            m_Fields(1) = Field1
            m_Fields(2) = Field2
            m_Fields(3) = Field3
            m_Fields(4) = Field4
            m_Fields(5) = Field5
            m_Fields(6) = Field6
            m_Fields(7) = Field7
            m_Fields(8) = Field8
            m_Fields(9) = Field9
            m_Fields(10) = Field10
            m_Fields(11) = Field11
            m_Fields(12) = Field12
            m_Fields(13) = Field13
            m_Fields(14) = Field14
            m_Fields(15) = Field15
            m_Fields(16) = Field16
            m_Fields(17) = Field17
            m_Fields(18) = Field18
            m_Fields(19) = Field19
            ' FieldCount stops at the first Nothing slot: with Field0 to Field4 set and Field5
            ' Nothing it gives 5, so Field6 and later are ignored even when set.
            ImgFieldCount = FieldCount
        End Sub
#End Region

#Region "events"
        ''' <summary>
        ''' Rebuilds the viewer for the company now current in Manager: reloads the pictures, reads
        ''' the stored titles and rotations into them, rewrites the stored value when it is stale or
        ''' unmarked, and shows the first picture or an empty view.
        ''' </summary>
        Private Sub CompanyChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim FieldValue As String
            Dim Params() As String
            Dim Params2() As String
            Dim i As Integer
            Dim bDirty As Boolean
            Dim ScannedField As String
            Dim ImageIndex As Integer

            bDirty = False

            ' GetImages gives one clsImage per picture field that currently holds an image, each
            ' with an empty title and no rotation; ImgCount caches their number for the navigation
            ' code.
            vImages = GetImages
            ImgCount = vImages.GetLength(0)
            RemoveAllControls()

            Me.InitializeComponent()
            Try
                ' Manager.Position is -1 when the list has no current row; both tests are
                ' evaluated, since And does not short-circuit.
                If Manager.Count > 0 And Manager.Position > -1 Then
                    Dim Company As Company = CType(Manager.Current, Company)
                    If Not Company Is Nothing Then
                        FieldValue = CStr(Field.GetValue(Company))
                        If Not FieldValue Is Nothing Then
                            ' InStr is 1-based, so 1 means the value starts with the marker;
                            ' Mid(FieldValue, 3) then drops the two marker characters.
                            If InStr(FieldValue, "^^") = 1 Then
                                FieldValue = Mid(FieldValue, 3)
                                If Not (FieldValue Is Nothing) Then
                                    ' Example: "^^Photo<tab>Front<tab>1|Logo<tab><tab>0" gives two
                                    ' entries; the first sets the Photo image's title to "Front"
                                    ' and its rotation to 1, a quarter turn clockwise. Images
                                    ' without an entry keep the defaults from GetImages.
                                    Params2 = FieldValue.Split(New [Char]() {"|"c})
                                    For i = 0 To Params2.GetUpperBound(0)
                                        Params = Params2(i).Split(New [Char]() {ChrW(9)})
                                        ScannedField = Params(0)
                                        ImageIndex = GetImageIndexByFieldName(ScannedField)
                                        ' GetUpperBound(0) = 2 requires exactly three
                                        ' tab-separated parts. A non-numeric rotation makes CInt
                                        ' throw, which the outer Catch reports.
                                        If ImageIndex > -1 AndAlso Params.GetUpperBound(0) = 2 Then
                                            vImages(ImageIndex).Title = Params(1)
                                            vImages(ImageIndex).Rotation = CType(CInt(Params(2)), RotateFlipType)
                                        Else
                                            ' The entry names a field that no longer holds a
                                            ' picture, or doesn't split into three parts (a title
                                            ' stored with "|" or a tab), so the value is rewritten
                                            ' from the current images and stale entries drop out.
                                            bDirty = True
                                        End If
                                    Next i
                                    ' One rewrite is done after all entries are read, so every
                                    ' stale entry is dropped at once.
                                    If bDirty Then
                                        UpdateField()
                                    End If
                                End If
                                If ImgCount > 0 Then
                                    LoadImageByPosition(1)
                                End If
                            Else
                                ' A value that doesn't start with the marker is replaced by
                                ' entries built from the current images with empty titles, or by
                                ' an empty string when there are none; clearing FieldValue has no
                                ' effect on what UpdateField writes.
                                If FieldValue IsNot Nothing Then
                                    FieldValue = Nothing
                                    UpdateField()
                                End If
                            End If
                        End If
                        ' With no pictures, LoadImage(-1) builds the title and scroller with no
                        ' image and UpdateButtons disables all navigation.
                        If ImgCount = 0 Then
                            LoadImage(-1)
                            UpdateButtons()
                        Else
                            LoadImageByPosition(1)
                        End If
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Linear search of m_Fields by descriptor Name; returns the first matching index or -1.
        ''' </summary>
        Private Function GetFieldIndexByName(ByVal name As String) As Integer
            Dim i As Integer
            For i = 0 To m_Fields.GetUpperBound(0)
                If m_Fields(i).Name = name Then
                    Return i
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Maps a stored field name to its position in vImages, or -1 when that field holds no
        ''' picture for this company.
        ''' </summary>
        Private Function GetImageIndexByFieldName(ByVal name As String) As Integer
            Dim i As Integer
            For i = 0 To vImages.GetUpperBound(0)
                If vImages(i).Field.Name = name Then
                    Return i
                End If
            Next
            Return -1
        End Function

#End Region

#Region "validation"
        ''' <summary>
        ''' IsRegistered is read before the dialog opens, so the congratulation and the registry
        ''' write happen only when the dialog turned an unregistered state into a registered one.
        ''' </summary>
        Private Sub ShowRegWindow()
            Dim IsRegistered As Boolean = ExpReg.Registered
            Dim frmReg As New FormAboutReg(cAppName, cAppVersion, ExpReg, cTrialDays)
            frmReg.ShowDialog()
            If frmReg.DialogResult = DialogResult.OK Then
                If Not IsRegistered Then
                    If ExpReg.Registered Then
                        MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart the program and enjoy it!")
                        ' Stores the code in HKEY_CURRENT_USER with the user name as value name;
                        ' GetStatus reads it back with the same name.
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' NotChecked is 0, the default of CurrentStatus, which marks that GetStatus has not run
        ''' yet.
        ''' </summary>
        Private Enum Status
            NotChecked = 0
            OK = 1
            Expired = 2
            SetBack = 3
        End Enum

        ''' <summary>
        ''' Decides whether the viewer may run: a registration code stored in the registry for the
        ''' current user gives OK; otherwise the trial tracker decides between OK and Expired, and a
        ''' failure to create it gives SetBack.
        ''' </summary>
        Private Function GetStatus() As Status
            'Check if the program has been registered.
            Initialize_DBData()
            If sDatabasePath <> "" Then
                ExpReg.Username = sCurrentUserName
                Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                ' CreateSubKey opens the key or creates it; a missing value reads as Nothing and
                ' is handed to ExpReg as the code.
                ExpReg.RegCode = CType(Key.GetValue(ExpReg.Username), String)
                bRegistered = ExpReg.Registered

                If bRegistered Then
                    Return Status.OK
                Else

                    Try
                        ' Any exception from the tracker's constructor is taken as SetBack.
                        Lock = New clsLock(cAppName, cSoftwareCode)
                    Catch ex As Exception
                        Return Status.SetBack
                    End Try

                    ' With cTrialDays at 30 and 30 used days the result is 0 and the status is
                    ' still OK; with 31 used days it is -1 and the result is Expired.
                    Dim iLastDay As Integer = cTrialDays - Lock.UsedDays
                    If bRegistered OrElse iLastDay >= 0 Then
                        Return Status.OK
                    Else
                        Return Status.Expired
                    End If
                End If

            End If
        End Function

        ''' <summary>
        ''' Replaces the viewer's content with a full-size label carrying the given text, hides the
        ''' group box and name label, and makes a click on the label open Register. The label is
        ''' kept in lblMissing so RemoveAllControls and LoadImage can remove it later.
        ''' </summary>
        Private Sub DisplayWarningLabel(ByVal text As String)
            Me.BackColor = BackgroundColor
            GroupBox1.Visible = False
            lblName.Visible = False
            lblMissing = New System.Windows.Forms.Label
            lblMissing.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            lblMissing.Font = ControlFont
            lblMissing.Location = New System.Drawing.Point(0, 0)
            lblMissing.Name = "lblMissing"
            lblMissing.Width = Me.Width
            lblMissing.Height = Me.Height
            lblMissing.TabIndex = 5
            lblMissing.BackColor = BackgroundColor
            lblMissing.BorderStyle = BorderStyle.None
            lblMissing.ForeColor = ControlForeColor
            lblMissing.Text = text
            lblMissing.TextAlign = ContentAlignment.MiddleCenter
            Me.Cursor = Cursors.Hand
            Me.Controls.Add(lblMissing)
            AddHandler lblMissing.Click, AddressOf Register
        End Sub

        ''' <summary>
        ''' Clamps every size request to at least 4 by 4 pixels; a request for 0 by 100 becomes 4 by
        ''' 100.
        ''' </summary>
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
            If width < 4 Then width = 4
            If height < 4 Then height = 4
            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub
#End Region

#Region "updates"
        ''' <summary>
        ''' Serializes vImages(0) to vImages(ImgCount - 1) into the metadata field of the current
        ''' company. "|" goes only between entries, and the "^^" marker is added in front: Photo
        ''' titled "Front" at rotation 1 and Logo untitled at 0 give
        ''' "^^Photo&lt;tab&gt;Front&lt;tab&gt;1|Logo&lt;tab&gt;&lt;tab&gt;0".
        ''' </summary>
        Private Sub UpdateField()
            Dim i As Integer
            Dim sTemp As String
            Dim Company As Company
            For i = 0 To ImgCount - 1
                If sTemp Is Nothing Then
                    If Not vImages(i) Is Nothing Then
                        ' CStr of the RotateFlipType writes its number, which CompanyChanged reads
                        ' back with CInt.
                        sTemp = vImages(i).Field.Name & ChrW(9) & vImages(i).Title & ChrW(9) & CStr(vImages(i).Rotation)
                    End If
                Else
                    If Not vImages(i) Is Nothing Then
                        sTemp = sTemp & "|" & vImages(i).Field.Name & ChrW(9) & vImages(i).Title & ChrW(9) & CStr(vImages(i).Rotation)
                    End If
                End If
            Next i
            ' Without a manager nothing is written; SetValue failures are shown in a message box
            ' and leave vImages as they are.
            If Not Manager Is Nothing Then
                Try
                    Company = CType(Manager.Current, Company)
                    ' No images gives an empty string without the marker, which CompanyChanged
                    ' treats as an unmarked value on the next load.
                    If sTemp Is Nothing Then
                        Field.SetValue(Company, "")
                    Else

                        Field.SetValue(Company, "^^" & sTemp)
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.Message, cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Removes the text "New PictureFieldViewer" from the control's name; a control named "New
        ''' PictureFieldViewer2" yields "2". The result goes to frmView.
        ''' </summary>
        Private Function GetControlIndex() As String
            Return Replace(Me.Name, "New PictureFieldViewer", "")
        End Function
#End Region

#Region "properties"
        ''' <summary>
        ''' Reads the given field of the current company as an Image; with no current company the
        ''' function ends without a Return and yields Nothing. A value that isn't an Image makes the
        ''' CType throw.
        ''' </summary>
        Private Function GetValueImage(ByVal Field As CompanyFieldDescriptor) As Image
            If Manager.Count > 0 And Manager.Position > -1 Then
                Dim Company As Company = CType(Manager.Current, Company)
                If Not Company Is Nothing Then
                    Return CType(Field.GetValue(Company), Image)
                Else

                End If
            Else

            End If
        End Function

        ''' <summary>
        ''' Same as GetValueImage, but casts the field value to String.
        ''' </summary>
        Private Function GetValue(ByVal Field As CompanyFieldDescriptor) As String
            If Manager.Count > 0 And Manager.Position > -1 Then
                Dim Company As Company = CType(Manager.Current, Company)
                If Not Company Is Nothing Then
                    Return CType(Field.GetValue(Company), String)
                Else

                End If
            Else

            End If
        End Function

#End Region

#Region "inicontrol"
        ''' <summary>
        ''' Removes the image, title, scroller, warning label and navigation buttons, and disposes
        ''' the four buttons; any exception is swallowed so the rebuild in CompanyChanged continues.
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
                For Each old As Control In New Control() {btnFirst, btnBackward, btnForward, btnLast}
                    If Not old Is Nothing Then old.Dispose()
                Next
            Catch ex As Exception

            End Try
        End Sub

#End Region


#Region "menus"

        ''' <summary>
        ''' Rebuilds the context menu from scratch on every position change, disposing the previous
        ''' one, so item enablement follows the current ImgCount.
        ''' </summary>
        Private Sub Refresh_ContextMenu()
            If Not ContextMenu1 Is Nothing Then ContextMenu1.Dispose()
            ContextMenu1 = New ContextMenu
            Me.mnuSep = New System.Windows.Forms.MenuItem
            Me.mnuSep1 = New System.Windows.Forms.MenuItem
            Me.mnuSort = New System.Windows.Forms.MenuItem
            Me.mnuCopy = New System.Windows.Forms.MenuItem
            Me.mnuRotate = New System.Windows.Forms.MenuItem
            Me.mnu90R = New System.Windows.Forms.MenuItem
            Me.mnu90L = New System.Windows.Forms.MenuItem
            Me.mnu180 = New System.Windows.Forms.MenuItem
            Me.mnuRefresh = New System.Windows.Forms.MenuItem
            Me.mnuHelp = New System.Windows.Forms.MenuItem
            Me.mnuAbout = New System.Windows.Forms.MenuItem
            Me.mnuManual = New System.Windows.Forms.MenuItem

            ' ContextMenu1
            Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSort, Me.mnuCopy, Me.mnuSep, Me.mnuRotate, Me.mnuRefresh, Me.mnuHelp})
            '
            'mnuCopy
            '
            Me.mnuCopy.Index = 0
            Me.mnuCopy.Text = "Copy"
            '
            'mnuRotate
            '
            Me.mnuRotate.Index = 1
            Me.mnuRotate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu90R, Me.mnu90L, Me.mnu180})
            Me.mnuRotate.Text = "Rotate"
            '
            'mnuSort
            '
            Me.mnuSort.Index = 2
            Me.mnuSort.Text = "Sort..."
            '
            'mnuRefresh
            '
            Me.mnuRefresh.Index = 3
            Me.mnuRefresh.Text = "Refresh"
            '
            'mnuSep
            '
            Me.mnuSep.Index = 4
            ' A text of "-" makes the item a separator line.
            Me.mnuSep.Text = "-"
            '
            'mnuHelp
            '
            Me.mnuHelp.Index = 5
            Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuManual, Me.mnuSep1, Me.mnuAbout})
            Me.mnuHelp.Text = "Help"
            '
            'mnuManual
            '
            Me.mnuManual.Index = 0
            Me.mnuManual.Text = "User's manual"
            '
            'mnuSep1
            '
            Me.mnuSep1.Index = 1
            Me.mnuSep1.Text = "-"
            '
            'mnuAbout
            '
            Me.mnuAbout.Index = 2
            Me.mnuAbout.Text = "About..."
            '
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

            ' Rotate and Copy need at least one picture, Sort needs two.
            mnuRotate.Enabled = ImgCount > 0
            mnuSort.Enabled = ImgCount > 1
            mnuCopy.Enabled = ImgCount > 0

            AddHandler mnuSort.Click, AddressOf mnuSort_Click
            ' One Rotate handler serves all three rotation items; it tells them apart by the
            ' clicked item's Text.
            AddHandler mnu180.Click, AddressOf Rotate
            AddHandler mnu90R.Click, AddressOf Rotate
            AddHandler mnu90L.Click, AddressOf Rotate
            AddHandler mnuRefresh.Click, AddressOf RefreshImages
            AddHandler mnuManual.Click, AddressOf ShowManual
            ' About opens the same registration dialog as a click on the warning label.
            AddHandler mnuAbout.Click, AddressOf Register
            AddHandler mnuCopy.Click, AddressOf CopyImage
        End Sub

#End Region

#Region "mobility"
        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "Company PictureFieldViewer"
            End Get
        End Property

        Public ReadOnly Property version() As String
            Get
                Return cAppVersion
            End Get
        End Property

#End Region

#Region "properties"
        ''' <summary>
        ''' Positions of the three tab-separated parts of one stored entry, matching Params(0) to
        ''' Params(2) in CompanyChanged.
        ''' </summary>
        Private Enum Param
            FieldName = 0
            Title = 1
            Rotation = 2
        End Enum

        ''' <summary>
        ''' Picture field descriptors in display order; filled by Initialize_Control, where the
        ''' first Nothing slot ends the list.
        ''' </summary>
        Private m_Fields() As CompanyFieldDescriptor
        Private Property Fields() As CompanyFieldDescriptor()
            Get
                Return m_Fields
            End Get
            Set(ByVal Value As CompanyFieldDescriptor())
                m_Fields = Value
            End Set
        End Property

        ''' <summary>
        ''' Number of leading non-Nothing slots, found by returning the index of the first Nothing;
        ''' if no slot is Nothing it reports cMaxFields. A Nothing m_Fields gives 0.
        ''' </summary>
        Private ReadOnly Property FieldCount() As Integer
            Get
                If m_Fields Is Nothing Then Return 0
                Dim i As Integer
                For i = 0 To m_Fields.GetUpperBound(0)
                    If m_Fields(i) Is Nothing Then
                        Return i
                    End If
                Next
                Return cMaxFields
            End Get
        End Property

        ''' <summary>
        ''' Counts the fields that hold an image by querying the current company on each read,
        ''' unlike ImgCount, which is the count cached when vImages was built.
        ''' </summary>
        Private ReadOnly Property ImageCount() As Integer
            Get
                If m_Fields Is Nothing Then Return 0
                Dim j As Integer = 0
                Dim i As Integer
                For i = 0 To FieldCount - 1
                    If Not GetValueImage(m_Fields(i)) Is Nothing Then j = j + 1
                Next
                Return j

            End Get
        End Property

        ''' <summary>
        ''' Builds one clsImage per field in the first ImgFieldCount slots whose current value is an
        ''' image, in field order.
        ''' </summary>
        Private ReadOnly Property GetImages() As clsImage()
            Get
                Dim i As Integer

                Dim Imgs(0) As clsImage
                Dim tImgF As Image
                For i = 0 To ImgFieldCount - 1
                    tImgF = GetValueImage(m_Fields(i))
                    If tImgF IsNot Nothing Then
                        ' The array keeps one empty slot at its end: a picture fills it and ReDim
                        ' Preserve adds the next one.
                        Imgs(Imgs.GetUpperBound(0)) = New clsImage(m_Fields(i), tImgF, "", RotateFlipType.RotateNoneFlipNone)
                        ReDim Preserve Imgs(Imgs.GetUpperBound(0) + 1)
                    End If
                Next
                ' Drops the trailing empty slot. Two pictures grow the bound to 2 and this trims
                ' it to 1, giving length 2; no pictures trim bound 0 to -1, an empty array, so
                ' ImgCount becomes 0.
                ReDim Preserve Imgs(Imgs.GetUpperBound(0) - 1)
                Return Imgs
            End Get
        End Property


        ''' <summary>
        ''' 1-based position of the shown picture; its vImages index is m_curPos - 1.
        ''' </summary>
        Private m_curPos As Integer
        ''' <summary>
        ''' Setting the position updates the "n of N" text and the button states, then rebuilds the
        ''' context menu. With ImgCount 3, position 1 disables First and Back, position 3 disables
        ''' Forward and Last, and position 2 enables all four; with one picture all four are
        ''' disabled.
        ''' </summary>
        Private Property currentPosition() As Integer
            Get
                Return m_curPos
            End Get
            Set(ByVal Value As Integer)
                m_curPos = Value
                '(n of N)
                If Not m_Fields Is Nothing Then
                    lblScroller.Text = CStr(Value) & " of " & CStr(ImgCount)

                    'check pos
                    If Value = 1 Then
                        btnBackward.Enabled = False
                        btnFirst.Enabled = False
                    Else
                        btnBackward.Enabled = True
                        btnFirst.Enabled = True
                    End If

                    If Value = ImgCount Then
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
#End Region

#Region "Functionality"
        ''' <summary>
        ''' Converts a 1-based position to the 0-based vImages index. LoadImage runs first and still
        ''' sees the old position when it writes the scroller text; setting currentPosition
        ''' afterwards overwrites that text and the button states.
        ''' </summary>
        Private Sub LoadImageByPosition(ByVal Index As Integer)
            LoadImage(Index - 1)
            currentPosition = Index
        End Sub

        ''' <summary>
        ''' Rebuilds the image, title and scroller controls for vImages(Index); Index -1 shows no
        ''' picture and no title.
        ''' </summary>
        Private Sub LoadImage(ByVal Index As Integer)
            Dim CurImage As Image = Nothing
            If Index > -1 Then
                If vImages(Index).Image IsNot Nothing Then
                    'clone the image
                    CurImage = CType(vImages(Index).Image.Clone, Image)
                    ' Rotating the clone leaves the stored picture unrotated, so rotations never
                    ' add up across reloads and the rotation lives only as the number saved by
                    ' UpdateField.
                    If vImages(Index).Rotation <> 0 Then CurImage.RotateFlip(vImages(Index).Rotation)
                End If
            End If

            Try
                ' Suspends redrawing of the parent while the image, title and scroller controls
                ' are swapped; the Finally at the end releases it, also when a picture fails to load.
                LockWindowUpdate(Me.Parent.Handle.ToInt32)
                Me.Controls.Remove(img)
                Me.Controls.Remove(lblScroller)
                Me.Controls.Remove(txtTitle)
                Me.Controls.Remove(lblMissing)
            Catch ex As Exception
            End Try

            ' The replaced controls and the copy they showed are released.
            For Each old As Control In New Control() {img, lblScroller, txtTitle, lblMissing}
                If Not old Is Nothing Then old.Dispose()
            Next
            If Not currentImage Is Nothing Then currentImage.Dispose()

            Try
            img = New ScaleImage
            With img
                .BackColor = BackgroundColor

                .Location = New System.Drawing.Point(0, 0)
                .Name = "img"
                ' The picture takes all but the bottom 42 pixels, the title box sits at Height -
                ' 42 and the scroller at Height - 23; with Height 200 that is a 158-pixel picture,
                ' the title at y 158 and the scroller at y 177.
                .Size = New System.Drawing.Size(Me.Width, Me.Height - 42)
                .TabIndex = 0
                .TabStop = False

                If img IsNot Nothing Then
                    .a = CurImage
                    Me.currentImage = img.a
                    .Cursor = Cursors.Hand
                Else
                    DisplayWarningLabel("No picture in " & Fields(Index).Name)
                End If

                Me.Controls.Add(img)
                ' Each new img needs its own MouseDown handler, since the control is re-created on
                ' every load.
                AddHandler .MouseDown, AddressOf img_MouseDown
            End With

            txtTitle = New System.Windows.Forms.TextBox
            With txtTitle
                .Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                .Font = TitleFont
                .Location = New System.Drawing.Point(0, Me.Height - 42)
                .Name = "lblScroller"
                .Width = Me.Width
                .TabIndex = 5
                .BackColor = BackgroundColor
                .BorderStyle = BorderStyle.None
                .ForeColor = TitleForeColor
                If Not vImages Is Nothing Then
                    If Index > -1 Then
                        ' Title fallback: the stored title, else the field's text when
                        ' UseFieldName is set, else empty.
                        If vImages(Index).Title <> "" Then
                            .Text = vImages(Index).Title
                        Else
                            If UseFieldName Then
                                .Text = vImages(Index).Field.ToString
                            Else
                                .Text = Nothing
                            End If
                        End If
                    End If
                End If
                .TextAlign = HorizontalAlignment.Center
                .SelectionStart = 0
                .SelectionLength = 0
                Me.Controls.Add(txtTitle)
                ' The handler is attached after Text is set, so filling in the title here does not
                ' trigger a write through txtTitle_TextChanged.
                AddHandler .TextChanged, AddressOf txtTitle_TextChanged
            End With

            lblScroller = New System.Windows.Forms.Label
            With lblScroller
                .Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                .Font = ControlFont
                .Location = New System.Drawing.Point(0, Me.Height - 23)
                .Name = "lblScroller"
                .Width = Me.Width
                .TabIndex = 5
                .ForeColor = ControlForeColor
                If Index > -1 Then
                    '(n of N)
                    If Not m_Fields Is Nothing Then
                        .Text = CStr(currentPosition) & " of " & CStr(ImgCount)
                    End If
                End If

                '1 of 5
                .TextAlign = ContentAlignment.MiddleCenter
                Me.Controls.Add(lblScroller)
            End With
            img.Focus()
            Finally
                LockWindowUpdate(0)
            End Try
        End Sub

        ''' <summary>
        ''' Splits the text value of Fields(Index) on "|" and returns the tab-split parts of the
        ''' first token i that starts with the name of Fields(i); when the value is Nothing or no
        ''' token passes, it ends without a Return and yields Nothing.
        ''' </summary>
        Private Function GetParams(ByVal Index As Integer) As String()
            Dim datas As String
            Dim i As Integer
            datas = GetValue(Fields(Index))
            If datas IsNot Nothing Then
                Dim tokens() As String = datas.Split(New [Char]() {"|"c})
                For i = 0 To tokens.GetUpperBound(0)
                    If InStr(tokens(i), Fields(i).Name) = 1 Then
                        'got it !
                        Return tokens(i).Split(New [Char]() {ChrW(9)})
                    End If
                Next
            End If
        End Function

#End Region

#Region "ControlButtons"

        ''' <summary>
        ''' Only disables: with no picture or a single one all four buttons are turned off; with
        ''' more, the states set by currentPosition are left alone. ImageCount queries the company
        ''' again on each read.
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
        End Sub

        ''' <summary>
        ''' The position setter disables Back at position 1, so the new position stays within 1 to
        ''' ImgCount.
        ''' </summary>
        Private Sub btnBackward_Click(ByVal sender As Object, ByVal e As EventArgs)
            LoadImageByPosition(currentPosition - 1)
        End Sub

        Private Sub btnFirst_Click(ByVal sender As Object, ByVal e As EventArgs)
            LoadImageByPosition(1)
        End Sub

        ''' <summary>
        ''' Forward is disabled at ImgCount by the position setter, keeping the next position in
        ''' range.
        ''' </summary>
        Private Sub btnForward_Click(ByVal sender As Object, ByVal e As EventArgs)
            LoadImageByPosition(currentPosition + 1)
        End Sub

        Private Sub btnLast_Click(ByVal sender As Object, ByVal e As EventArgs)
            LoadImageByPosition(ImgCount)
        End Sub
#End Region

#Region "mouse"

        ''' <summary>
        ''' Handles img.Click follows img when LoadImage assigns a new control, since Handles wiring
        ''' moves with the assigned object; the MouseDown handler, by contrast, is attached by hand.
        ''' </summary>
        Private Sub img_Click(ByVal sender As Object, ByVal e As EventArgs) Handles img.Click
            Dim iHeight As Integer
            Dim iWidth As Integer
            If ImgCount = 0 Then Exit Sub
            ' Stores the picture shown now; with ImgCount 0 the method returns first, since
            ' vImages is then empty.
            curImg = vImages(currentPosition - 1)
            If ImageClick = ImageClickBehavior.InternalViewer Then
                ' Width and height stay 0 unless the picture exceeds the primary monitor in that
                ' direction; a 3000 by 800 picture on a 1920 by 1080 screen passes 1920 by 0.
                If currentImage.Width > SystemInformation.PrimaryMonitorSize.Width Then iWidth = SystemInformation.PrimaryMonitorSize.Width
                If currentImage.Height > SystemInformation.PrimaryMonitorSize.Height Then iHeight = SystemInformation.PrimaryMonitorSize.Height

                Dim frmView As New frmView(currentImage, curImg.Title, New Drawing.Size(iWidth, iHeight), GetControlIndex)
                frmView.ShowDialog()
                frmView.Dispose()
            Else
                Try
                    ' Otherwise the shown, rotated picture is saved as a BMP in cAppPath,
                    ' replacing any earlier one, and opened with the program associated with the
                    ' extension; any failure, including the save, shows the association warning.
                    currentImage.Save(cAppPath & "\Temp.bmp", System.Drawing.Imaging.ImageFormat.Bmp)
                    Process.Start(cAppPath & "\Temp.bmp")
                Catch ex As Exception
                    MessageBox.Show("There does not seem to be any program associated with .bmp extensions.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
        End Sub

        Private Sub img_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            If e.Button = MouseButtons.Right Then
                ' Right-click shows the menu at the click point, in img's coordinates.
                ContextMenu1.Show(img, New Point(e.X, e.Y))
            End If
        End Sub

#End Region

#Region "menus handling"
        ''' <summary>
        ''' Copies the dialog's returned images into vImages from index 0 upward, then saves them in
        ''' that order and shows the first picture.
        ''' </summary>
        Private Sub mnuSort_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim i As Integer
            Dim dlg As New frmSort()
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                For i = 0 To dlg.ReturnedValues.GetUpperBound(0)
                    vImages(i) = CType(dlg.ReturnedValues(i), clsImage)
                Next i
                UpdateField()
                LoadImageByPosition(1)
            End If
        End Sub

        ''' <summary>
        ''' Puts a rotated clone of the shown picture on the clipboard, so the copy matches what is
        ''' on screen.
        ''' </summary>
        Private Sub CopyImage(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim CurImage As Image = Nothing
            If Not vImages(currentPosition - 1).Image Is Nothing Then
                CurImage = CType(vImages(currentPosition - 1).Image.Clone, Image)
                If vImages(currentPosition - 1).Rotation <> 0 Then CurImage.RotateFlip(vImages(currentPosition - 1).Rotation)
            End If

            Clipboard.SetDataObject(CurImage)
        End Sub

        ''' <summary>
        ''' sender is typed Object, so its text is read late-bound; the three menu texts pick step
        ''' 2, 3 or 1. The picture is reloaded first and the new rotation then saved.
        ''' </summary>
        Private Sub Rotate(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim txt As Object = sender.text
            Select Case txt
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
        ''' Runs the whole binding again: re-hooks PositionChanged, refills m_Fields and reloads the
        ''' company; the cached status is not rechecked.
        ''' </summary>
        Private Sub RefreshImages(ByVal sender As System.Object, ByVal e As System.EventArgs)
            OnConnected()
        End Sub

        ''' <summary>
        ''' Adds iStep quarter turns clockwise within RotateNoneFlipNone to Rotate270FlipNone (0 to
        ''' 3), wrapping above 3: 3 plus 1 gives 0, 1 plus 3 gives 0, 1 plus 2 gives 3. Step 3 acts
        ''' as a quarter turn counter-clockwise.
        ''' </summary>
        Private Function GetNextRotation(ByVal curRotation As RotateFlipType, ByVal iStep As Integer) As RotateFlipType
            Dim iTemp As RotateFlipType = curRotation + iStep
            If iTemp > 3 Then iTemp = iTemp - 4
            Return iTemp
        End Function

        Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' The comparison skips a write when the text already equals the stored title;
            ' otherwise every keystroke rewrites the company field. "|" and tabs, the field's
            ' separators, are dropped.
            If ImgCount = 0 Then Exit Sub
            If txtTitle.Text <> vImages(currentPosition - 1).Title Then
                vImages(currentPosition - 1).Title = txtTitle.Text.Replace("|", "").Replace(vbTab, "")
                UpdateField()
            End If
        End Sub

        ''' <summary>
        ''' Runs the status check if it hasn't run yet, then shows the registration dialog; apart
        ''' from that first step it matches ShowRegWindow.
        ''' </summary>
        Private Sub Register(ByVal sender As System.Object, ByVal e As System.EventArgs)
            '1 check the status (and maybe complain)
            If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()

            '2 show the registration window

            Dim IsRegistered As Boolean = ExpReg.Registered
            Dim frmReg As New FormAboutReg(cAppName, cAppVersion, ExpReg, cTrialDays)
            If frmReg.ShowDialog = DialogResult.OK Then
                If Not IsRegistered Then
                    If ExpReg.Registered Then
                        MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart the program and enjoy it!")
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
        End Sub

        Private Sub ShowManual(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Try
                ' Opens the manual from cAppPath with the program associated with PDF files; a
                ' missing file or no such program ends in the error message.
                Process.Start(cAppPath & "\Manual_PictureViewer2005.pdf")
            Catch ex As Exception
                MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

#End Region

    End Class
End Namespace
