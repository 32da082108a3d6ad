' Shows the pictures stored in up to twenty picture fields of the current contact, one at a time,
' with navigation buttons, an editable title and a right-click menu for copying, rotating,
' sorting, refreshing and help. Each picture's title, rotation and place in the order are kept as
' text in one more bound contact field, which ContactChanged parses and UpdateField rewrites after
' every edit. Setting ContactListComponent hooks the list's Connected event; OnConnected checks
' the registration or trial status once and, when it is OK, hooks the currency manager so each
' change of contact rebuilds vImages and the child controls. vImages and the 1-based
' currentPosition are the shared state: LoadImage rebuilds the picture, title and counter
' controls, and setting currentPosition afterwards refreshes the counter, the buttons and the
' context menu. When the status is expired or the clock was set back, a clickable label that opens
' the registration dialog is shown in place of the viewer.
Imports Act.Framework
Imports System.Drawing.Drawing2D
Imports Act.ComponentModel
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Microsoft.Win32

<System.ComponentModel.ToolboxItemFilterAttribute("Standard"), _
 Act.Shared.ComponentModel.CustomControlAttribute(True), _
 System.ComponentModel.Designer(GetType(MyControlDesigner)), _
 Act.Shared.ComponentModel.TabableAttribute(True), _
 Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute(), _
 Act.Shared.ComponentModel.LayoutSingletonComponent()> _
Public Class ContactPictureFieldViewer
    Inherits ImgCtrl
    Implements IContactFieldBoundControl, IUpdateableComponent

#Region " "
    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "Contact PictureFieldViewer"
        End Get
    End Property
#End Region

#Region " Declaration "
    ''' <summary>
    ''' Contact source; its Connected event is what starts OnConnected.
    ''' </summary>
    Private List As ContactListComponent
    ''' <summary>
    ''' Tracks the current contact of List's ContactList; its PositionChanged event drives
    ''' ContactChanged, and it is fetched again on each OnConnected.
    ''' </summary>
    Private Manager As CurrencyManager
    ''' <summary>
    ''' Text field holding the picture parameter string ("^^" followed by entries), not a picture
    ''' field itself.
    ''' </summary>
    Private Field As ContactFieldDescriptor

    Private m_Path, m_FileName, DBPath As String
    Private DBIndex As Integer
    Private bRegistered As Boolean
    Private Lock As clsLock
    ''' <summary>
    ''' Cached result of GetStatus; it stays NotChecked until OnConnected or Register first runs the
    ''' check, so the registry and lock are read once per control.
    ''' </summary>
    Private CurrentStatus As Status
    Private Enum Status
        NotChecked
        OK
        Expired
        SetBack
    End Enum
    ''' <summary>
    ''' Its values 0, 1 and 2 match the positions of the field name, title and rotation within one
    ''' stored entry.
    ''' </summary>
    Private Enum Param
        FieldName
        Title
        Rotation
    End Enum
    Private sDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Private bSkip As Boolean
#End Region

#Region "Properties"
    Public Property ContactListComponent() As ContactListComponent Implements IContactListBoundControl.ContactListComponent
        Get
            Return List
        End Get
        Set(ByVal Value As ContactListComponent)
            ' The handler is removed from the old list before the swap, so a replaced list no
            ' longer calls OnConnected on this control.
            If Not List Is Nothing Then RemoveHandler List.Connected, AddressOf OnConnected
            List = Value
            If Not List Is Nothing Then AddHandler List.Connected, AddressOf OnConnected
        End Set
    End Property

    Public Property ContactFieldDescriptor() As ContactFieldDescriptor Implements IContactFieldBoundControl.ContactFieldDescriptor
        Get
            Return Field
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            ' The caption is set before the field is stored; the field given here is the one whose
            ' text ContactChanged parses and UpdateField writes.
            lblName.Text = "PictureFieldViewer: " & Value.ToString
            Field = Value
        End Set
    End Property

    Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue
    End Sub

    ''' <summary>
    ''' With an empty body this returns Nothing.
    ''' </summary>
    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements IContactFieldBoundControl.GetFieldTypeFilter
    End Function

    ''' <summary>
    ''' Picture field slots filled by Initialize_Control; FieldCount treats the first Nothing slot
    ''' as the end of the list.
    ''' </summary>
    Private m_Fields() As ContactFieldDescriptor
    ''' <summary>
    ''' 1-based position of the shown picture within vImages; index is position minus one.
    ''' </summary>
    Private m_curPos As Integer

    Private curImg As clsImage
    ''' <summary>
    ''' The rotated copy shown in img; LoadImage disposes it before showing the next one.
    ''' </summary>
    Private currentImage As Image
    ''' <summary>
    ''' Pictures of the current contact in display order, rebuilt on each contact change and
    ''' reordered from the stored parameters.
    ''' </summary>
    Private vImages() As clsImage

