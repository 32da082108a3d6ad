' Shows an icon for the current contact, company or group record, picked by testing one bound
' field's value against up to ten conditions, and only once a registration or trial check passes.
' Setting a list component hooks that list's Connected event; OnConnected then binds a
' CurrencyManager to the list. From there, position changes and a one-second timer pass the
' current record into Refresh_Icon. Refresh_Icon works out CurrentStatus once through GetStatus,
' which reads a stored code from the registry or else a trial day count from clsLock. Until the
' status is OK the unregistered icon is shown, and clicking it opens the registration dialog. All
' three layouts share one Manager and one _Field, so LayoutType must match the list component and
' field descriptor that are set.
Imports Microsoft.Win32
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Framework.Database
Imports System.Drawing
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports Act.Shared.ComponentModel


Namespace CustomComponent

<Designer(GetType(MyControlDesigner)), _
ToolboxItemFilter("Standard"), _
LayoutToolboxItemFriendlyName, _
CustomControl(True), _
Tabable(True)> _
Public Class Notifier
    Inherits Fenmelix.Notifier.NotifierControl
    Implements IContactFieldBoundControl
    Implements ICompanyFieldBoundControl
    Implements IGroupFieldBoundControl
    Implements IUpdateableComponent
    ''' <summary>
    ''' Result of the registration check; NotChecked is the first member, so it is the default value
    ''' a Status field starts with.
    ''' </summary>
    Public Enum Status
        NotChecked
        OK
        NotOK
    End Enum

#Region " Private variables "
    ''' <summary>
    ''' Only the list that matches LayoutType is used by OnConnected and the timer; the other two
    ''' may stay Nothing.
    ''' </summary>
    Private cList As ContactListComponent
    Private cpyList As CompanyListComponent
    Private gList As GroupListComponent
    ''' <summary>
    ''' Binding manager of whichever list is active, shared by the contact, company and group paths
    ''' and by Timer1_Tick.
    ''' </summary>
    Private Manager As CurrencyManager
    ''' <summary>
    ''' The single field descriptor read for every layout; the typed ContactFieldDescriptor,
    ''' CompanyFieldDescriptor and GroupFieldDescriptor properties all store into it.
    ''' </summary>
    Private _Field As DBFieldDescriptor
    Private m_Path As String 'Full path minus file name.
    Private m_FileName As String 'File name.
    Private DBPath As String
    Private DBIndex As Integer
    Private bRegistered As Boolean
    Private Lock As clsLock
    ''' <summary>
    ''' Cached by Refresh_Icon and ShowRegWindow, so GetStatus runs only while this is still
    ''' NotChecked.
    ''' </summary>
    Private CurrentStatus As Status
    Private IsDirty As Boolean = False
    ''' <summary>
    ''' Field value last read by Refresh_Icon; Timer1_Tick compares the live value against it to
    ''' decide whether to redraw.
    ''' </summary>
    Private OldValue As Object
    ''' <summary>
    ''' Trial days remaining as last computed by GetStatus, handed to the About/registration dialog;
    ''' it stays 0 until GetStatus takes the trial path.
    ''' </summary>
    Private iDaysLeft As Integer
    Private _LayoutType As MyControlDesigner.LayoutType
#End Region

#Region " Constructor "
    Public Sub New()
        InitializeComponent()
        ' Mouse presses on the picture come through the base control's PictureMouseDown event, so
        ' right and left clicks reach Notifier_MouseDown.
        AddHandler PictureMouseDown, AddressOf Notifier_MouseDown
    End Sub
#End Region

