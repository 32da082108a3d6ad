' Shows the pictures held in a configured set of picture fields of the current contact, company or
' group, one at a time, with navigation buttons, an editable title and a right-click menu. When
' the bound list component connects, OnConnected checks registration status once, binds a
' CurrencyManager to the list and redraws on every record change. Each redraw rebuilds vImages
' from the picture fields, then UpdateControl applies the titles, rotations and order stored in
' one bound text field. UpdateField rewrites that field after a sort, rotation or title edit, and
' LoadImage and currentPosition keep the shown picture, counter, buttons and menu in step.
Imports Fenmelix.Act.Controls

Imports Microsoft.Win32

Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Act.Shared.ComponentModel
Imports Act.Shared.Collections

Namespace CustomComponent

    ''' <summary>
    ''' A layout places this control and sets one list component and one field descriptor through
    ''' the three binding interfaces. LayoutType then decides which list, entity type and change
    ''' handler the rest of the class uses.
    ''' </summary>
    <System.ComponentModel.ToolboxItemFilter("Standard"), _
    CustomControl(True), _
    LayoutToolboxItemFriendlyName(), _
    System.ComponentModel.Designer(GetType(MyControlDesigner)), _
    Tabable(True)> _
    Public Class PictureFieldViewer
        Implements IContactFieldBoundControl, ICompanyFieldBoundControl, IGroupFieldBoundControl, IUpdateableComponent

#Region " Variables "

        ''' <summary>
        ''' The contact, company and group list components each raise Connected, which starts
        ''' OnConnected; only the one matching LayoutType is used there.
        ''' </summary>
        Private cList As ContactListComponent
        Private cpyList As CompanyListComponent
        Private gList As GroupListComponent
        ''' <summary>
        ''' Tracks the current record of the bound list; every read of the record, and every write
        ''' back to the field, goes through Manager.Current.
        ''' </summary>
        Private Manager As CurrencyManager
        ''' <summary>
        ''' The one text field that stores titles, rotations and order as a "^^"-prefixed string;
        ''' the last descriptor set through any of the three interfaces wins.
        ''' </summary>
        Private _Field As DBFieldDescriptor

        Private m_Path As String
        Private m_FileName As String

        Private DBPath As String
        Private DBIndex As Integer

        Private bRegistered As Boolean

        Private Lock As clsLock
        ''' <summary>
        ''' Cached result of GetStatus, so the status check runs only while this is still
        ''' NotChecked.
        ''' </summary>
        Private CurrentStatus As Status
        Private sDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        Private bSkip As Boolean

        ''' <summary>
        ''' Descriptors for the names in PictureFields, in the same order, filled once by
        ''' Initialize_Control; Nothing means no pictures are counted or loaded.
        ''' </summary>
        Private _pFields As DBFieldDescriptor()

        ''' <summary>
        ''' One-based position of the shown picture; vImages is indexed with this value minus one.
        ''' </summary>
        Private m_curPos As Integer
        Private curImg As clsImage

        ''' <summary>
        ''' The rotated clone now on screen; LoadImage disposes it before making the next one, and
        ''' img_Click shows or saves it.
        ''' </summary>
        Private currentImage As Image

        ''' <summary>
        ''' One entry per picture field that currently holds a picture, kept in display order after
        ''' UpdateControl or a sort.
        ''' </summary>
        Private vImages() As clsImage

        Private _LayoutType As MyControlDesigner.LayoutType

        Private _ACTAPP As Global.Act.UI.ActApplication