#End Region

#Region "Methods"
    ''' <summary>
    ''' Runs on List.Connected and from the Refresh menu item; it needs a binding context and does
    ''' nothing in the designer.
    ''' </summary>
    Private Sub OnConnected()
        If Not List Is Nothing And Not Me.BindingContext Is Nothing And Not Me.DesignMode Then
            Try
                Dim ContactList As ContactList = List.ContactList

                If Not ContactList Is Nothing Then
                    ' The old handler is removed first so that repeated connects or refreshes do
                    ' not attach ContactChanged more than once.
                    If Not Manager Is Nothing Then RemoveHandler Manager.PositionChanged, AddressOf ContactChanged
                    Manager = CType(Me.BindingContext.Item(ContactList), CurrencyManager)
                    ' The status is checked only while still NotChecked, so a refresh reuses the
                    ' cached result.
                    If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()
                    Select Case CurrentStatus
                        Case Status.OK
                            ' Only the OK case wires up contact changes, fills the field slots and
                            ' loads the current contact at once.
                            AddHandler Manager.PositionChanged, AddressOf ContactChanged
                            Initialize_Control()
                            ContactChanged(Nothing, Nothing)
                        Case Status.Expired
                            ' Both warning cases leave the viewer unbound and show a label whose
                            ' click opens the registration dialog.
                            DisplayWarningLabel("PictureFieldViewer" & vbCrLf & vbCrLf & "The trial version is now expired." & vbCrLf & vbCrLf & "Click to register.")
                        Case Status.SetBack
                            DisplayWarningLabel("PictureFieldViewer" & vbCrLf & vbCrLf & "The clock of this computer was set back." & vbCrLf & "The trial version is now locked." & vbCrLf & vbCrLf & "Click to register.")
                    End Select
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies the twenty designer-set field properties into m_Fields so the rest of the code can
    ''' loop over them by index.
    ''' </summary>
    Private Sub Initialize_Control()
        ' ReDim gives cMaxFields + 1 slots, numbered 0 to cMaxFields.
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

        ' ImgFieldCount limits the loop in GetImages to the filled slots.
        ImgFieldCount = FieldCount
    End Sub

    ''' <summary>
    ''' Rebuilds the view for the new current contact: collects its pictures, applies the stored
    ''' titles, rotations and order, then shows the first picture.
    ''' </summary>
    Private Sub ContactChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim thisContact As Contact
        Dim FieldValue As String
        Dim FieldValues() As String
        Dim FieldName, FieldParams() As String
        Dim idx, fieldIndex, imageIndex, placed As Integer
        Dim bUpdate As Boolean = False
        ' Each picture starts with an empty title and no rotation; the parsing below overwrites
        ' these from the stored string.
        vImages = GetImages
        RemoveAllControls()
        InitializeComponent()
        Try
            ' Nothing happens with an empty list or no current row.
            If Me.Manager.Count > 0 And Me.Manager.Position > -1 Then
                thisContact = CType(Manager.Current, Contact)
                If Not thisContact Is Nothing Then
                    FieldValue = CStr(Field.GetValue(thisContact))
                    If Not FieldValue Is Nothing Then
                        ' Only text starting with "^^" is parsed; Mid(FieldValue, 3) drops those
                        ' two characters.
                        If InStr(FieldValue, "^^") = 1 Then
                            FieldValue = Mid(FieldValue, 3)
                            If Not FieldValue Is Nothing Then
                                ' Example: "^^Photo<TAB>Me<TAB>1|Logo<TAB><TAB>0" gives two
                                ' entries; Photo gets title "Me" and rotation 1 (90° clockwise)
                                ' and is moved to place 0, Logo gets no title, no rotation and
                                ' place 1.
                                FieldValues = FieldValue.Split(CType("|", Char))
                                For idx = 0 To FieldValues.GetUpperBound(0)
                                    ' Exactly three tab-separated parts are required; CInt on the
                                    ' third part turns the stored number back into a
                                    ' RotateFlipType.
                                    FieldParams = FieldValues(idx).Split(CType(vbTab, Char))
                                    FieldName = FieldParams(0)
                                    imageIndex = GetImageIndexByFieldName(FieldName)
                                    If imageIndex > -1 AndAlso FieldParams.GetUpperBound(0) = 2 Then
                                        vImages(imageIndex).Title = FieldParams(1)
                                        vImages(imageIndex).Rotation = CType(CInt(FieldParams(2)), RotateFlipType)
                                        ' The entries' order is the pictures' order (Sort): each takes the next place.
                                        Dim moved As clsImage = vImages(imageIndex)
                                        vImages(imageIndex) = vImages(placed) : vImages(placed) = moved : placed += 1
                                    Else
                                        ' An entry whose field has no picture on this contact,
                                        ' or not of three parts (a title stored with a tab), is
                                        ' stale. UpdateField rebuilds the value from vImages
                                        ' only, which drops such entries.
                                        bUpdate = True
                                    End If
                                Next
                                If bUpdate Then UpdateField()
                            End If
                            If ImageCount > 0 Then LoadImageByPosition(1)
                        ElseIf Not FieldValue Is Nothing Then
                            FieldValue = Nothing
                            UpdateField()
                        End If
                    End If
                    ' With no pictures, LoadImage(-1) builds an empty viewer and all navigation
                    ' buttons are disabled.
                    If ImageCount = 0 Then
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
    ''' Searches the slots in order and returns the first match, or -1 when no slot has that name.
    ''' </summary>
    Private Function GetFieldIndexByName(ByVal name As String) As Integer
        Dim idx As Integer

        For idx = 0 To m_Fields.GetUpperBound(0)
            If m_Fields(idx).Name = name Then Return idx
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Returns the index in vImages of the picture from the named field, or -1; with an empty
    ''' vImages the loop does not run.
    ''' </summary>
    Private Function GetImageIndexByFieldName(ByVal name As String) As Integer
        Dim idx As Integer

        For idx = 0 To vImages.GetUpperBound(0)
            If vImages(idx).Field.Name = name Then Return idx
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Opens the registration dialog and, on a new valid code, saves it under the user's name in
    ''' the registry key that GetStatus reads.
    ''' </summary>
    Private Sub ShowRegWindow()
        ' The state is captured before the dialog so the messages appear only when registration
        ' changes during this dialog.
        Dim bRegistered As Boolean = ExpReg.Registered
        With New FormAboutReg(cAppName, cAppVersion, ExpReg, cTrialDays)
            .ShowDialog()
            If .DialogResult = DialogResult.OK Then
                If Not bRegistered Then
                    If ExpReg.Registered Then
                        MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart the program and enjoy it!")
                        ' CreateSubKey opens the key if it exists, so the value is added to or
                        ' overwrites the existing one.
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the database data, then returns OK for a registered user, or judges the trial by the
    ''' lock's used days.
    ''' </summary>
    Private Function GetStatus() As Status
        Initialize_DBData()
        If sDatabasePath <> "" Then
            ExpReg.Username = sCurrentUserName

            'Now, let's check if the current user is registered:
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
            ' The stored code for the current user name is loaded into ExpReg, which then reports
            ' whether it is registered.
            ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username))
            bRegistered = ExpReg.Registered

            If bRegistered Then
                Return Status.OK
            Else
                '1) trial period
                Try
                    ' A failure to create the lock is reported as SetBack.
                    Lock = New clsLock(cAppName, cSoftwareCode)
                Catch ex As Exception
                    Return Status.SetBack
                End Try

                '2) real check occurs here
                Dim RemainingDays As Integer = cTrialDays - Lock.UsedDays
                ' Example: with a trial length of 30, 30 used days leaves 0 and is still OK; 31
                ' leaves -1 and gives Expired.
                If bRegistered OrElse RemainingDays >= 0 Then
                    Return Status.OK
                Else
                    Return Status.Expired
                End If
            End If
        Else

        End If
    End Function

    ''' <summary>
    ''' Hides the viewer parts and covers the whole control with a centred label; clicking it opens
    ''' Register.
    ''' </summary>
    Private Sub DisplayWarningLabel(ByVal text As String)
        Me.BackColor = BackgroundColor
        GroupBox1.Visible = False
        lblName.Visible = False

        ' A new label is created on each call and sized to the control at this moment.
        lblMissing = New System.Windows.Forms.Label
        Me.lblMissing.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMissing.Font = ControlFont
        Me.lblMissing.Location = New System.Drawing.Point(0, 0)
        Me.lblMissing.Name = "lblMissing"
        Me.lblMissing.Width = Me.Width
        Me.lblMissing.Height = Me.Height
        Me.lblMissing.TabIndex = 5
        Me.lblMissing.BackColor = BackgroundColor
        Me.lblMissing.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblMissing.ForeColor = ControlForeColor
        Me.lblMissing.Text = text
        Me.lblMissing.TextAlign = System.Drawing.ContentAlignment.MiddleCenter

        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Controls.Add(lblMissing)

        ' The click goes to Register, which also checks the status first if it was never checked.
        AddHandler lblMissing.Click, AddressOf Register
    End Sub

    ''' <summary>
    ''' Keeps the control at least 4 by 4 pixels; for example, a requested width of 0 becomes 4.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
        If width < 4 Then width = 4
        If height < 4 Then height = 4
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole parameter string from vImages in its current order, so a sort is
    ''' saved just by calling this. Concatenating the Rotation enum writes its number, which
    ''' matches the CInt parse in ContactChanged. When there are no images it writes "". Errors
    ''' from SetValue are shown in a message box.
    ''' </summary>
    Private Sub UpdateField()
        Dim idx As Integer
        Dim fieldValue As String
        Dim thisContact As Contact

        ' The loop runs to ImageCount, the number of picture fields with a picture on the contact,
        ' and only the first written entry has no leading "|".
        For idx = 0 To ImageCount - 1
            If fieldValue Is Nothing Then
                If Not vImages(idx) Is Nothing Then
                    fieldValue = vImages(idx).Field.Name & vbTab & vImages(idx).Title & vbTab & vImages(idx).Rotation
                End If
            Else
                If Not vImages(idx) Is Nothing Then
                    fieldValue &= "|" & vImages(idx).Field.Name & vbTab & vImages(idx).Title & vbTab & vImages(idx).Rotation
                End If
            End If
        Next

        ' Without a manager nothing is written, since there is no current contact.
        If Not Manager Is Nothing Then
            Try
                thisContact = CType(Manager.Current, Contact)
                If fieldValue Is Nothing Then
                    Field.SetValue(thisContact, "")
                Else
                    Field.SetValue(thisContact, "^^" & fieldValue)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Strips "New PictureFieldViewer" from the control's name, so "New PictureFieldViewer2" gives
    ''' "2"; the result is passed to frmView.
    ''' </summary>
    Private Function GetControlIndex() As String
        Return Replace(Me.Name, "New PictureFieldViewer", "")
    End Function

    ''' <summary>
    ''' Reads a picture field of the current contact; with no current contact the function ends
    ''' without a Return and gives Nothing.
    ''' </summary>
    Private Function GetValueImage(ByVal Field As ContactFieldDescriptor) As Drawing.Image
        Dim thisContact As Contact

        If Me.Manager.Count > 0 And Me.Manager.Position > -1 Then
            thisContact = CType(Manager.Current, Contact)
            If Not thisContact Is Nothing Then
                Return CType(Field.GetValue(thisContact), Drawing.Image)
            Else
            End If
        Else
        End If
    End Function

    ''' <summary>
    ''' Same as GetValueImage but reads the value as text.
    ''' </summary>
    Private Function GetValue(ByVal Field As ContactFieldDescriptor) As String
        Dim thisContact As Contact

        If Me.Manager.Count > 0 And Me.Manager.Position > -1 Then
            thisContact = CType(Manager.Current, Contact)
            If Not thisContact Is Nothing Then
                Return CStr(Field.GetValue(thisContact))
            Else
            End If
        Else
        End If
    End Function

    ''' <summary>
    ''' Clears the child controls before ContactChanged builds them again; Remove does nothing for a
    ''' control that is not in the collection.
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
        Catch ex As Exception
        End Try
        ' The old navigation buttons are disposed, since ContactChanged calls InitializeComponent
        ' right after this.
        For Each oldButton As Control In New Control() {btnFirst, btnBackward, btnForward, btnLast}
            If Not oldButton Is Nothing Then oldButton.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the right-click menu on each position change, so the enabled items always match the
    ''' current picture count.
    ''' </summary>
    Private Sub Refresh_ContextMenu()
        ' The previous menu is disposed before it is replaced, which also drops the handlers
        ' attached to its items.
        If Not Me.ContextMenu1 Is Nothing Then Me.ContextMenu1.Dispose()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.mnuSep = New System.Windows.Forms.MenuItem()
        Me.mnuSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuSort = New System.Windows.Forms.MenuItem()
        Me.mnuCopy = New System.Windows.Forms.MenuItem()
        Me.mnuRotate = New System.Windows.Forms.MenuItem()
        Me.mnu90R = New System.Windows.Forms.MenuItem()
        Me.mnu90L = New System.Windows.Forms.MenuItem()
        Me.mnu180 = New System.Windows.Forms.MenuItem()
        Me.mnuRefresh = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.mnuManual = New System.Windows.Forms.MenuItem()

        ' 
        'ContextMenu1
        '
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

        ' After the Index assignments above, the top-level order is Copy, Rotate, Sort, Refresh,
        ' separator, Help; rotating and copying need one picture, sorting needs two.
        mnuRotate.Enabled = (Me.ImageCount > 0)
        mnuSort.Enabled = (Me.ImageCount > 1)
        mnuCopy.Enabled = (Me.ImageCount > 0)

        ' Handlers are added to the new items only, so each click runs once; all three rotate
        ' items share Rotate, which tells them apart by text.
        AddHandler Me.mnuSort.Click, AddressOf Me.mnuSort_Click
        AddHandler Me.mnu180.Click, AddressOf Me.Rotate
        AddHandler Me.mnu90R.Click, AddressOf Me.Rotate
        AddHandler Me.mnu90L.Click, AddressOf Me.Rotate
        AddHandler Me.mnuRefresh.Click, AddressOf Me.RefreshImages
        AddHandler Me.mnuManual.Click, AddressOf Me.ShowManual
        AddHandler Me.mnuAbout.Click, AddressOf Me.Register
        AddHandler Me.mnuCopy.Click, AddressOf Me.CopyImage
    End Sub
