Imports System.ComponentModel
Imports Microsoft.Win32

Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Framework.MutableEntities
Imports Act.Framework.Database

Namespace CustomComponent

    'This is the CustomControl part... it handles ALL the custom control responsibilities
    <Act.Shared.ComponentModel.Tabable(True), _
    Act.Shared.ComponentModel.LayoutToolboxItemFriendlyName(), _
    Designer(GetType(MyControlDesigner)), _
    Act.Shared.ComponentModel.CustomControl(True), _
    ToolboxItemFilter("Standard")> _
    Public Class UserRestrictedMemoFieldInfoBar
        Implements IContactFieldBoundControl, ICompanyFieldBoundControl, IGroupFieldBoundControl, IUpdateableComponent

        Public Sub New()
            MyBase.New()
            InitializeComponent()
            AddHandler MyBase.KeyPress, AddressOf Field_KeyPress
            AddHandler MyBase.MouseDown, AddressOf ShowContextMenu
        End Sub

        '***************************************************************
        'Event Handlers, Event-Handling, Public Events and Delegates
        '***************************************************************

        Private cList As ContactListComponent
        Private cpyList As CompanyListComponent
        Private gList As GroupListComponent
        Private Manager As CurrencyManager

        '***************************************************************
        'All properties, subs, methods & internal member variables to support the custom control...
        '***************************************************************
        Private _Field As DBFieldDescriptor

        Private isDirty As Boolean = False
        Private LastGoodValue As Decimal = 0
        Private sDecimal As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Private UserRole As String
        Private Key As Microsoft.Win32.RegistryKey
        Private isAdministrator As Boolean = False
        Private _AuthorizedUsers As String
        Private m_Scrollbar As System.Windows.Forms.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Private m_MultiLine As Boolean = True
        Private bRegistered As Boolean
        Private Lock As clsLock
        Public Enum SecurityStatus
            OK
            NotOK
        End Enum
        Private Enum Status
            NotChecked
            OK
            NotOK
        End Enum
        Private CurrentStatus As Status
        Private iDaysLeft As Integer
        Private AdministratorString As String = "|administrator|verwalter|beheerder|administrateur|"

        Private Sub OnConnected()
            Select Case LayoutType
                Case MyControlDesigner.LayoutType.Contact
                    If Not cList Is Nothing And Not BindingContext Is Nothing And Not DesignMode Then
                        Try
                            Dim contacts As ContactList = cList.ContactList
                            If Not contacts Is Nothing Then
                                If Not Manager Is Nothing Then RemoveHandler Manager.PositionChanged, AddressOf ContactChanged
                                Manager = BindingContext(contacts)
                                AddHandler Manager.PositionChanged, AddressOf ContactChanged
                                'Retrieving current User Name from the registry
                                Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
                                sCurrentUserName = Crypto.DecryptString(Key.GetValue("UserN"))
                                UserRole = Crypto.DecryptString(Key.GetValue("UserR"))
                                isAdministrator = InStr(AdministratorString, "|" & UserRole.ToLower & "|", vbTextCompare) > 0
                                Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
                                sCurrentUserDisplayName = Key.GetValue("UserDisplayName")
                                ContactChanged(Nothing, Nothing)
                            End If
                        Catch
                        End Try
                    End If
                Case MyControlDesigner.LayoutType.Company
                    If Not cpyList Is Nothing And Not BindingContext Is Nothing And Not DesignMode Then
                        Try
                            Dim companies As CompanyList = cpyList.CompanyList
                            If Not companies Is Nothing Then
                                If Not Manager Is Nothing Then RemoveHandler Manager.PositionChanged, AddressOf CompanyChanged
                                Manager = BindingContext(companies)
                                AddHandler Manager.PositionChanged, AddressOf CompanyChanged
                                'Retrieving current User Name from the registry
                                Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
                                sCurrentUserName = Crypto.DecryptString(Key.GetValue("UserN"))
                                UserRole = Crypto.DecryptString(Key.GetValue("UserR"))
                                isAdministrator = InStr(AdministratorString, "|" & UserRole.ToLower & "|", vbTextCompare) > 0
                                Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
                                sCurrentUserDisplayName = Key.GetValue("UserDisplayName")
                                CompanyChanged(Nothing, Nothing)
                            End If
                        Catch
                        End Try
                    End If
                Case MyControlDesigner.LayoutType.Group
                    If Not gList Is Nothing And Not BindingContext Is Nothing And Not DesignMode Then
                        Try
                            Dim groups As GroupList = gList.GroupList
                            If Not groups Is Nothing Then
                                If Not Manager Is Nothing Then RemoveHandler Manager.PositionChanged, AddressOf GroupChanged
                                Manager = BindingContext(groups)
                                AddHandler Manager.PositionChanged, AddressOf GroupChanged
                                'Retrieving current User Name from the registry
                                Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
                                sCurrentUserName = Crypto.DecryptString(Key.GetValue("UserN"))
                                UserRole = Crypto.DecryptString(Key.GetValue("UserR"))
                                isAdministrator = InStr(AdministratorString, "|" & UserRole.ToLower & "|", vbTextCompare) > 0
                                Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
                                sCurrentUserDisplayName = Key.GetValue("UserDisplayName")
                                GroupChanged(Nothing, Nothing)
                            End If
                        Catch
                        End Try
                    End If
            End Select
        End Sub

        Private Sub ContactChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            'in case the updating object or others changed the field's values,
            'we have to reflect these changes in the value property of our control
            If Manager.Count > 0 And Manager.Position > -1 Then
                Dim Contact As Contact = CType(Manager.Current, Contact)
                If Not Contact Is Nothing Then
                    If Not _Field Is Nothing Then Me.Text = _Field.GetValue(Contact)
                End If
            End If
        End Sub

        Private Sub CompanyChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            'in case the updating object or others changed the field's values,
            'we have to reflect these changes in the value property of our control
            If Manager.Count > 0 And Manager.Position > -1 Then
                Dim Company As Company = CType(Manager.Current, Company)
                If Not Company Is Nothing Then
                    If Not _Field Is Nothing Then Me.Text = _Field.GetValue(Company)
                End If
            End If
        End Sub

        Private Sub GroupChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            'in case the updating object or others changed the field's values,
            'we have to reflect these changes in the value property of our control
            If Manager.Count > 0 And Manager.Position > -1 Then
                Dim Group As Group = CType(Manager.Current, Group)
                If Not Group Is Nothing Then
                    If Not _Field Is Nothing Then Me.Text = _Field.GetValue(Group)
                End If
            End If
        End Sub

        Private Sub Field_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
            If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()
            If CurrentStatus = Status.OK Then
                If Not isAllowed(sCurrentUserDisplayName) Then
                    e.Handled = True
                    MessageBox.Show("You are not authorized to modify this field." & vbCr & "Contact your database administrator for more details.", "ACT!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Sub

        Private Sub SelectUsers(ByVal Authorized As String)
            Dim frmSeUs As New frmSelectUsers(Authorized)
            If frmSeUs.ShowDialog = DialogResult.OK Then
                'Retrieving selected users and ported them into special property
                Me.AuthorizedUsers = frmSeUs.ReturnedValue
            End If
        End Sub

        Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
            'Check if the shareware info object is valid... if not, getting status
            If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()
            'Checking current registration status
            Dim wasRegistered As Boolean = ExpReg.Registered
            'Creating Form for registration / notification purpose
            Dim regForm As New FormAboutReg(cAppName, cAppVersion, ExpReg, iDaysLeft)
            Select Case regForm.ShowDialog
                Case DialogResult.OK
                    'Displaying proper message in case of success or failure
                    If Not wasRegistered Then
                        If ExpReg.Registered Then
                            MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart ACT! and enjoy your newly registered add-on!")
                            'Registration information are resgistered and stored into the registry
                            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                            Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                        Else
                            'Displaying message  in case of failure... resetting registration code
                            MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            ExpReg.RegCode = ""
                        End If
                    End If
            End Select

        End Sub

        Private Sub ShowManual(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                Diagnostics.Process.Start(cAppPath & "\" & "Manual_Notifier2005.pdf")
            Catch ex As Exception
                MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End Sub

        Private Function isAllowed(ByVal Username) As Boolean
            'If the Authorized users property is empty, only Administrator can modify field
            If AuthorizedUsers <> "" Then
                Return InStr(AuthorizedUsers, "|" & UCase(Username) & "|") <> 0
            Else
                Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
                UserRole = Crypto.DecryptString(Key.GetValue("UserR"))
                Return (UserRole = "Administrator")
            End If
        End Function

        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "UserRestricted MemoField InfoBar"
            End Get
        End Property

#Region "-- Declarations of SubControl/SubProperty wrapped properties to expose"

#End Region

        '-- Displays scrollbars for multi-line fields according to the
        '-- value of this property
        <[Description]("Indicates, for multi-line controls, which scroll bars will be displayed."), _
        Category("Appearance")> _
        Public Property DisplayScrollBars() As System.Windows.Forms.ScrollBars
            Get
                Return m_Scrollbar
            End Get

            Set(ByVal Value As System.Windows.Forms.ScrollBars)
                m_Scrollbar = Value
                MyBase.ScrollBars = Value
            End Set
        End Property

        '-- Determines whether the control will be a multi-line field or not.
        <[Description]("Controls whether the text of the control can span more than one line."), _
        Category("Behavior")> _
        Public Property MultipleLines() As Boolean
            Get
                Return m_MultiLine
            End Get

            Set(ByVal Value As Boolean)
                m_MultiLine = Value
                MyBase.Multiline = Value
            End Set
        End Property

        ReadOnly Property Version() As String
            Get
                Return cAppVersion
            End Get
        End Property

        Public Property EditAuthorizedUsers() As Boolean
            Get
                Return False
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    If isAllowed(sCurrentUserDisplayName) Then
                        SelectUsers(Me.AuthorizedUsers)
                    Else
                        'Displaying proper message in case of failure
                        MessageBox.Show("You are not authorized to modify this field." & vbCr & "Contact your database administrator for more details.", "ACT!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End Set
        End Property

        <Browsable(False)> Property AuthorizedUsers() As String
            Get
                Return _AuthorizedUsers
            End Get
            Set(ByVal Value As String)
                ' The first value is the layout's own (set before the control is connected to a
                ' user); only an allowed user changes it afterwards.
                If _AuthorizedUsers Is Nothing OrElse isAllowed(sCurrentUserDisplayName) Then _AuthorizedUsers = Value
            End Set
        End Property

        <Browsable(False)> _
        Public Property LayoutType() As MyControlDesigner.LayoutType
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
            If width < 4 Then width = 4
            If height < 4 Then height = 4
            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub
        Private Sub ShowContextMenu(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            If e.Button = MouseButtons.Left Then
            Else
                If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
                Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
                Me.mnuSep1 = New System.Windows.Forms.MenuItem
                Me.mnuHelp = New System.Windows.Forms.MenuItem
                Me.mnuAbout = New System.Windows.Forms.MenuItem
                Me.mnuManual = New System.Windows.Forms.MenuItem

                Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelp})
                Me.mnuHelp.Index = 0
                Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuManual, Me.mnuSep1, Me.mnuAbout})
                Me.mnuHelp.Text = "Help"
                Me.mnuManual.Index = 0
                Me.mnuManual.Text = "User's manual"
                Me.mnuSep1.Index = 1
                Me.mnuSep1.Text = "-"
                Me.mnuAbout.Index = 2
                Me.mnuAbout.Text = "About..."

                AddHandler Me.mnuManual.Click, AddressOf ShowManual
                AddHandler Me.mnuAbout.Click, AddressOf Register

                Me.mnuManual.Enabled = isAllowed(sCurrentUserDisplayName)
                Me.ContextMenu1.Show(Me, New Point(e.X, e.Y))
            End If
        End Sub

        Private Function GetStatus() As Status
            ' -- Verify the existence of the database
            Call Initialize_DBData()

            If sDatabasePath <> "" Then
                ' -- Verify the registration of the Add-On
                ExpReg.Username = sCurrentUserName
                'Retrieve code from registry
                Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                ExpReg.RegCode = Key.GetValue(ExpReg.Username)
                bRegistered = ExpReg.Registered
                If bRegistered Then
                    Return Status.OK
                Else
                    'Check usage duration
                    Lock = New clsLock(cAppName, cSoftwareCode)
                    iDaysLeft = cTrialDays - Lock.UsedDays
                    If iDaysLeft >= 0 Then
                        Return Status.OK
                    Else
                        Return Status.NotOK
                    End If
                End If
            Else
                Exit Function
            End If

        End Function

#Region " Implements IContactFieldBoundControl "
        Public Property ContactListComponent() As Act.Framework.ComponentModel.ContactListComponent Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactListComponent
            Get
                Return cList
            End Get
            Set(ByVal Value As Act.Framework.ComponentModel.ContactListComponent)
                'events/handlers background information:
                ' i'm using ContactListComponent rather than the underlying ContactList 
                ' object to isolate the custom control from the Act.Framework.ContactList
                ' implementation -- this makes using this control transparent; 
                ' note that this allows us to be sure that we are always dealing with intended Act.Framework namespace implementations
                ' (since the ContactListcomponent is both part of act.framework and the underlying tool chain (IDE IDesigner ICustomTypeDescriptor...)

                ' -- Remove Handlers from get underlying COntact List Object (it can't get garbage collected with active event handlers)
                If Not cList Is Nothing Then
                    RemoveHandler cList.Connected, AddressOf OnConnected
                End If

                ' -- Set our internal field to the new Component Object instance
                cList = Value

                ' -- add our own events handler(s) to the underlying ContactList Object
                If Not cList Is Nothing Then
                    AddHandler cList.Connected, AddressOf OnConnected
                End If
            End Set
        End Property

        Public Property ContactFieldDescriptor() As Act.Framework.Contacts.ContactFieldDescriptor Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactFieldDescriptor
            Get
                If TypeOf _Field Is ContactFieldDescriptor Then Return CType(_Field, ContactFieldDescriptor)
            End Get
            Set(ByVal Value As Act.Framework.Contacts.ContactFieldDescriptor)

                If TypeOf Value Is ContactFieldDescriptor Then
                    'Got That Deedle Fella. take care of business...
                    Me.Text = Value.ToString
                    _Field = Value
                End If
            End Set
        End Property

        Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IContactFieldBoundControl.GetFieldTypeFilter
        End Function

        Public Sub UpdateValue() Implements Act.Framework.ComponentModel.IUpdateableComponent.UpdateValue
            'this function will only be called (1) By Act! or (2) by something outside Act. 
            'therefore, we Also need to check to be sure that the Manager is not null here...
            If Not Manager Is Nothing Then
                Try
                    'here, we need to set back the value of the Current Object 
                    'based on the value of the control (this object) 

                    Dim var As Object
                    Select Case LayoutType
                        Case MyControlDesigner.LayoutType.Contact
                            var = CType(Manager.Current, Contact)
                        Case MyControlDesigner.LayoutType.Company
                            var = CType(Manager.Current, Company)
                        Case MyControlDesigner.LayoutType.Group
                            var = CType(Manager.Current, Group)
                    End Select
                    _Field.SetValue(var, Me.Text)
                Catch exc As Exception

                End Try
            End If
        End Sub

        'needed functions -- no implementation needed...
#End Region

#Region " CompanyFieldBoundControl impl "
        Public Property CompanyFieldDescriptor() As Act.Framework.Companies.CompanyFieldDescriptor Implements Act.Framework.ComponentModel.ICompanyFieldBoundControl.CompanyFieldDescriptor
            Get
                If TypeOf _Field Is CompanyFieldDescriptor Then Return CType(_Field, CompanyFieldDescriptor)
            End Get
            Set(ByVal Value As Act.Framework.Companies.CompanyFieldDescriptor)

                If TypeOf Value Is CompanyFieldDescriptor Then
                    'Got That Deedle Fella. take care of business...
                    Me.Text = Value.ToString
                    _Field = Value

                End If
            End Set
        End Property

        Public Function GetFieldTypeFilter1() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.ICompanyFieldBoundControl.GetFieldTypeFilter
        End Function
        Public Property CompanyListComponent() As Act.Framework.ComponentModel.CompanyListComponent Implements Act.Framework.ComponentModel.ICompanyFieldBoundControl.CompanyListComponent
            Get
                Return cpyList
            End Get
            Set(ByVal Value As Act.Framework.ComponentModel.CompanyListComponent)
                'events/handlers background information:
                ' i'm using CompanyListComponent rather than the underlying CompanyList 
                ' object to isolate the custom control from the Act.Framework.CompanyList
                ' implementation -- this makes using this control transparent; 
                ' note that this allows us to be sure that we are always dealing with intended Act.Framework namespace implementations
                ' (since the CompanyListcomponent is both part of act.framework and the underlying tool chain (IDE IDesigner ICustomTypeDescriptor...)

                ' -- Remove Handlers from get underlying COmpany List Object (it can't get garbage collected with active event handlers)
                If Not cpyList Is Nothing Then
                    RemoveHandler cpyList.Connected, AddressOf OnConnected
                End If

                ' -- Set our internal field to the new Component Object instance
                cpyList = Value

                ' -- add our own events handler(s) to the underlying CompanyList Object
                If Not cpyList Is Nothing Then
                    AddHandler cpyList.Connected, AddressOf OnConnected
                End If
            End Set
        End Property
        'needed functions -- no implementation needed...