#End Region

        ''' <summary>
        ''' NotChecked is the default value, so a new control, or a GetStatus call that found no
        ''' database path, is checked again on the next connect.
        ''' </summary>
        Private Enum Status
            NotChecked
            OK
            Expired
            SetBack
        End Enum

        ''' <summary>
        ''' The three branches differ only in list type and handler. The old handler is removed
        ''' before Manager is replaced, so a reconnect never leaves two subscriptions. The list
        ''' component, a binding context and run mode are required. Any exception is swallowed,
        ''' leaving the control as it was.
        ''' </summary>
        Private Sub OnConnected()

            Select Case LayoutType
                Case MyControlDesigner.LayoutType.Contact
                    If Not cList Is Nothing And Not Me.BindingContext Is Nothing And Not Me.DesignMode Then
                        Try
                            Dim cL As ContactList = cList.ContactList
                            If Not cL Is Nothing Then

                                If Not Manager Is Nothing Then RemoveHandler Manager.PositionChanged, AddressOf ContactChanged
                                Manager = Me.BindingContext(cL)

                                ' The status is evaluated only on the first connect; later
                                ' connects reuse it.
                                If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()

                                Select Case CurrentStatus
                                    ' Only a good status subscribes to record changes and loads
                                    ' the field list; ContactChanged is called directly once so
                                    ' the current record is drawn without waiting for a move.
                                    Case Status.OK
                                        AddHandler Manager.PositionChanged, AddressOf ContactChanged
                                        Initialize_Control()
                                        ContactChanged(Nothing, Nothing)
                                    ' An expired or locked status replaces the control's content
                                    ' with a clickable label that opens the registration dialog.
                                    Case Status.Expired
                                        DisplayWarningLabel("PictureFieldViewer" & vbCrLf & vbCrLf & "The trial version is now expired." & vbCrLf & vbCrLf & "Click to register.")
                                    Case Status.SetBack
                                        DisplayWarningLabel("PictureFieldViewer" & vbCrLf & vbCrLf & "The clock of this computer was set back." & vbCrLf & "The trial version is now locked." & vbCrLf & vbCrLf & "Click to register.")
                                End Select
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Case MyControlDesigner.LayoutType.Company
                    If Not cpyList Is Nothing And Not Me.BindingContext Is Nothing And Not Me.DesignMode Then
                        Try
                            Dim cpyL As CompanyList = cpyList.CompanyList
                            If Not cpyL Is Nothing Then

                                ' Same order as the contact branch: unhook, rebind, check status,
                                ' then hook, load fields and draw.
                                If Not Manager Is Nothing Then RemoveHandler Manager.PositionChanged, AddressOf CompanyChanged
                                Manager = Me.BindingContext(cpyL)

                                If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()

                                Select Case CurrentStatus
                                    Case Status.OK
                                        AddHandler Manager.PositionChanged, AddressOf CompanyChanged
                                        Initialize_Control()
                                        CompanyChanged(Nothing, Nothing)
                                    Case Status.Expired
                                        DisplayWarningLabel("PictureFieldViewer" & vbCrLf & vbCrLf & "The trial version is now expired." & vbCrLf & vbCrLf & "Click to register.")
                                    Case Status.SetBack
                                        DisplayWarningLabel("PictureFieldViewer" & vbCrLf & vbCrLf & "The clock of this computer was set back." & vbCrLf & "The trial version is now locked." & vbCrLf & vbCrLf & "Click to register.")
                                End Select
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Case MyControlDesigner.LayoutType.Group
                    If Not gList Is Nothing And Not Me.BindingContext Is Nothing And Not Me.DesignMode Then
                        Try
                            Dim grpL As GroupList = gList.GroupList
                            If Not grpL Is Nothing Then

                                ' Same order as the contact branch, using the group list and
                                ' GroupChanged.
                                If Not Manager Is Nothing Then RemoveHandler Manager.PositionChanged, AddressOf GroupChanged
                                Manager = Me.BindingContext(grpL)

                                If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()

                                Select Case CurrentStatus
                                    Case Status.OK
                                        AddHandler Manager.PositionChanged, AddressOf GroupChanged
                                        Initialize_Control()
                                        GroupChanged(Nothing, Nothing)
                                    Case Status.Expired
                                        DisplayWarningLabel("PictureFieldViewer" & vbCrLf & vbCrLf & "The trial version is now expired." & vbCrLf & vbCrLf & "Click to register.")
                                    Case Status.SetBack
                                        DisplayWarningLabel("PictureFieldViewer" & vbCrLf & vbCrLf & "The clock of this computer was set back." & vbCrLf & "The trial version is now locked." & vbCrLf & vbCrLf & "Click to register.")
                                End Select
                            End If
                        Catch ex As Exception
                        End Try
                    End If
            End Select

        End Sub

        Private Sub Initialize_Control()

            ' We get the list of fields at startup. This does not take into
            ' account any possible layout change while the application has not
            ' been restarted. Rather than retrieving that list each time we
            ' need it, we create a local version. 
            _pFields = GetPictureFields()

        End Sub

        ''' <summary>
        ''' Runs on every position change of the contact list and once from OnConnected.
        ''' </summary>
        Private Sub ContactChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            ' vImages must be rebuilt before UpdateControl, because UpdateControl writes the
            ' stored titles, rotations and order into these fresh objects by field name.
            vImages = GetImages
            ' RemoveAllControls disposes the navigation buttons, so InitializeComponent must
            ' follow before anything touches them.
            RemoveAllControls()
            InitializeComponent()
            Try
                ' An empty list or no current position leaves the freshly initialised control with
                ' nothing loaded.
                If Manager.Count > 0 And Manager.Position > -1 Then
                    Dim c As Contact = CType(Manager.Current, Contact)
                    If Not c Is Nothing Then UpdateControl(c, _Field)
                Else
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Same steps as ContactChanged for a company: rebuild vImages, reset controls, then apply
        ''' the stored layout for the current company.
        ''' </summary>
        Private Sub CompanyChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            vImages = GetImages
            RemoveAllControls()
            InitializeComponent()
            Try
                If Manager.Count > 0 And Manager.Position > -1 Then
                    Dim c As Company = CType(Manager.Current, Company)
                    If Not c Is Nothing Then UpdateControl(c, _Field)
                Else
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Same steps as ContactChanged for a group record.
        ''' </summary>
        Private Sub GroupChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            vImages = GetImages
            RemoveAllControls()
            InitializeComponent()
            Try
                If Manager.Count > 0 And Manager.Position > -1 Then
                    Dim c As Group = CType(Manager.Current, Group)
                    If Not c Is Nothing Then UpdateControl(c, _Field)
                Else
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Reads the stored string from _Field, not from the Field argument. Its format is "^^"
        ''' then entries joined by "|", each being field name, tab, title, tab, integer rotation.
        ''' Titles and rotations are applied to the matching vImages entries, and the entries are
        ''' moved into stored order. A stored name with no current picture makes the field be
        ''' rewritten; a value without the "^^" prefix is also rewritten from the current pictures.
        ''' </summary>
        Private Sub UpdateControl(ByVal c As Object, ByVal Field As DBFieldDescriptor)
            Dim bSave As Boolean = False

            If Not _Field Is Nothing Then
                Dim sVal As String = CStr(_Field.GetValue(c))
                If Not sVal Is Nothing Then
                    ' InStr is one-based, so 1 means the value starts with the marker; Mid(sVal,
                    ' 3) then drops those two characters.
                    If InStr(sVal, "^^") = 1 Then
                        sVal = Mid(sVal, 3)
                        If Not sVal Is Nothing Then
                            Dim sImages() As String = sVal.Split(New Char() {"|"c})
                            Dim iColumn As Integer
                            Dim sName As String
                            Dim iTempIndex As Integer
                            Dim iRotation As Integer
                            Dim iNext As Integer = 0
                            Dim iShift As Integer
                            Dim tMove As clsImage

                            ' Example: vImages is [A, B] and the value is "^^B\tX\t1|A\t\t0". B is
                            ' found at 1, the loop shifts A to slot 1 and puts B in slot 0, so
                            ' iNext becomes 1. A is then found at 1, the shift loop is empty, and
                            ' it stays in slot 1. The result is [B, A], with B titled X and
                            ' rotated 90 degrees.
                            For iColumn = 0 To sImages.GetUpperBound(0)

                                Dim sImage() As String = sImages(iColumn).Split(New Char() {ControlChars.Tab})
                                ' Param.FieldName is 0 and Split always returns at least one
                                ' element, so this index always exists; the title and rotation
                                ' parts are checked by length below.
                                sName = sImage(Param.FieldName)
                                iTempIndex = GetImageIndexByFieldName(sName)

                                If iTempIndex > -1 Then
                                    If sImage.Length > Param.Title Then vImages(iTempIndex).Title = sImage(Param.Title)
                                    ' A missing rotation, or one that is not an integer, leaves
                                    ' the picture unrotated.
                                    If sImage.Length > Param.Rotation AndAlso Integer.TryParse(sImage(Param.Rotation), iRotation) Then vImages(iTempIndex).Rotation = CType(iRotation, System.Drawing.RotateFlipType)
                                    ' Entries are stored in display order, so the image moves to
                                    ' the next slot and the others keep their relative order.
                                    If iTempIndex >= iNext Then
                                        tMove = vImages(iTempIndex)
                                        For iShift = iTempIndex To iNext + 1 Step -1
                                            vImages(iShift) = vImages(iShift - 1)
                                        Next
                                        vImages(iNext) = tMove
                                        iNext += 1
                                    End If
                                Else
                                    ' The DB has been changed, the field no longer exist, the index
                                    ' needs to be modified.
                                    bSave = True
                                End If

                            Next

                            ' Rewrites the field from the current vImages, which drops the stale
                            ' entries.
                            If bSave Then UpdateField()

                        End If

                        ' After a stored layout is applied, the first picture in the stored order
                        ' is shown.
                        If ImageCount > 0 Then LoadImageByPosition(1)

                    Else
                        ' A value without the marker is replaced by a freshly built index string.
                        If Not sVal Is Nothing Then
                            sVal = Nothing
                            UpdateField()
                        End If

                    End If
                End If

                ' With no pictures, LoadImage(-1) draws an empty picture and title, and
                ' UpdateButtons disables all four buttons.
                If ImageCount = 0 Then
                    LoadImage(-1)
                    UpdateButtons()
                Else
                    LoadImageByPosition(1)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Linear search of _pFields by exact name; returns -1 when no descriptor has that name.
        ''' </summary>
        Private Function GetFieldIndexByName(ByVal name As String) As Integer
            Dim iColumn As Integer

            If Not _pFields Is Nothing Then
                For iColumn = 0 To _pFields.GetUpperBound(0)
                    If _pFields(iColumn).Name = name Then
                        GetFieldIndexByName = iColumn
                        Exit Function
                    End If
                Next
                GetFieldIndexByName = -1
            Else
            End If

        End Function

        ''' <summary>
        ''' Matches by the name of the field each clsImage was built from; returns -1 when vImages
        ''' is Nothing or no entry matches.
        ''' </summary>
        Private Function GetImageIndexByFieldName(ByVal name As String) As Integer
            Dim iColumn As Integer
            If Not vImages Is Nothing Then
                For iColumn = 0 To vImages.GetUpperBound(0)
                    If vImages(iColumn).Field.name = name Then
                        Return iColumn
                    End If
                Next
            End If
            Return -1
        End Function

        ''' <summary>
        ''' Shows the registration dialog with the remaining trial days when not registered, and on
        ''' OK stores a newly accepted code in the current user's registry.
        ''' </summary>
        Private Sub ShowRegWindow()
            Dim bTrial As Boolean = ExpReg.Registered
            Dim iDays As Integer

            If Not bTrial Then
                lock = New clsLock(cAppName, cSoftwareCode)
                iDays = cTrialDays - lock.UsedDays
            End If

            Dim myAbout As New FormAboutReg(cAppName, cAppVersion, ExpReg, iDays)
            myAbout.ShowDialog()
            If myAbout.DialogResult = DialogResult.OK Then

                If Not bTrial Then
                    If ExpReg.Registered Then
                        MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart the program and enjoy it!")
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey + "\Registration")
                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If

            End If
        End Sub

        ''' <summary>
        ''' Returns OK when the stored code for the current user registers, SetBack when clsLock
        ''' cannot be created, Expired when the remaining days are negative, and otherwise OK. With
        ''' cTrialDays 30, UsedDays 30 gives 0 and is still OK, while 31 gives -1 and is Expired.
        ''' When sDatabasePath is empty, nothing is assigned and NotChecked, the enum default, is
        ''' returned.
        ''' </summary>
        Private Function GetStatus() As Status
            ' Checking all things that needs it. It will ensure that both computer date and the registry have not been changed.
            ' It will ensure also that the database location and database name are still the same.
            Initialize_DBData()

            If sDatabasePath <> "" Then
                ExpReg.Username = sCurrentUserName
                ' CreateSubKey opens the key, creating it if absent; the registration code is
                ' stored under a value named after the user.
                Key = Registry.CurrentUser.CreateSubKey(cAppKey + "\Registration")
                ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username))
                bRegistered = ExpReg.Registered

                If bRegistered Then
                    GetStatus = Status.OK
                Else
                    Try
                        ' A failing clsLock constructor is what produces SetBack, so the exception
                        ' is turned into a status rather than raised.
                        lock = New clsLock(cAppName, cSoftwareCode)
                    Catch ex As Exception
                        GetStatus = Status.SetBack
                        Exit Function
                    End Try
                    Dim iDays As Integer = cTrialDays - lock.UsedDays

                    If bRegistered OrElse iDays >= 0 Then
                        GetStatus = Status.OK
                    Else
                        GetStatus = Status.Expired
                    End If
                End If
            Else
            End If
        End Function

        ''' <summary>
        ''' Hides the normal content and lays a label over the whole control. Clicking it calls
        ''' Register, so the status messages double as the entry to registration.
        ''' </summary>
        Private Sub DisplayWarningLabel(ByVal text As String)
            Me.BackColor = BackgroundColor
            GroupBox1.Visible = False
            lblName.Visible = False
            lblMissing = New Label
            lblMissing.Anchor = AnchorStyles.Left Or AnchorStyles.Right
            lblMissing.Font = ControlFont
            lblMissing.Location = New System.Drawing.Point(0, 0)
            lblMissing.Name = "lblMissing"
            lblMissing.Width = Width
            lblMissing.Height = Height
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
        ''' Keeps the control at least 4 by 4 pixels whatever size the designer or layout asks for.
        ''' </summary>
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
            If width < 4 Then width = 4
            If height < 4 Then height = 4

            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub

        ''' <summary>
        ''' Builds the index string in current vImages order for the first ImageCount entries and
        ''' writes it to _Field on the current record. Example: A titled "Front" at Rotate90 and B
        ''' untitled give "^^A\tFront\t1|B\t\t0". With no pictures, an empty string is written.
        ''' Write errors are shown in a message box rather than raised.
        ''' </summary>
        Private Sub UpdateField()
            Dim iColumn As Integer
            Dim o As Object
            Dim sImgVal As String

            ' ImageCount re-counts the pictures on the current record, which matches the length of
            ' vImages built by GetImages for that record.
            For iColumn = 0 To ImageCount - 1
                If sImgVal Is Nothing Then
                    ' The rotation is written as its integer RotateFlipType value, which
                    ' UpdateControl reads back with Integer.TryParse.
                    If Not vImages(iColumn) Is Nothing Then sImgVal = vImages(iColumn).Field.Name & vbTab & vImages(iColumn).Title & vbTab & CStr(CInt(vImages(iColumn).Rotation))
                Else
                    If Not vImages(iColumn) Is Nothing Then sImgVal = sImgVal & "|" & vImages(iColumn).Field.Name & vbTab & vImages(iColumn).Title & vbTab & CStr(CInt(vImages(iColumn).Rotation))
                End If
            Next

            If Not Manager Is Nothing Then
                Try
                    If Not _Field Is Nothing Then
                        ' The entity to write to is cast according to LayoutType, the same way it
                        ' was read in GetValueImage.
                        Select Case LayoutType
                            Case MyControlDesigner.LayoutType.Contact
                                o = CType(Manager.Current, Contact)
                            Case MyControlDesigner.LayoutType.Company
                                o = CType(Manager.Current, Company)
                            Case MyControlDesigner.LayoutType.Group
                                o = CType(Manager.Current, Group)
                        End Select

                        If sImgVal Is Nothing Then
                            _Field.SetValue(o, "")
                        Else
                            _Field.SetValue(o, "^^" & sImgVal)
                        End If
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.Message, cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Strips "New PictureFieldViewer" from the control's Name, so "New PictureFieldViewer2"
        ''' gives "2"; the result is passed to frmView.
        ''' </summary>
        Private Function GetControlIndex() As String
            Return Replace(Name, "New PictureFieldViewer", "")
        End Function

        ''' <summary>
        ''' Returns the picture held by Field on the current record, or Nothing when the list is
        ''' empty, there is no current record, or Field is Nothing.
        ''' </summary>
        Private Function GetValueImage(ByVal Field As DBFieldDescriptor) As System.Drawing.Image
            Dim oEntity As Object

            If Manager.Count > 0 And Manager.Position > -1 Then

                Select Case LayoutType
                    Case MyControlDesigner.LayoutType.Contact
                        oEntity = CType(Manager.Current, Contact)
                    Case MyControlDesigner.LayoutType.Company
                        oEntity = CType(Manager.Current, Company)
                    Case MyControlDesigner.LayoutType.Group
                        oEntity = CType(Manager.Current, Group)
                End Select

                If Not oEntity Is Nothing Then
                    If Not Field Is Nothing Then
                        Return CType(Field.GetValue(oEntity), Image)
                    Else
                    End If
                Else
                End If
            Else
            End If

        End Function

        ''' <summary>
        ''' Same lookup as GetValueImage, but converts the field value to a string.
        ''' </summary>
        Private Function GetValue(ByVal Field As DBFieldDescriptor) As String
            Dim oEntity As Object

            If Manager.Count > 0 And Manager.Position > -1 Then

                Select Case LayoutType
                    Case MyControlDesigner.LayoutType.Contact
                        oEntity = CType(Manager.Current, Contact)
                    Case MyControlDesigner.LayoutType.Company
                        oEntity = CType(Manager.Current, Company)
                    Case MyControlDesigner.LayoutType.Group
                        oEntity = CType(Manager.Current, Group)
                End Select

                If Not oEntity Is Nothing Then
                    If Not Field Is Nothing Then
                        Return CStr(Field.GetValue(oEntity))
                    Else
                    End If
                Else
                End If
            Else
            End If

        End Function

        ''' <summary>
        ''' Removes the shown child controls and disposes the four navigation buttons. Exceptions
        ''' are swallowed because some of these controls may not exist yet, for example before the
        ''' first LoadImage has run.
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
                Me.btnFirst.Dispose()
                Me.btnBackward.Dispose()
                Me.btnForward.Dispose()
                Me.btnLast.Dispose()
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Disposes the old menu and builds a new one each time the position changes, so the
        ''' enabled states match the current picture count. The Index assignments below reorder the
        ''' items added by AddRange into Copy, Rotate, Sort, Refresh, separator, Help.
        ''' </summary>
        Private Sub Refresh_ContextMenu()

            If Not Me.ContextMenu1 Is Nothing Then Me.ContextMenu1.Dispose()
            Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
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

            Me.ContextMenu1.MenuItems.AddRange(New MenuItem() {mnuSort, Me.mnuCopy, Me.mnuSep, Me.mnuRotate, mnuRefresh, Me.mnuHelp})

            Me.mnuCopy.Index = 0
            Me.mnuCopy.Text = "Copy"

            Me.mnuRotate.Index = 1
            Me.mnuRotate.MenuItems.AddRange(New MenuItem() {Me.mnu90R, Me.mnu90L, Me.mnu180})
            Me.mnuRotate.Text = "Rotate"

            Me.mnuSort.Index = 2
            Me.mnuSort.Text = "Sort..."

            Me.mnuRefresh.Index = 3
            Me.mnuRefresh.Text = "Refresh"

            Me.mnuSep.Index = 4
            Me.mnuSep.Text = "-"

            Me.mnuHelp.Index = 5
            Me.mnuHelp.MenuItems.AddRange(New MenuItem() {Me.mnuManual, Me.mnuSep1, Me.mnuAbout})
            Me.mnuHelp.Text = "Help"

            Me.mnuManual.Index = 0
            Me.mnuManual.Text = "User's manual"

            Me.mnuSep1.Index = 1
            Me.mnuSep1.Text = "-"

            Me.mnuAbout.Index = 2
            Me.mnuAbout.Text = "About..."

            Me.mnu90R.Index = 0
            Me.mnu90R.Text = "90° CW"
            Me.mnu90L.Index = 1
            Me.mnu90L.Text = "90° CCW"
            Me.mnu180.Index = 2
            Me.mnu180.Text = "180°"

            ' Copy and Rotate need at least one picture; Sort needs at least two.
            mnuRotate.Enabled = ImageCount > 0
            mnuSort.Enabled = ImageCount > 1
            mnuCopy.Enabled = ImageCount > 0

            AddHandler mnuSort.Click, AddressOf mnuSort_Click
            AddHandler mnu180.Click, AddressOf Rotate
            AddHandler mnu90R.Click, AddressOf Rotate
            AddHandler mnu90L.Click, AddressOf Rotate
            AddHandler mnuRefresh.Click, AddressOf RefreshImages
            AddHandler mnuManual.Click, AddressOf ShowManual
            AddHandler mnuAbout.Click, AddressOf Register
            AddHandler mnuCopy.Click, AddressOf CopyImage

        End Sub

#Region " Public Property "

        ''' <summary>
        ''' Returns the fixed name used for the toolbox entry.
        ''' </summary>
        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "PictureFieldViewer"
            End Get
        End Property

        Public ReadOnly Property version() As String
            Get
                Return cAppVersion
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property LayoutType() As MyControlDesigner.LayoutType
            Get
                Return _LayoutType
            End Get
            Set(ByVal Value As MyControlDesigner.LayoutType)
                _LayoutType = Value
            End Set
        End Property

        ''' <summary>
        ''' Counts the picture fields whose value on the current record is not Nothing. Each read
        ''' goes back to the record, so every call re-reads all picture fields.
        ''' </summary>
        Private ReadOnly Property ImageCount() As Integer
            Get
                If _pFields Is Nothing Then
                    Return 0
                Else
                    Dim iCount As Integer = 0
                    Dim iColumn As Integer
                    If Not _pFields Is Nothing Then
                        For iColumn = 0 To _pFields.GetUpperBound(0)
                            If Not GetValueImage(_pFields(iColumn)) Is Nothing Then iCount += 1
                        Next
                        Return iCount
                    Else
                    End If
                End If
            End Get
        End Property

        ''' <summary>
        ''' This builds one clsImage per picture field that holds a picture, in PictureFields order,
        ''' with no title and no rotation. UpdateControl later applies the stored titles,
        ''' rotations and order by field name.
        ''' </summary>
        Private ReadOnly Property GetImages() As clsImage()
            Get
                Dim iColumn As Integer
                ' Starts with one empty slot; each found picture fills the last slot and then
                ' grows the array by one, so the array is always one longer than the number found.
                Dim vI(0) As clsImage

                If Not _pFields Is Nothing Then
                    Dim vImage As System.Drawing.Image
                    For iColumn = 0 To _pFields.GetUpperBound(0)
                        vImage = GetValueImage(_pFields(iColumn))
                        If Not vImage Is Nothing Then
                            vI(vI.GetUpperBound(0)) = New clsImage(_pFields(iColumn), vImage, "", 0)
                            ReDim Preserve vI(vI.GetUpperBound(0) + 1)
                        End If
                    Next

                    ' Drops the spare slot; with no pictures the upper bound becomes -1, giving an
                    ' empty array rather than Nothing.
                    ReDim Preserve vI(vI.GetUpperBound(0) - 1)

                    Return vI
                Else
                End If
            End Get
        End Property

        ''' <summary>
        ''' The setter writes "n of m" into lblScroller and disables first/back on position 1 and
        ''' forward/last on the last position. This is what keeps the navigation clicks inside 1 to
        ''' ImageCount.
        ''' </summary>
        Private Property currentPosition() As Integer
            Get
                Return m_curPos
            End Get
            Set(ByVal Value As Integer)
                m_curPos = Value
                If Not _pFields Is Nothing Then
                    lblScroller.Text = CStr(Value) & " of " & CStr(ImageCount)

                    If Value = 1 Then
                        btnBackward.Enabled = False
                        btnFirst.Enabled = False
                    Else
                        btnBackward.Enabled = True
                        btnFirst.Enabled = True
                    End If

                    ' With one picture, position 1 is also the last, so all four buttons end up
                    ' disabled.
                    If Value = ImageCount Then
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

                ' The menu is rebuilt on every position change so its enabled items match the
                ' current picture count.
                Me.Refresh_ContextMenu()
            End Set
        End Property

        Private _cpfColl As New PictureFieldsColl

        ''' <summary>
        ''' Positions of the parts inside one tab-separated entry of the stored index string.
        ''' </summary>
        Private Enum Param
            FieldName = 0
            Title = 1
            Rotation = 2
        End Enum

        ''' <summary>
        ''' The field names whose descriptors GetPictureFields looks up; their order sets the
        ''' initial order of vImages.
        ''' </summary>
        Public Property PictureFields() As PictureFieldsColl
            Get
                Return _cpfColl
            End Get
            Set(ByVal Value As PictureFieldsColl)
                _cpfColl = Value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Walks Parent links up to the control that has no parent.
        ''' </summary>
        Private Function getTopLevelControl(ByVal ctrl As Control) As Control
            If ctrl.Parent Is Nothing Then
                Return ctrl
            Else
                Return getTopLevelControl(ctrl.Parent)
            End If
        End Function

        ''' <summary>
        ''' Looks up one descriptor per name in PictureFields. Inside an Act application window, its
        ''' framework is used. Otherwise a standalone framework is created, logged on, queried and
        ''' logged off. Returns Nothing when the logon fails and, since nothing is assigned, also
        ''' when PictureFields is empty.
        ''' </summary>
        Public Function GetPictureFields() As DBFieldDescriptor()

            If PictureFields.Count > 0 Then
                Dim vdfd() As DBFieldDescriptor = _
                  New DBFieldDescriptor(PictureFields.Count - 1) {}
                Dim cnt, cnt1 As Integer

                If ACTAPP Is Nothing Then

                    If ACTFM Is Nothing Then
                        ACTFM = New Global.Act.Framework.ActFramework()
                    End If
                    If Not ACTFM.IsLoggedOn Then
                        ' LogonFM may show a logon dialog; only a logged-on framework can return
                        ' field descriptors.
                        If Not LogonFM(fACTdbFile, sDatabasePath, sCurrentUserName, sPassword) Then
                            MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return Nothing
                        End If
                    End If

                    For cnt = 0 To PictureFields.Count - 1
                        vdfd(cnt) = ACTFM.GetFieldDescriptor(PictureFields.Item(cnt), True)

                    Next

                    ' The standalone framework is logged off once the descriptors are read, so
                    ' each later call to this function logs on again.
                    ACTFM.LogOff()

                Else

                    For cnt1 = 0 To PictureFields.Count - 1
                        vdfd(cnt1) = ACTAPP.ActFramework.GetFieldDescriptor(PictureFields.Item(cnt1), True)
                    Next

                End If

                Return vdfd
            End If
        End Function

        ''' <summary>
        ''' Tries to log on with the given path, user and password. On failure it shows FormLogon
        ''' and, when that returns OK, records the chosen database and the encrypted password under
        ''' a numbered registry key. The result is whatever IsLoggedOn reports after these steps.
        ''' </summary>
        Private Function LogonFM( _
            ByVal DBName As FileInfoExt, _
            ByVal DBPath As String, _
            ByVal User As String, _
            ByVal Password As String _
            ) As Boolean
            Dim sTempDB As String = DBName.Fullname

            ' The framework componnent need to be logged on to retrieve data.
            Try
                ACTFM.LogOn(DBPath, User, Password)
            Catch ex As Exception
                Dim f As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)
                If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                    DBName = New FileInfoExt(f.ReturnedDB)

                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
                    Dim RegIndex As Integer

                    ' Bug selects whether the registry entry records the original full file name
                    ' or the given path; either way an existing index is reused before a new one
                    ' is taken.
                    If Bug Then
                        RegIndex = CInt(GetDatabaseIndex(sTempDB))
                        If RegIndex = -1 Then
                            RegIndex = GetNextIndex()
                        End If
                        Key.SetValue(CStr(RegIndex), sTempDB)

                        sDatabasePath = sTempDB

                    Else
                        RegIndex = CInt(GetDatabaseIndex(DBPath))
                        If RegIndex = -1 Then
                            RegIndex = GetNextIndex()
                        End If
                        Key.SetValue(CStr(RegIndex), DBPath)
                    End If

                    ' Each database gets its own subkey, named from the index, that holds the
                    ' user's encrypted password and the database path.
                    Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(RegIndex))
                    Key.SetValue(User, Crypto.EncryptString(f.ReturnedPassword))
                    Key.SetValue("TruePath", f.ReturnedDB)
                End If
            End Try

            Return ACTFM.IsLoggedOn
        End Function

        ''' <summary>
        ''' Converts the one-based position to the zero-based vImages index. LoadImage must run
        ''' first, because it recreates lblScroller, which the currentPosition setter then fills in.
        ''' </summary>
        Private Sub LoadImageByPosition(ByVal Index As Integer)
            LoadImage(Index - 1)
            currentPosition = Index
        End Sub

        ''' <summary>
        ''' Index -1 draws an empty picture and no title. The stored image is cloned before
        ''' RotateFlip, so rotation never changes the picture held in vImages and each load starts
        ''' from the unrotated original.
        ''' </summary>
        Private Sub LoadImage(ByVal Index As Integer)
            If vImages Is Nothing Then Exit Sub
            Dim tImg As System.Drawing.Image = Nothing

            If Index > -1 Then
                If Not vImages(Index).Image Is Nothing Then
                    tImg = CType(vImages(Index).Image.Clone(), Image)

                    If vImages(Index).Rotation <> 0 Then
                        tImg.RotateFlip(vImages(Index).Rotation)
                    End If
                End If
            End If

            Try
                ' Freezes drawing of the parent window while the child controls are replaced;
                ' LockWindowUpdate(0) at the end releases it.
                LockWindowUpdate(CInt(Me.Parent.Handle))
                Me.Controls.Remove(Me.img)
                Me.Controls.Remove(Me.lblScroller)
                Me.Controls.Remove(Me.txtTitle)
                Me.Controls.Remove(Me.lblMissing)
            Catch ex As Exception

            End Try

            ' The removed controls and the previous rotated clone are no longer shown.
            If Not Me.img Is Nothing Then Me.img.Dispose()
            If Not Me.lblScroller Is Nothing Then Me.lblScroller.Dispose()
            If Not Me.txtTitle Is Nothing Then Me.txtTitle.Dispose()
            If Not currentImage Is Nothing Then currentImage.Dispose()

            ' The picture fills all but the bottom 42 pixels. For a height of 200, the picture is
            ' 158 high, the title starts at y 158 and the counter at y 177.
            img = New ScaleImage
            img.BackColor = BackgroundColor
            img.Location = New System.Drawing.Point(0, 0)
            img.Name = "img"
            img.Size = New System.Drawing.Size(Me.Width, Me.Height - 42)
            img.TabIndex = 0
            img.TabStop = False
            If Not img Is Nothing Then
                img.a = tImg
                currentImage = img.a
                img.Cursor = Cursors.Hand
            Else
                If Not _pFields(Index) Is Nothing Then DisplayWarningLabel("No picture in " & _pFields(Index).Name)
            End If
            Me.Controls.Add(img)
            AddHandler img.MouseDown, AddressOf img_MouseDown

            txtTitle = New TextBox
            txtTitle.Anchor = AnchorStyles.Left Or AnchorStyles.Right
            txtTitle.Font = TitleFont
            txtTitle.Location = New System.Drawing.Point(0, Me.Height - 42)
            txtTitle.Name = "lblScroller"
            txtTitle.Width = Me.Width
            txtTitle.TabIndex = 5
            txtTitle.BackColor = BackgroundColor
            txtTitle.BorderStyle = BorderStyle.None
            txtTitle.ForeColor = TitleForeColor

            If Not vImages Is Nothing Then
                If Index > -1 Then
                    ' A stored title is shown first. Without one, the field name is shown when
                    ' UseFieldName is set, and otherwise the title is left empty.
                    If vImages(Index).Title <> "" Then
                        txtTitle.Text = vImages(Index).Title
                    Else
                        If UseFieldName Then
                            txtTitle.Text = vImages(Index).Field.ToString
                        Else
                            txtTitle.Text = Nothing
                        End If
                    End If
                End If
            End If

            txtTitle.TextAlign = HorizontalAlignment.Center
            txtTitle.SelectionStart = 0
            txtTitle.SelectionLength = 0
            Me.Controls.Add(txtTitle)
            ' The handler is attached only after Text is filled, so loading a picture does not
            ' count as a title edit and does not rewrite the field.
            AddHandler txtTitle.TextChanged, AddressOf txtTitle_TextChanged

            lblScroller = New Label
            lblScroller.Anchor = AnchorStyles.Left Or AnchorStyles.Right
            lblScroller.Font = ControlFont
            lblScroller.Location = New System.Drawing.Point(0, Me.Height - 23)
            lblScroller.Name = "lblScroller"
            lblScroller.Width = Me.Width
            lblScroller.TabIndex = 5
            lblScroller.ForeColor = ControlForeColor
            If Index > -1 Then
                If Not _pFields Is Nothing Then lblScroller.Text = CStr(currentPosition) & " of " & CStr(ImageCount)
            End If
            lblScroller.TextAlign = ContentAlignment.MiddleCenter
            Me.Controls.Add(lblScroller)

            ' Focus get to picturebox when fields are empty so that user can click and populate ;-)
            img.Focus()

            LockWindowUpdate(0)
        End Sub

        ''' <summary>
        ''' Splits the current value of the field at Index on "|" and returns the tab-separated
        ''' parts of the first entry that starts with the name of the field at the same position.
        ''' Returns Nothing when the value is Nothing or no entry matches.
        ''' </summary>
        Private Function GetParams(ByVal Index As Integer) As String()
            Dim iColumn As Integer

            Dim sValue As String = GetValue(_pFields(Index))

            If Not sValue Is Nothing Then
                Dim sParams() As String = sValue.Split(New Char() {"|"c})

                For iColumn = 0 To sParams.GetUpperBound(0)
                    If InStr(sParams(iColumn), _pFields(iColumn).Name) = 1 Then
                        GetParams = sParams(iColumn).Split(New Char() {ControlChars.Tab})
                        Exit For
                    End If
                Next
            End If

        End Function

        ''' <summary>
        ''' With zero or one picture, all four buttons are disabled; with more, the states set by
        ''' currentPosition are left as they are.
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
        ''' The currentPosition setter disables this button on position 1, so the position never
        ''' drops below 1.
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
        ''' Takes the picture at the current position for its title, but displays currentImage, the
        ''' rotated clone. The internal viewer gets a size clamped to the primary monitor: a 3000 by
        ''' 1000 image on a 1920 by 1080 screen opens at 1920 by 1000. Otherwise the clone is saved
        ''' as Temp.bmp in the application folder and opened with the program associated with that
        ''' extension.
        ''' </summary>
        Private Sub img_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img.Click
            Dim bHeight, bWidth As Integer

            Try
                If Not vImages Is Nothing Then
                    curImg = vImages(currentPosition - 1)
                Else
                    Exit Sub
                End If
            Catch ex As Exception
                Exit Sub
            End Try


            If ImageClick = ImgCtrl.ImageClickBehavior.InternalViewer Then
                If currentImage.Width > SystemInformation.PrimaryMonitorSize.Width Then
                    bWidth = SystemInformation.PrimaryMonitorSize.Width
                Else
                    bWidth = currentImage.Width
                End If

                If currentImage.Height > SystemInformation.PrimaryMonitorSize.Height Then
                    bHeight = SystemInformation.PrimaryMonitorSize.Height
                Else
                    bHeight = currentImage.Height
                End If

                Dim sTemp As New Size(bWidth, bHeight)
                Dim sImgTitle As String = curImg.Title
                Dim f As New frmView(currentImage, sImgTitle, sTemp, GetControlIndex)
                f.ShowDialog()
                f.Dispose()
            Else
                Try
                    currentImage.Save(cAppPath & "\Temp.bmp", System.Drawing.Imaging.ImageFormat.Bmp)
                    Process.Start(cAppPath & "\Temp.bmp")
                Catch ex As Exception
                    MessageBox.Show("There does not seem to be any program associated with .bmp extensions.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Only the right button opens the menu, at the click point relative to the picture.
        ''' </summary>
        Private Sub img_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            Select Case e.Button
                Case MouseButtons.Right
                    Me.ContextMenu1.Show(Me.img, New Point(e.X, e.Y))
            End Select
        End Sub

        ''' <summary>
        ''' Hands vImages to frmSort through Images. On OK the returned order replaces vImages entry
        ''' by entry, is saved to the field, and the first picture is shown.
        ''' </summary>
        Private Sub mnuSort_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Images = vImages
            Dim f As New frmSort

            If f.ShowDialog() = DialogResult.OK Then
                Dim iColumn As Integer
                For iColumn = 0 To f.ReturnedValues.GetUpperBound(0)
                    vImages(iColumn) = CType(f.ReturnedValues(iColumn), clsImage)
                Next

                UpdateField()
                LoadImageByPosition(1)
            End If
        End Sub

        ''' <summary>
        ''' Copies the rotated clone, so the clipboard holds the picture as displayed while the
        ''' stored image stays unrotated.
        ''' </summary>
        Private Sub CopyImage(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim tImg As System.Drawing.Image = Nothing

            If Not vImages Is Nothing Then

                If Not vImages(currentPosition - 1).Image Is Nothing Then
                    tImg = CType(vImages(currentPosition - 1).Image.Clone(), Image)

                    If vImages(currentPosition - 1).Rotation <> 0 Then
                        tImg.RotateFlip(vImages(currentPosition - 1).Rotation)
                    End If
                End If
                Clipboard.SetDataObject(tImg)
            End If

        End Sub

        ''' <summary>
        ''' The clicked item is found by comparing its Text with the three rotation items. The
        ''' picture is reloaded with the new rotation before the field is rewritten.
        ''' </summary>
        Private Sub Rotate(ByVal sender As Object, ByVal e As System.EventArgs)
            If Not vImages Is Nothing Then

                Dim st As Object = sender.text

                Select Case st
                    Case mnu180.Text
                        vImages(currentPosition - 1).Rotation = GetNextRotation(vImages(currentPosition - 1).Rotation, 2)
                    Case mnu90L.Text
                        vImages(currentPosition - 1).Rotation = GetNextRotation(vImages(currentPosition - 1).Rotation, 3)
                    Case mnu90R.Text
                        vImages(currentPosition - 1).Rotation = GetNextRotation(vImages(currentPosition - 1).Rotation, 1)
                End Select
                LoadImageByPosition(currentPosition)

                UpdateField()

            End If
        End Sub

        ''' <summary>
        ''' Runs the whole connect sequence again, which rebinds to the list and rebuilds the
        ''' pictures of the current record.
        ''' </summary>
        Private Sub RefreshImages(ByVal sender As Object, ByVal e As System.EventArgs)
            OnConnected()
        End Sub

        ''' <summary>
        ''' Adds quarter turns within the four plain rotations of RotateFlipType (0 none, 1 is 90, 2
        ''' is 180, 3 is 270 degrees clockwise). 90 degrees counter-clockwise is three clockwise
        ''' steps. Example: 270 plus one step gives 4, which wraps to 0.
        ''' </summary>
        Private Function GetNextRotation(ByVal curRotation As System.Drawing.RotateFlipType, ByVal iStep As Integer) As System.Drawing.RotateFlipType
            GetNextRotation = curRotation + iStep
            If GetNextRotation > 3 Then GetNextRotation -= 4
        End Function

        Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Guards against edits when no picture is shown, such as the empty title drawn by
            ' LoadImage(-1).
            If Not vImages Is Nothing AndAlso currentPosition > 0 AndAlso currentPosition <= vImages.Length Then
                ' Only a real change is saved, so the field is not rewritten with an unchanged
                ' title.
                If txtTitle.Text <> vImages(currentPosition - 1).Title Then
                    vImages(currentPosition - 1).Title = txtTitle.Text
                    UpdateField()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Evaluates the status first if it has not been checked yet, then shows the registration
        ''' dialog with the remaining trial days when the status is not OK. On OK after being
        ''' unregistered, an accepted code is stored in the registry, and a rejected one is cleared
        ''' from ExpReg.
        ''' </summary>
        Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim iDays As Integer

            If CurrentStatus = Status.NotChecked Then
                CurrentStatus = GetStatus()

                If CurrentStatus <> Status.OK Then
                    Lock = New clsLock(cAppName, cSoftwareCode)
                    iDays = cTrialDays - Lock.UsedDays
                End If
            End If

            Dim bRegistered As Boolean = ExpReg.Registered
            Dim myAbout As New FormAboutReg(cAppName, cAppVersion, ExpReg, iDays)

            If myAbout.ShowDialog = Windows.Forms.DialogResult.OK Then
                If Not bRegistered Then
                    If ExpReg.Registered Then
                        MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart ACT! and enjoy your newly registered add-on!")
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey + "\Registration")
                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ExpReg.RegCode = ""
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Opens the PDF manual from the application folder with the program associated with PDF
        ''' files.
        ''' </summary>
        Private Sub ShowManual(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                Process.Start(cAppPath & "\Manual_PictureViewer2006.pdf")
            Catch ex As Exception
                MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

#Region " IContactBoundFieldbound "

        ''' <summary>
        ''' Moves the Connected subscription from the old list to the new one, so only the current
        ''' list starts OnConnected.
        ''' </summary>
        Public Property ContactListComponent() As ContactListComponent Implements IContactFieldBoundControl.ContactListComponent
            Get
                Return cList
            End Get
            Set(ByVal Value As ContactListComponent)
                If Not cList Is Nothing Then
                    RemoveHandler cList.Connected, AddressOf OnConnected
                End If
                cList = Value
                If Not cList Is Nothing Then
                    AddHandler cList.Connected, AddressOf OnConnected
                End If
            End Set
        End Property

        ''' <summary>
        ''' The getter returns Nothing when _Field holds a company or group descriptor; the setter
        ''' also shows the field name in lblName.
        ''' </summary>
        Public Property ContactFieldDescriptor() As ContactFieldDescriptor Implements IContactFieldBoundControl.ContactFieldDescriptor
            Get
                If TypeOf _Field Is ContactFieldDescriptor Then
                    Return CType(_Field, ContactFieldDescriptor)
                Else
                End If
            End Get
            Set(ByVal Value As ContactFieldDescriptor)
                If TypeOf Value Is ContactFieldDescriptor Then
                    lblName.Text = "PictureFieldViewer: " & Value.ToString
                    _Field = Value
                End If
            End Set
        End Property

        Public Sub UpdateValue() Implements IContactFieldBoundControl.UpdateValue

        End Sub

#End Region

#Region " ICompanyFieldBoundControl "

        ''' <summary>
        ''' Same pattern as ContactFieldDescriptor, for a company field.
        ''' </summary>
        Public Property CompanyFieldDescriptor() As CompanyFieldDescriptor Implements ICompanyFieldBoundControl.CompanyFieldDescriptor
            Get
                If TypeOf _Field Is CompanyFieldDescriptor Then
                    Return CType(_Field, CompanyFieldDescriptor)
                Else
                End If
            End Get
            Set(ByVal Value As CompanyFieldDescriptor)
                If TypeOf Value Is CompanyFieldDescriptor Then
                    lblName.Text = "PictureFieldViewer: " & Value.ToString
                    _Field = Value
                End If
            End Set
        End Property

        Public Function GetFieldTypeFilter1() As FieldDataType() Implements ICompanyFieldBoundControl.GetFieldTypeFilter, IContactFieldBoundControl.GetFieldTypeFilter

        End Function

        ''' <summary>
        ''' Same subscription handling as ContactListComponent, for the company list.
        ''' </summary>
        Public Property CompanyListComponent() As CompanyListComponent Implements ICompanyFieldBoundControl.CompanyListComponent
            Get
                Return cpyList
            End Get
            Set(ByVal Value As CompanyListComponent)
                If Not cpyList Is Nothing Then
                    RemoveHandler cpyList.Connected, AddressOf OnConnected
                End If
                cpyList = Value
                If Not cpyList Is Nothing Then
                    AddHandler cpyList.Connected, AddressOf OnConnected
                End If
            End Set
        End Property

#End Region

#Region " IGroupBoundFieldbound "

        Public Function GetFieldTypeFilter2() As FieldDataType() Implements IGroupFieldBoundControl.GetFieldTypeFilter

        End Function

        ''' <summary>
        ''' Same pattern as ContactFieldDescriptor, for a group field.
        ''' </summary>
        Public Property GroupFieldDescriptor() As GroupFieldDescriptor Implements IGroupFieldBoundControl.GroupFieldDescriptor
            Get
                If TypeOf _Field Is GroupFieldDescriptor Then
                    Return CType(_Field, GroupFieldDescriptor)
                Else
                End If
            End Get
            Set(ByVal Value As GroupFieldDescriptor)
                If TypeOf Value Is GroupFieldDescriptor Then
                    lblName.Text = "PictureFieldViewer: " & Value.ToString
                    _Field = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same subscription handling as ContactListComponent, for the group list.
        ''' </summary>
        Public Property GroupListComponent() As GroupListComponent Implements IGroupFieldBoundControl.GroupListComponent
            Get
                Return gList
            End Get
            Set(ByVal Value As GroupListComponent)
                If Not gList Is Nothing Then
                    RemoveHandler gList.Connected, AddressOf OnConnected
                End If
                gList = Value
                If Not gList Is Nothing Then
                    AddHandler gList.Connected, AddressOf OnConnected
                End If
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Finds the top-level control above the containing form and caches it only when it is an
        ''' Act application window. While it is not, the lookup is repeated on each call, and
        ''' GetPictureFields falls back to its own framework logon.
        ''' </summary>
        Public ReadOnly Property ACTAPP() As Global.Act.UI.ActApplication
            Get
                If _ACTAPP Is Nothing Then
                    Dim ctrl As Control = getTopLevelControl(FindForm)
                    If Not ctrl Is Nothing Then
                        If TypeOf ctrl Is Global.Act.UI.ActApplication Then
                            _ACTAPP = CType(ctrl, Global.Act.UI.ActApplication)
                        End If
                    End If
                End If
                Return _ACTAPP
            End Get
        End Property

    End Class
End Namespace