#End Region

#Region "Proprietes"
    Public ReadOnly Property version() As String
        Get
            Return cAppVersion
        End Get
    End Property
#End Region

#Region " Dynamic Function "
    Private Property Fields() As ContactFieldDescriptor()
        Get
            Return m_Fields
        End Get
        Set(ByVal Value As ContactFieldDescriptor())
            m_Fields = Value
        End Set
    End Property

    ''' <summary>
    ''' Counts the slots before the first Nothing; for example, with Field0 to Field2 set and Field3
    ''' empty it returns 3, and with no empty slot it returns cMaxFields.
    ''' </summary>
    Private ReadOnly Property FieldCount() As Integer
        Get
            If m_Fields Is Nothing Then Return 0

            Dim idx As Integer

            For idx = 0 To m_Fields.GetUpperBound(0)
                If m_Fields(idx) Is Nothing Then Return idx
            Next

            Return cMaxFields
        End Get
    End Property

    ''' <summary>
    ''' Reads each picture field of the current contact on every call, so it always reflects the
    ''' contact as it is now.
    ''' </summary>
    Private ReadOnly Property ImageCount() As Integer
        Get
            If m_Fields Is Nothing Then Return 0

            Dim fieldAssigned As Integer = 0

            Dim idx As Integer

            For idx = 0 To FieldCount - 1
                If GetValueImage(m_Fields(idx)) IsNot Nothing Then fieldAssigned += 1
            Next

            Return fieldAssigned
        End Get
    End Property

    ''' <summary>
    ''' Builds a clsImage for each filled slot that has a picture, in slot order.
    ''' </summary>
    Private ReadOnly Property GetImages() As clsImage()
        Get
            Dim myImages(0) As clsImage

            Dim idx As Integer

            Dim newImage As Image

            For idx = 0 To ImgFieldCount - 1
                newImage = GetValueImage(m_Fields(idx))
                If Not newImage Is Nothing Then
                    ' The array always keeps one spare slot at the end: an image fills the last
                    ' slot and the array then grows by one.
                    myImages(myImages.GetUpperBound(0)) = New clsImage(m_Fields(idx), newImage, "", RotateFlipType.RotateNoneFlipNone)
                    ReDim Preserve myImages(myImages.GetUpperBound(0) + 1)
                End If
            Next

            ' The spare slot is cut off; with two pictures the upper bound goes 0, 1, 2 and ends
            ' at 1, and with none it ends at -1, an empty array.
            ReDim Preserve myImages(myImages.GetUpperBound(0) - 1)


            Return myImages
        End Get
    End Property

    ''' <summary>
    ''' Setting the position updates the counter text, the navigation buttons and the context menu;
    ''' it does not load the picture.
    ''' </summary>
    Private Property currentPosition() As Integer
        Get
            Return m_curPos
        End Get
        Set(ByVal value As Integer)
            m_curPos = value

            If m_Fields Is Nothing Then
                Me.lblScroller.Text = ""
                btnForward.Enabled = False
                btnLast.Enabled = False
                btnBackward.Enabled = False
                btnFirst.Enabled = False
            Else
                ' Example: with three pictures and value 3 the counter reads "3 of 3", back and
                ' first are enabled, forward and last are disabled; with one picture all four are
                ' disabled.
                Me.lblScroller.Text = CStr(value) & " of " & CStr(ImageCount)
                'Change the state of the navigation buttons depending on the current position
                If value = 1 Then
                    btnBackward.Enabled = False
                    btnFirst.Enabled = False
                Else
                    btnBackward.Enabled = True
                    btnFirst.Enabled = True
                End If
                If value = ImageCount Then
                    btnForward.Enabled = False
                    btnLast.Enabled = False
                Else
                    btnForward.Enabled = True
                    btnLast.Enabled = True
                End If
            End If

            ' The menu is rebuilt here because its enabled items depend on the picture count.
            Refresh_ContextMenu()
        End Set
    End Property

    ''' <summary>
    ''' LoadImage runs first because it recreates lblScroller; the currentPosition setter then
    ''' writes the counter into the new label.
    ''' </summary>
    Private Sub LoadImageByPosition(ByVal Index As Integer)
        LoadImage(Index - 1)
        currentPosition = Index
    End Sub

    ''' <summary>
    ''' Index is 0-based into vImages; -1 builds the viewer with no picture and no title.
    ''' </summary>
    Private Sub LoadImage(ByVal Index As Integer)
        Dim newImage As Image = Nothing

        If Index > -1 Then
            ' The stored picture is cloned so rotation only changes the copy on screen, never the
            ' image held in vImages.
            If Not vImages(Index).Image Is Nothing Then
                newImage = CType((vImages(Index).Image).Clone(), Drawing.Image)
                ' RotateFlip turns the copy in place by the stored quarter turns.
                If vImages(Index).Rotation <> RotateFlipType.RotateNoneFlipNone Then newImage.RotateFlip(vImages(Index).Rotation)
            End If
        End If

        Try
            ' Parent redraw is frozen while child controls are rebuilt and released in the
            ' Finally at the end, also when a picture fails to load. If Parent is Nothing, the
            ' exception also skips the removals below.
            LockWindowUpdate(Me.Parent.Handle.ToInt32) 'Bloque la videoplay
            Me.Controls.Remove(img)
            Me.Controls.Remove(lblScroller)
            Me.Controls.Remove(txtTitle)
            Me.Controls.Remove(lblMissing)
        Catch ex As Exception
        End Try
        ' The replaced controls and the copy they showed are released, so their handles don't pile up.
        For Each oldControl As Control In New Control() {img, lblScroller, txtTitle, lblMissing}
            If Not oldControl Is Nothing Then oldControl.Dispose()
        Next
        ' The previous copy is disposed here; currentImage is then pointed at the new one.
        If Not currentImage Is Nothing Then currentImage.Dispose()

        Try
        ' 
        'img
        ' 
        Me.img = New ScaleImage()
        Me.img.BackColor = BackgroundColor
        Me.img.Location = New System.Drawing.Point(0, 0)
        Me.img.Name = "img"
        ' The picture takes the full width and all but the bottom 42 pixels; for a height of 200
        ' it is 158 tall, the title sits at y 158 and the counter at y 177.
        Me.img.Size = New System.Drawing.Size(Me.Width, Me.Height - 42)
        Me.img.TabIndex = 0
        Me.img.TabStop = False
        If Not Me.img Is Nothing Then
            Me.img.Image = newImage
            Me.currentImage = Me.img.Image
            Me.img.Cursor = System.Windows.Forms.Cursors.Hand
        Else
            Me.DisplayWarningLabel("No picture in " & Fields(Index).Name)
        End If
        Me.Controls.Add(Me.img)
        AddHandler Me.img.MouseDown, AddressOf Me.img_MouseDown

        ' 
        'lblTitle
        ' 
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.txtTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or _
            System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Font = TitleFont
        Me.txtTitle.Location = New System.Drawing.Point(0, Me.Height - 42)
        Me.txtTitle.Name = "lblScroller"
        Me.txtTitle.Width = Me.Width
        Me.txtTitle.TabIndex = 5
        Me.txtTitle.BackColor = BackgroundColor
        Me.txtTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTitle.ForeColor = TitleForeColor
        ' The title falls back to the field's display text when UseFieldName is set, otherwise it
        ' stays empty.
        If Not vImages Is Nothing Then
            If Index > -1 Then
                If vImages(Index).Title <> "" Then
                    Me.txtTitle.Text = vImages(Index).Title
                ElseIf UseFieldName Then
                    Me.txtTitle.Text = vImages(Index).Field.ToString
                Else
                    Me.txtTitle.Text = Nothing
                End If
            End If
        End If
        Me.txtTitle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtTitle.SelectionStart = 0
        Me.txtTitle.SelectionLength = 0
        Me.Controls.Add(Me.txtTitle)
        ' The handler is attached after the text is set, so loading a picture does not trigger
        ' txtTitle_TextChanged or a write to the contact.
        AddHandler txtTitle.TextChanged, AddressOf txtTitle_TextChanged

        ' 
        'lblScroller
        ' 
        Me.lblScroller = New System.Windows.Forms.Label()
        Me.lblScroller.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or _
            System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblScroller.Font = ControlFont
        ' The counter text set just below uses the old position; LoadImageByPosition overwrites it
        ' right after.
        Me.lblScroller.Location = New System.Drawing.Point(0, Me.Height - 23)
        Me.lblScroller.Name = "lblScroller"
        Me.lblScroller.Width = Me.Width
        Me.lblScroller.TabIndex = 5
        Me.lblScroller.ForeColor = ControlForeColor
        If Index > -1 Then
            If Not Me.m_Fields Is Nothing Then
                Me.lblScroller.Text = CStr(Me.currentPosition) & " of " & CStr(Me.ImageCount)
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
    ''' Splits the text of field slot Index on "|" and returns the tab-separated parts of the first
    ''' entry that starts with the matching slot's name, or Nothing.
    ''' </summary>
    Private Function GetParams(ByVal Index As Integer) As String()
        Dim idx As Integer
        Dim Param As String = GetValue(Fields(Index))
        If Not Param Is Nothing Then
            Dim values() As String = Param.Split(CType("|", Char))
            For idx = 0 To values.GetUpperBound(0)
                ' Entry number idx is compared with the name of slot idx.
                If InStr(values(idx), Fields(idx).Name) = 1 Then
                    Return values(idx).Split(CType(vbTab, Char))
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' With zero or one picture all four buttons are disabled; with more they are left as the
    ''' currentPosition setter set them.
    ''' </summary>
    Private Sub UpdateButtons()
        'Reset the state of the navigation buttons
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
    ''' The disabled buttons at either end keep these positions within 1 to ImageCount.
    ''' </summary>
    Private Sub btnBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LoadImageByPosition(currentPosition - 1)
    End Sub

    Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LoadImageByPosition(1)
    End Sub

    Private Sub btnForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LoadImageByPosition(currentPosition + 1)
    End Sub

    Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LoadImageByPosition(ImageCount)
    End Sub

    ''' <summary>
    ''' img is replaced on each load; the Handles clause follows the field, so the new picture still
    ''' raises this handler.
    ''' </summary>
    Private Sub img_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img.Click
        ' Leaves when there is no picture at the current position, for example on an empty
        ' contact.
        If vImages Is Nothing OrElse currentPosition < 1 OrElse currentPosition > vImages.Length Then Exit Sub
        curImg = vImages(currentPosition - 1)
        If ImageClick = ImageClickBehavior.InternalViewer Then
            Dim refHeight, refWidth As Integer
            Dim imgTopic As String
            ' A dimension stays 0 unless the picture is larger than the primary monitor; a 3000 by
            ' 1000 picture on a 1920 by 1080 screen gives a size of 1920 by 0.
            If currentImage.Width > System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Width Then refWidth = _
                System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Width
            If currentImage.Height > System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Height Then refHeight = _
                System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Height

            Dim img_size As New System.Drawing.Size(refWidth, refHeight)
            imgTopic = curImg.Title
            Dim FormImage As New frmView(currentImage, imgTopic, img_size, GetControlIndex)
            FormImage.ShowDialog()
            FormImage.Dispose()
        Else
            Try
                ' The rotated copy is written as Temp.bmp in the application folder, overwriting
                ' the last one, and opened with the program registered for .bmp; any failure shows
                ' the same warning.
                currentImage.Save(cAppPath & "\Temp.bmp", System.Drawing.Imaging.ImageFormat.Bmp)
                System.Diagnostics.Process.Start(cAppPath & "\Temp.bmp")
            Catch ex As Exception
                MessageBox.Show("There does not seem to be any program associated with .bmp extensions.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

    Private Sub img_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            ' The menu opens at the click point, in coordinates relative to img.
            ContextMenu1.Show(img, New System.Drawing.Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Lets the user reorder the pictures, then saves the new order to the contact and shows the
    ''' first picture.
    ''' </summary>
    Private Sub mnuSort_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim idx As Integer

        ' The current pictures are passed to frmSort through Images; its returned order is copied
        ' back into vImages slot by slot.
        Images = vImages
        With New frmSort()
            If .ShowDialog() = DialogResult.OK Then
                For idx = 0 To .ReturnedValues.GetUpperBound(0)
                    vImages(idx) = .ReturnedValues(idx)
                Next
                ' UpdateField writes the entries in vImages order, which is how the new order is
                ' kept.
                UpdateField()
                LoadImageByPosition(1)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Puts a rotated copy of the current picture on the clipboard, leaving the stored picture
    ''' unchanged.
    ''' </summary>
    Private Sub CopyImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim newImage As Image = Nothing

        If Not vImages(currentPosition - 1).Image Is Nothing Then
            newImage = CType((vImages(currentPosition - 1).Image).Clone(), Drawing.Image)
            If vImages(currentPosition - 1).Rotation <> RotateFlipType.RotateNoneFlipNone Then newImage.RotateFlip(vImages(currentPosition - 1).Rotation)
        End If

        Clipboard.SetDataObject(newImage)
    End Sub

    Private Sub Rotate(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The menu item is matched by its text, so the three captions must stay distinct.
        Select Case sender.text
            Case mnu180.Text
                vImages(currentPosition - 1).Rotation = GetNextRotation(vImages(currentPosition - 1).Rotation, 2)
            Case mnu90L.Text
                ' 90° counter-clockwise is done as three clockwise quarter turns.
                vImages(currentPosition - 1).Rotation = GetNextRotation(vImages(currentPosition - 1).Rotation, 3)
            Case mnu90R.Text
                vImages(currentPosition - 1).Rotation = GetNextRotation(vImages(currentPosition - 1).Rotation, 1)
        End Select
        ' The picture is redrawn first, then the new rotation is saved to the contact.
        LoadImageByPosition(currentPosition)
        UpdateField()
    End Sub

    ''' <summary>
    ''' Fetches the manager again and reloads the current contact; the cached status means no second
    ''' registration check.
    ''' </summary>
    Private Sub RefreshImages(ByVal sender As Object, ByVal e As System.EventArgs)
        OnConnected()
    End Sub

    ''' <summary>
    ''' Adds quarter turns and wraps past 3; for example, 270° (3) plus one quarter turn gives 4,
    ''' which becomes 0.
    ''' </summary>
    Private Function GetNextRotation(ByVal curRotation As RotateFlipType, ByVal iStep As Integer) As RotateFlipType
        Dim retVal As RotateFlipType = CType(CInt(curRotation) + iStep, RotateFlipType)
        If retVal > 3 Then retVal -= 4
        Return retVal
    End Function

    ''' <summary>
    ''' Runs on every edit of the title box while a picture is shown, saving each change to the
    ''' contact at once.
    ''' </summary>
    Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Comparing first avoids rewriting the field when the text is set to the same title.
        ' "|" and tabs, the field's separators, are dropped.
        If ImageCount = 0 Then Exit Sub
        If txtTitle.Text <> vImages(currentPosition - 1).Title Then
            vImages(currentPosition - 1).Title = txtTitle.Text.Replace("|", "").Replace(vbTab, "")
            UpdateField()
        End If
    End Sub

    ''' <summary>
    ''' Opens the registration dialog from the warning label or the About item; the status is
    ''' checked first so ExpReg holds the user name and stored code before the dialog opens.
    ''' </summary>
    Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
        If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()
        Dim bRegistered As Boolean = ExpReg.Registered
        With New FormAboutReg(cAppName, cAppVersion, ExpReg, cTrialDays)
            If .ShowDialog() = DialogResult.OK Then
                If Not bRegistered Then
                    If ExpReg.Registered Then
                        MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart the program and enjoy it!")
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the manual with the program registered for PDF files; any failure, missing file or
    ''' missing reader, shows the same error.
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