#Region " Methods "

    Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue
    End Sub

    ''' <summary>
    ''' Runs when the bound list component raises Connected, and is the only place the
    ''' CurrencyManager and the polling timer are set up.
    ''' </summary>
    Private Sub OnConnected()
        ' Clears any previous icon so nothing stale stays visible if no record is loaded below.
        PictureBox1.Image = Nothing
        Select Case LayoutType
            Case LayoutType.Contact
                ' Skipped at design time and whenever the list component or binding context is not
                ' yet available.
                If Not (cList Is Nothing) And Not (Me.BindingContext Is Nothing) And Not DesignMode Then
                    Try
                        Dim list As ContactList = cList.ContactList
                        If list Is Nothing = False Then
                            ' Unhooks the old manager first so repeated Connected events do not
                            ' stack PositionChanged handlers and redraw several times per move.
                            If Manager Is Nothing = False Then
                                RemoveHandler Manager.PositionChanged, AddressOf ContactChanged
                            End If
                            Manager = CType(Me.BindingContext(list), CurrencyManager)
                            AddHandler Manager.PositionChanged, AddressOf ContactChanged
                            ' Draws the icon for the record that is current at connect time,
                            ' because PositionChanged fires only on later moves.
                            ContactChanged(Nothing, Nothing)
                            ' The timer catches edits to the field on the same record, which do
                            ' not move the position and so raise no PositionChanged.
                            If DoNotMonitorField = False Then
                                Timer1.Interval = 1000
                                Timer1.Enabled = True
                            End If
                        End If
                    Catch
                    End Try
                End If

            Case LayoutType.Company
                If Not (cpyList Is Nothing) And Not (Me.BindingContext Is Nothing) And Not DesignMode Then
                    Try
                        Dim list As CompanyList = cpyList.CompanyList
                        If list Is Nothing = False Then
                            If Manager Is Nothing = False Then
                                RemoveHandler Manager.PositionChanged, AddressOf CompanyChanged
                            End If
                            Manager = CType(Me.BindingContext(list), CurrencyManager)
                            AddHandler Manager.PositionChanged, AddressOf CompanyChanged
                            CompanyChanged(Nothing, Nothing)
                            If DoNotMonitorField = False Then
                                Timer1.Interval = 1000
                                Timer1.Enabled = True
                            End If
                        End If
                    Catch
                    End Try
                End If

            Case LayoutType.Group
                If Not (gList Is Nothing) And Not (Me.BindingContext Is Nothing) And Not DesignMode Then
                    Try
                        Dim list As GroupList = gList.GroupList
                        If list Is Nothing = False Then
                            If Manager Is Nothing = False Then
                                RemoveHandler Manager.PositionChanged, AddressOf GroupChanged
                            End If
                            Manager = CType(Me.BindingContext(list), CurrencyManager)
                            AddHandler Manager.PositionChanged, AddressOf GroupChanged
                            GroupChanged(Nothing, Nothing)
                            If DoNotMonitorField = False Then
                                Timer1.Interval = 1000
                                Timer1.Enabled = True
                            End If
                        End If
                    Catch
                    End Try
                End If

        End Select

    End Sub

    Private Sub ContactChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' CurrencyManager.Current throws when the list is empty or Position is -1, so both are
        ' checked before the cast.
        If Manager.Count > 0 And Manager.Position > -1 Then
            Dim cct As Contact = CType(Manager.Current, Contact)
            Refresh_Icon(cct)
        End If
    End Sub

    Private Sub CompanyChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Manager.Count > 0 And Manager.Position > -1 Then
            Dim cpy As Company = CType(Manager.Current, Company)
            Refresh_Icon(cpy)
        End If
    End Sub

    Private Sub GroupChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Manager.Count > 0 And Manager.Position > -1 Then
            Dim grp As Group = CType(Manager.Current, Group)
            Refresh_Icon(grp)
        End If
    End Sub

    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' The menu is rebuilt on every right-click and the old one disposed, so each item carries
    ''' exactly one Click handler.
    ''' </summary>
    Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
        ContextMenu1 = New System.Windows.Forms.ContextMenu
        mnuSep = New System.Windows.Forms.MenuItem
        mnuAbout = New System.Windows.Forms.MenuItem
        mnuManual = New System.Windows.Forms.MenuItem
        ' Initialize items
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuManual, Me.mnuSep, Me.mnuAbout})

        Me.mnuManual.Index = 0
        Me.mnuManual.Text = "User's manual"
        Me.mnuSep.Index = 1
        Me.mnuSep.Text = "-"
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About..."
        AddHandler Me.mnuManual.Click, AddressOf Me.ShowManual
        AddHandler Me.mnuAbout.Click, AddressOf Me.Register
        ' The point is taken from the mouse event, so it is relative to this control and the menu
        ' opens where the click happened.
        ContextMenu1.Show(Me, New Point(e.X, e.Y))
    End Sub

    Private Sub ShowManual(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The PDF is opened through the shell, so the file must exist beside the add-in and a
            ' viewer must be registered for it.
            Process.Start(cAppPath & "\Manual_Notifier2006.pdf")
        Catch ex As Exception
            MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub

    ''' <summary>
    ''' Handler for the About item, also called directly when the unregistered icon is clicked.
    ''' </summary>
    Private Sub Register(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The state is captured before the dialog so the code below can tell whether the dialog
        ' itself turned the add-in into registered.
        Dim bWasRegistered As Boolean = ExpReg.Registered
        Dim reg As New FormAboutReg(cAppName, cAppVersion, ExpReg, iDaysLeft)

        If reg.ShowDialog = Windows.Forms.DialogResult.OK Then
            If bWasRegistered = False Then
                'User actually did clicked on button to register.
                If ExpReg.Registered Then
                    MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & _
                    "Please restart ACT! and enjoy your newly registered add-on!")
                    'Set Registry key now that application is registered.
                    Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                    ' Stores the code under the user name as value name; GetStatus reads this same
                    ' key and value back on the next check.
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' Clears the rejected code so it does not stay in ExpReg.
                    ExpReg.RegCode = ""
                End If
            End If
        End If
    End Sub
#End Region

#Region "Properties"
    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "Notifier"
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            Return cAppVersion
        End Get
    End Property

    <Browsable(False)> _
    Public Property LayoutType() As MyControlDesigner.LayoutType
        Get
            Return _LayoutType
        End Get
        Set(ByVal Value As MyControlDesigner.LayoutType)
            _LayoutType = Value
        End Set
    End Property
#End Region

#Region " Overridden Properties "

    ' restrict permissible sizes of object to acceptable values
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, _
        ByVal y As Integer, ByVal width As Integer, _
        ByVal height As Integer, ByVal specified As _
        BoundsSpecified)
        ' ensure that the width and height at a minimum is four
        If width < 4 Then width = 4
        ' Size assignments in Refresh_Icon also come through here, so an image smaller than 4
        ' pixels leaves the control at 4; for example, a width of 2 becomes 4.
        If height < 4 Then height = 4
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

#End Region

#Region " Event Handlers "
    ''' <summary>
    ''' Picks the icon from the first condition, in order 1 to 10, that the field value meets; if
    ''' none match, ImageNoConditionMet is used with index 0. For example, a value meeting both
    ''' Condition3 and Condition5 gets ImageCondition3Met. A matched condition whose icon is None
    ''' clears the image instead of trying later conditions.
    ''' </summary>
    Private Sub Refresh_Icon(ByVal c As Object)
        If CurrentStatus = Fenmelix.Notifier.CustomComponent.Notifier.Status.NotChecked Then
            ' Checked lazily on the first record shown; once OK or NotOK is cached, it is not
            ' evaluated again here.
            CurrentStatus = GetStatus()
        End If

        If CurrentStatus = Fenmelix.Notifier.CustomComponent.Notifier.Status.OK Then
            If c Is Nothing = False Then
                If _Field Is Nothing = False Then
                    ' Cached so Timer1_Tick can detect a later change without redrawing every
                    ' second.
                    OldValue = _Field.GetValue(c)
                    If ConditionIsMet(Condition1, OldValue) Then
                        If Not (ImageCondition1Met = NotifierControl.NotifierIcon.None) Then
                            Image = GetImage(ImageCondition1Met, 1)
                            ' The control is resized to the chosen image, subject to the 4-pixel
                            ' minimum in SetBoundsCore.
                            If Image IsNot Nothing Then Size = Image.Size
                        Else
                            Image = Nothing
                        End If

                    Else
                        If ConditionIsMet(Condition2, OldValue) Then
                            If Not (ImageCondition2Met = NotifierControl.NotifierIcon.None) Then
                                Image = GetImage(ImageCondition2Met, 2)
                                If Image IsNot Nothing Then Size = Image.Size
                            Else
                                Image = Nothing
                            End If
                        Else
                            If ConditionIsMet(Condition3, OldValue) Then
                                If Not (ImageCondition3Met = NotifierControl.NotifierIcon.None) Then
                                    Image = GetImage(ImageCondition3Met, 3)
                                    If Image IsNot Nothing Then Size = Image.Size
                                Else
                                    Image = Nothing
                                End If
                            Else
                                If ConditionIsMet(Condition4, OldValue) Then
                                    If Not (ImageCondition4Met = NotifierControl.NotifierIcon.None) Then
                                        Image = GetImage(ImageCondition4Met, 4)
                                        If Image IsNot Nothing Then Size = Image.Size
                                    Else
                                        Image = Nothing
                                    End If
                                Else
                                    If ConditionIsMet(Condition5, OldValue) Then
                                        If Not (ImageCondition5Met = NotifierControl.NotifierIcon.None) Then
                                            Image = GetImage(ImageCondition5Met, 5)
                                            If Image IsNot Nothing Then Size = Image.Size
                                        Else
                                            Image = Nothing
                                        End If
                                    Else
                                        If ConditionIsMet(Condition6, OldValue) Then
                                            If Not (ImageCondition6Met = NotifierControl.NotifierIcon.None) Then
                                                Image = GetImage(ImageCondition6Met, 6)
                                                If Image IsNot Nothing Then Size = Image.Size
                                            Else
                                                Image = Nothing
                                            End If
                                        Else
                                            If ConditionIsMet(Condition7, OldValue) Then
                                                If Not (ImageCondition7Met = NotifierControl.NotifierIcon.None) Then
                                                    Image = GetImage(ImageCondition7Met, 7)
                                                    If Image IsNot Nothing Then Size = Image.Size
                                                Else
                                                    Image = Nothing
                                                End If
                                            Else
                                                If ConditionIsMet(Condition8, OldValue) Then
                                                    If Not (ImageCondition8Met = NotifierControl.NotifierIcon.None) Then
                                                        Image = GetImage(ImageCondition8Met, 8)
                                                        If Image IsNot Nothing Then Size = Image.Size
                                                    Else
                                                        Image = Nothing
                                                    End If
                                                Else
                                                    If ConditionIsMet(Condition9, OldValue) Then
                                                        If Not (ImageCondition9Met = NotifierControl.NotifierIcon.None) Then
                                                            Image = GetImage(ImageCondition9Met, 9)
                                                            If Image IsNot Nothing Then Size = Image.Size
                                                        Else
                                                            Image = Nothing
                                                        End If
                                                    Else
                                                        If ConditionIsMet(Condition10, OldValue) Then
                                                            If Not (ImageCondition10Met = NotifierControl.NotifierIcon.None) Then
                                                                Image = GetImage(ImageCondition10Met, 10)
                                                                If Image IsNot Nothing Then Size = Image.Size
                                                            Else
                                                                Image = Nothing
                                                            End If
                                                        Else
                                                            If Not (ImageNoConditionMet = NotifierControl.NotifierIcon.None) Then
                                                                Image = GetImage(ImageNoConditionMet, 0)
                                                                If Image IsNot Nothing Then Size = Image.Size
                                                            Else
                                                                Image = Nothing
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' Reached whenever CurrentStatus is not OK, including when GetStatus returned
            ' NotChecked. Notifier_MouseDown identifies this state by reference to this same
            ' unregIcon object.
            Image = unregIcon
            Size = Image.Size
        End If
    End Sub

    ''' <summary>
    ''' Fires every second once OnConnected has enabled the timer, and redraws only when the field
    ''' value differs from OldValue.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            Dim TempObj As Object

            Select Case LayoutType
                Case LayoutType.Contact
                    ' Manager.Current is read before the count check, so on an empty list it
                    ' throws and the empty Catch ends the tick without changes.
                    TempObj = CType(Manager.Current, Contact)

                Case LayoutType.Company
                    TempObj = CType(Manager.Current, Company)

                Case LayoutType.Group
                    TempObj = CType(Manager.Current, Group)

            End Select

            If Manager.Count > 0 And Manager.Position > -1 Then
                If _Field Is Nothing = False Then
                    ' With a one-second interval, an edit to the bound field shows in the icon
                    ' within about a second.
                    If _Field.GetValue(TempObj) <> OldValue Then
                        Refresh_Icon(TempObj)
                    End If
                End If
            End If
        Catch exc As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Register, but it first makes sure GetStatus has run so that iDaysLeft is filled
    ''' before the dialog shows it.
    ''' </summary>
    Private Sub ShowRegWindow()
        If CurrentStatus = Fenmelix.Notifier.CustomComponent.Notifier.Status.NotChecked Then
            CurrentStatus = GetStatus()
        End If

        Dim bWasRegistered As Boolean = ExpReg.Registered
        Dim reg As New FormAboutReg(cAppName, cAppVersion, ExpReg, iDaysLeft)

        reg.ShowDialog()
        If reg.DialogResult = Windows.Forms.DialogResult.OK Then
            If bWasRegistered = False Then
                'User actually did clicked on button to register.
                If ExpReg.Registered Then
                    MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & _
                    "Please restart ACT! and enjoy your newly registered add-on!")
                    'Set Registry key now that application is registered.
                    Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ExpReg.RegCode = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called by Refresh_Icon and ShowRegWindow, and also public. If sDatabasePath is empty it
    ''' reaches the end without a Return and yields the default, NotChecked, so the caller will
    ''' check again next time.
    ''' </summary>
    Public Function GetStatus() As Status
        Initialize_DBData()
        If sDatabasePath <> "" Then
            ExpReg.Username = sCurrentUserName
            ' CreateSubKey opens the key, creating it if absent, so a first run finds no value and
            ' the registration code read is Nothing.
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
            ExpReg.RegCode = Key.GetValue(ExpReg.Username)
            bRegistered = ExpReg.Registered
            If bRegistered Then
                Return Status.OK
            Else
                ' Constructing clsLock records the first and last run dates in the registry, and
                ' throws a RegistrationException if those entries look altered or the clock went
                ' back; that exception is not caught here.
                Lock = New clsLock(cAppName, cSoftwareCode)
                ' UsedDays counts whole days from first run to the last run just written. With a
                ' 30-day trial, 30 used days gives 0 and still OK, while 31 gives -1 and NotOK.
                iDaysLeft = cTrialDays - Lock.UsedDays
                If bRegistered = True OrElse iDaysLeft >= 0 Then
                    Return Status.OK
                Else
                    Return Status.NotOK
                End If
            End If
        End If
    End Function

    Private Sub Notifier_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Reference test against the unregistered icon: while it is shown, either mouse button
            ' opens registration instead of the menu.
            If Image Is unregIcon Then
                Register(Nothing, Nothing)
            Else
                ShowMenu(sender, e)
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            If Image Is unregIcon Then
                Register(Nothing, Nothing)
            End If
        End If
    End Sub
#End Region

#Region " Interface Implementations "

#Region " IContactFieldBoundControl Implementation "

    Public Property ContactListComponent() As ContactListComponent Implements IContactFieldBoundControl.ContactListComponent
        Get
            Return Me.cList
        End Get
        Set(ByVal Value As ContactListComponent)
            ' The handler is moved from the old list to the new one, so only the current list can
            ' trigger OnConnected.
            If Not Me.cList Is Nothing Then
                RemoveHandler Me.cList.Connected, AddressOf Me.OnConnected
            End If
            Me.cList = Value
            If Not Me.cList Is Nothing Then
                AddHandler Me.cList.Connected, AddressOf Me.OnConnected
            End If
        End Set
    End Property

    Public Property ContactFieldDescriptor() As ContactFieldDescriptor Implements IContactFieldBoundControl.ContactFieldDescriptor
        Get
            ' Returns Nothing when _Field holds a company or group descriptor.
            If TypeOf Me._Field Is ContactFieldDescriptor Then
                Return CType(Me._Field, ContactFieldDescriptor)
            End If
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            ' Assigning Nothing leaves _Field unchanged, because TypeOf Nothing Is
            ' ContactFieldDescriptor is False.
            If TypeOf Value Is ContactFieldDescriptor Then
                Me._Field = Value
            End If
        End Set
    End Property

    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements IContactFieldBoundControl.GetFieldTypeFilter

    End Function
#End Region

#Region " ICompanyFieldBoundControl Implementation "
    Public Property CompanyFieldDescriptor() As CompanyFieldDescriptor Implements ICompanyFieldBoundControl.CompanyFieldDescriptor
        Get
            ' Returns Nothing when _Field holds a descriptor of another kind.
            If TypeOf Me._Field Is CompanyFieldDescriptor Then
                Return CType(Me._Field, CompanyFieldDescriptor)
            End If
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            ' Replaces any contact or group descriptor in the shared _Field; Nothing is ignored.
            If TypeOf Value Is CompanyFieldDescriptor Then
                Me._Field = Value
            End If
        End Set
    End Property

    Public Function GetFieldTypeFilter1() As Act.Framework.Database.FieldDataType() Implements ICompanyFieldBoundControl.GetFieldTypeFilter

    End Function

    Public Property CompanyListComponent() As CompanyListComponent Implements ICompanyFieldBoundControl.CompanyListComponent
        Get
            Return Me.cpyList
        End Get
        Set(ByVal Value As CompanyListComponent)
            ' Same hand-over as the contact list: the Connected handler moves from the old company
            ' list to the new one.
            If Not Me.cpyList Is Nothing Then
                RemoveHandler Me.cpyList.Connected, AddressOf Me.OnConnected
            End If
            Me.cpyList = Value
            If Not Me.cpyList Is Nothing Then
                AddHandler Me.cpyList.Connected, AddressOf Me.OnConnected
            End If
        End Set
    End Property
#End Region

#Region " IGroupFieldBoundControl Implementation "
    Public Function GetFieldTypeFilter2() As Act.Framework.Database.FieldDataType() Implements IGroupFieldBoundControl.GetFieldTypeFilter

    End Function

    Public Property GroupFieldDescriptor() As GroupFieldDescriptor Implements IGroupFieldBoundControl.GroupFieldDescriptor
        Get
            ' Returns Nothing when _Field holds a descriptor of another kind.
            If TypeOf Me._Field Is GroupFieldDescriptor Then
                Return CType(Me._Field, GroupFieldDescriptor)
            End If
        End Get
        Set(ByVal Value As GroupFieldDescriptor)
            ' Replaces any contact or company descriptor in the shared _Field; Nothing is ignored.
            If TypeOf Value Is GroupFieldDescriptor Then
                Me._Field = Value
            End If
        End Set
    End Property

    Public Property GroupListComponent() As GroupListComponent Implements IGroupFieldBoundControl.GroupListComponent
        Get
            Return Me.gList
        End Get
        Set(ByVal Value As GroupListComponent)
            ' Same hand-over as the other lists, so only the current group list can trigger
            ' OnConnected.
            If Not Me.gList Is Nothing Then
                RemoveHandler Me.gList.Connected, AddressOf Me.OnConnected
            End If
            Me.gList = Value
            If Not Me.gList Is Nothing Then
                AddHandler Me.gList.Connected, AddressOf Me.OnConnected
            End If
        End Set
    End Property
#End Region

#End Region

End Class
End Namespace