#End Region

#Region " GroupFieldBoundControl impl "

        Public Function GetFieldTypeFilter2() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IGroupFieldBoundControl.GetFieldTypeFilter
        End Function

        Public Property GroupFieldDescriptor() As Act.Framework.Groups.GroupFieldDescriptor Implements Act.Framework.ComponentModel.IGroupFieldBoundControl.GroupFieldDescriptor
            Get
                If TypeOf _Field Is GroupFieldDescriptor Then Return CType(_Field, GroupFieldDescriptor)
            End Get
            Set(ByVal Value As Act.Framework.Groups.GroupFieldDescriptor)

                If TypeOf Value Is GroupFieldDescriptor Then
                    'Got That Deedle Fella. take care of business...
                    Me.Text = Value.ToString
                    _Field = Value
                End If
            End Set
        End Property
        Public Property GroupListComponent() As Act.Framework.ComponentModel.GroupListComponent Implements Act.Framework.ComponentModel.IGroupFieldBoundControl.GroupListComponent
            Get
                Return gList
            End Get
            Set(ByVal Value As Act.Framework.ComponentModel.GroupListComponent)

                ' -- Remove Handlers from get underlying Group List Object (it can't get garbage collected with active event handlers)
                If Not gList Is Nothing Then
                    RemoveHandler gList.Connected, AddressOf OnConnected
                End If

                ' -- Set our internal field to the new Component Object instance
                gList = Value

                ' -- add our own events handler(s) to the underlying GroupList Object
                If Not gList Is Nothing Then
                    AddHandler gList.Connected, AddressOf OnConnected
                End If
            End Set
        End Property
        'needed functions -- no implementation needed...
#End Region

#Region "IUpdateablecomponent"
        'needed functions -- no implementation needed...  we have already implemented the functions above, 
        ' -- we just now need to declare that our control "implements" the iupdateablecomponent interface
        ' -- see the class declaration (Implements ... at the top of the public class statement)

#End Region

    End Class

End Namespace
