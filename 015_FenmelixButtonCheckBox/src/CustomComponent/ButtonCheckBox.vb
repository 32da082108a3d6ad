' Shows a boolean field of the current contact, company or group as two mutually exclusive
' button-style radio buttons, and writes the user's choice back to that record. Assigning one of
' the list component properties subscribes OnConnected to that component's Connected event.
' OnConnected then attaches to the list's CurrencyManager, so each change of current record
' rebuilds the buttons and loads the field value through the shared descriptor. UpdateValue is the
' reverse path: it stores CheckedState into the current record. A left click checks the
' registration or trial status once and opens the registration dialog when the status is not OK,
' while a right click shows a menu with the manual and an About dialog.
Option Explicit On 
Imports Act.Shared.ComponentModel
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Database
Imports Act.Shared
Imports Act.Framework.ACT
Imports Act.Framework
Imports Act.Framework.Groups
Imports System.Drawing.Design
Imports System.Design

Namespace CustomComponent

''' <summary>
''' The attributes place the control in the standard toolbox, attach MyControlDesigner as its
''' designer, and mark it as tabbable, custom and listed by its friendly name.
''' </summary>
<System.ComponentModel.ToolboxItemFilterAttribute("Standard")> _
<System.ComponentModel.Designer(GetType(Fenmelix.ButtonCheckBox.CustomComponent.MyControlDesigner))> _
<Act.Shared.ComponentModel.TabableAttribute(True), CustomControlAttribute(True)> _
<Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute()> _
Public Class ButtonCheckBox : Inherits ToggleButton
    Implements Act.Framework.ComponentModel.IContactFieldBoundControl, Act.Framework.ComponentModel.IUpdateableComponent
    Implements Act.Framework.ComponentModel.ICompanyFieldBoundControl
    Implements IGroupFieldBoundControl
    ''' <summary>
    ''' At most one of the three list components is used at a time, and LayoutType decides which one
    ''' OnConnected binds to.
    ''' </summary>
    Private cList As Act.Framework.ComponentModel.ContactListComponent
    Private cpyList As Act.Framework.ComponentModel.CompanyListComponent
    Private gList As Act.Framework.ComponentModel.GroupListComponent
    ''' <summary>
    ''' The currency manager of the bound list; its Position and Current give the record that is
    ''' shown and updated.
    ''' </summary>
    Private Manager As System.Windows.Forms.CurrencyManager
    ''' <summary>
    ''' The one descriptor shared by the contact, company and group field properties, so whichever
    ''' was set last is the one read and written.
    ''' </summary>
    Private _Field As Act.Framework.ComponentModel.DBFieldDescriptor
    Private DateField As Act.Framework.Contacts.ContactFieldDescriptor
    Private bRegistered As Boolean
    Private Lock As clsLock
    ''' <summary>
    ''' Cached registration status; it starts as NotChecked (0) and is filled in lazily by GetStatus
    ''' on the first click or the first About request.
    ''' </summary>
    Private CurrentStatus As Status
    Private bAlreadyDisplayed As Boolean = False
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' NotChecked must stay 0, because that is the default of the field and of a GetStatus call
    ''' that returns without a value.
    ''' </summary>
    Enum Status
        NotChecked = 0
        OK = 1
        NotOK = 2
    End Enum

    ''' <summary>
    ''' The panel and both radio buttons are replaced with new instances on every UpdateComponent
    ''' call.
    ''' </summary>
    Private Panel1 As System.Windows.Forms.Panel

    Private rbOnReel As System.Windows.Forms.RadioButton

    Private rbOffReel As System.Windows.Forms.RadioButton


    ''' <summary>
    ''' Runs when the bound list component raises Connected. It binds to the list's CurrencyManager
    ''' and loads the current record straight away. Binding is skipped in design mode or while there
    ''' is no BindingContext, and any exception during binding is swallowed.
    ''' </summary>
    Private Sub OnConnected()
        InitializeComponent()
        Select Case LayoutType
            Case MyControlDesigner.LayoutType.Contact
                If cList Is Nothing = False And Me.BindingContext Is Nothing = False And MyBase.DesignMode = False Then
                    Try
                        Dim lst As ContactList = cList.ContactList
                        If lst Is Nothing = False Then
                            ' The handler is removed before it is added, so a Connected event
                            ' raised more than once does not stack duplicate PositionChanged
                            ' subscriptions.
                            If Manager Is Nothing = False Then RemoveHandler Manager.PositionChanged, AddressOf ContactChanged
                            Manager = CType(Me.BindingContext(lst), CurrencyManager)
                            AddHandler Manager.PositionChanged, AddressOf ContactChanged
                            ' The handler is called directly so that the record that is already
                            ' current is shown without waiting for the position to move.
                            ContactChanged(Nothing, Nothing)
                        End If
                    Catch

                    End Try
                End If
            Case MyControlDesigner.LayoutType.Company
                If Me.cpyList Is Nothing = False And Me.BindingContext Is Nothing = False And MyBase.DesignMode = False Then
                    Try
                        Dim lst As Companies.CompanyList = cpyList.CompanyList
                        If lst Is Nothing = False Then
                            If Manager Is Nothing = False Then RemoveHandler Manager.PositionChanged, AddressOf CompanyChanged
                            Manager = CType(Me.BindingContext(lst), CurrencyManager)
                            AddHandler Manager.PositionChanged, AddressOf CompanyChanged
                            CompanyChanged(Nothing, Nothing)
                        End If
                    Catch

                    End Try
                End If

            Case MyControlDesigner.LayoutType.Group
                If Me.gList Is Nothing = False And Me.BindingContext Is Nothing = False And Me.DesignMode = False Then
                    Try
                        Dim lst As GroupList = gList.GroupList
                        If lst Is Nothing = False Then
                            If Manager Is Nothing = False Then RemoveHandler Manager.PositionChanged, AddressOf GroupChanged
                            Manager = CType(Me.BindingContext(lst), CurrencyManager)
                            AddHandler Manager.PositionChanged, AddressOf GroupChanged
                            GroupChanged(Nothing, Nothing)
                        End If
                    Catch

                    End Try
                End If


        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the buttons for the new current contact and then loads the field value. The order
    ''' matters: UpdateComponent always starts with On checked, and only the CheckedState assignment
    ''' that follows applies the record's real value and the colors.
    ''' </summary>
    Private Sub ContactChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Both conditions guard Manager.Current, which is not usable on an empty list or at
        ' position -1. Because "And" does not short-circuit, both sides are always evaluated.
        If Me.Manager.Count > 0 And Manager.Position > -1 Then
            Dim c As Contact = CType(Manager.Current, Contact)
            If c Is Nothing = False Then
                Call UpdateComponent()

                If _Field Is Nothing = False Then
                    ' The field value is converted to Boolean with CType; a value that cannot be
                    ' converted throws here, and nothing in this handler catches it.
                    CheckedState = CType(_Field.GetValue(c), Boolean)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This handler mirrors ContactChanged for the company list: it rebuilds the buttons first and
    ''' then applies the field value.
    ''' </summary>
    Private Sub CompanyChanged(ByVal sender As Object, ByVal e As EventArgs)

        If Me.Manager.Count > 0 And Manager.Position > -1 Then
            Dim c As Companies.Company = CType(Manager.Current, Companies.Company)
            If c Is Nothing = False Then
                Call UpdateComponent()

                If _Field Is Nothing = False Then
                    CheckedState = CType(_Field.GetValue(c), Boolean)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' This handler mirrors ContactChanged for the group list: it rebuilds the buttons first and
    ''' then applies the field value.
    ''' </summary>
    Private Sub GroupChanged(ByVal sender As Object, ByVal e As EventArgs)

        If Me.Manager.Count > 0 And Manager.Position > -1 Then
            Dim c As Group = CType(Manager.Current, Group)
            If c Is Nothing = False Then
                Call UpdateComponent()

                If _Field Is Nothing = False Then
                    CheckedState = CType(_Field.GetValue(c), Boolean)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Handles right clicks on the control's own surface. Clicks on the radio buttons are routed to
    ''' ShowMenu by ContactButtonCheckBox_MouseDown instead.
    ''' </summary>
    Private Sub Control_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        If e.Button = MouseButtons.Right Then
            ShowMenu(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Raised only by the On button's CheckedChanged event. Because both radio buttons share
    ''' Panel1, checking Off unchecks On, so this single handler also catches clicks on Off. It
    ''' gives the checked button the "on" colors and font and the other button the "off" ones.
    ''' </summary>
    Private Sub Toggle(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Panel1.Focus()

        If Me.rbOnReel.Checked = True Then
            Me.rbOnReel.BackColor = Button1BackColorOn
            Me.rbOnReel.Font = FontWhenOn
            Me.rbOnReel.ForeColor = Button1ForeColorOn
            Me.rbOffReel.BackColor = Button2BackColorOff
            Me.rbOffReel.Font = FontWhenOff
            Me.rbOffReel.ForeColor = Button2ForeColorOff

        Else
            Me.rbOnReel.BackColor = Button1BackColorOff
            Me.rbOnReel.Font = FontWhenOff
            Me.rbOnReel.ForeColor = Button1ForeColorOff
            Me.rbOffReel.BackColor = Button2BackColorOn
            Me.rbOffReel.Font = FontWhenOn
            Me.rbOffReel.ForeColor = Button2ForeColorOn
        End If

    End Sub
    ''' <summary>
    ''' A fixed display name used for the control in the layout toolbox.
    ''' </summary>
    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "ButtonCheckBox"
        End Get
    End Property
    Public ReadOnly Property version() As String
        Get
            Return cAppVersion
        End Get
    End Property
    ''' <summary>
    ''' The On button's Checked state is the stored value. If the buttons do not exist yet, the
    ''' getter catches the resulting exception and returns the Boolean default, False.
    ''' </summary>
    Public Property CheckedState() As Boolean

        Get
            Dim Bo As Boolean
            Try
                Bo = Me.rbOnReel.Checked
            Catch ex1 As Exception
            End Try
            Return Bo
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' Both buttons are set explicitly, so the pair stays opposite even when the value
                ' does not change and no CheckedChanged event fires.
                Me.rbOnReel.Checked = Value
                Me.rbOffReel.Checked = Not Value
                If Me.rbOnReel.Checked = True Then
                    Me.rbOnReel.BackColor = Button1BackColorOn
                    Me.rbOnReel.Font = FontWhenOn
                    Me.rbOnReel.ForeColor = Button1ForeColorOn
                    Me.rbOffReel.BackColor = Button2BackColorOff
                    Me.rbOffReel.Font = FontWhenOff
                    Me.rbOffReel.ForeColor = Button2ForeColorOff

                Else
                    Me.rbOnReel.BackColor = Button1BackColorOff
                    Me.rbOnReel.Font = FontWhenOff
                    Me.rbOnReel.ForeColor = Button1ForeColorOff
                    Me.rbOffReel.BackColor = Button2BackColorOn
                    Me.rbOffReel.Font = FontWhenOn
                    Me.rbOffReel.ForeColor = Button2ForeColorOn
                End If
            Catch ex As Exception
            End Try
        End Set
    End Property


    Private _LayoutType As MyControlDesigner.LayoutType

    ''' <summary>
    ''' Hidden from the property grid, this value chooses which of the three list types OnConnected
    ''' binds to.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property LayoutType() As MyControlDesigner.LayoutType
        Get
            Return _LayoutType
        End Get
        Set(ByVal Value As MyControlDesigner.LayoutType)
            _LayoutType = Value
        End Set
    End Property


    Private Sub InitializeComponent()
        Try
            rbOff.Visible = False
            rbOn.Visible = False
            GroupBox1.Visible = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Discards the current panel and buttons and builds fresh ones that size themselves from the
    ''' control's current size and style. Callers must set CheckedState afterwards to apply the
    ''' record's value and colors.
    ''' </summary>
    Private Sub UpdateComponent()

        ' Layout is suspended while controls are removed and added, so the control is not laid out
        ' again part-way through the rebuild.
        Me.SuspendLayout()


        Try
            Me.Controls.Remove(Me.Panel1)
            Me.Controls.Remove(Me.rbOnReel)
            Me.Controls.Remove(Me.rbOffReel)
            ' Disposing the panel also disposes the old radio buttons inside it, and any failure
            ' during this teardown is ignored.
            If Me.Panel1 Is Nothing = False Then Me.Panel1.Dispose()
        Catch

        End Try


        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rbOnReel = New System.Windows.Forms.RadioButton()
        Me.rbOffReel = New System.Windows.Forms.RadioButton()


        ' Sizes are taken from the control's size at the moment of the rebuild.
        Me.Panel1.Size = Me.Size


        Me.rbOnReel.Appearance = System.Windows.Forms.Appearance.Button

        ' On is checked before the Toggle handler is attached, so this assignment does not restyle
        ' anything.
        Me.rbOnReel.Checked = True

        Me.rbOnReel.Name = "rbOn"
        Me.rbOnReel.Text = TextButton1


        Me.rbOnReel.TextAlign = ButtonsTextAlignment


        Me.Panel1.Controls.Add(Me.rbOnReel)


        Me.rbOffReel.Appearance = System.Windows.Forms.Appearance.Button

        Me.rbOffReel.Name = "rbOff"
        Me.rbOffReel.Text = TextButton2


        Me.rbOffReel.TextAlign = ButtonsTextAlignment


        Me.Panel1.Controls.Add(Me.rbOffReel)


        ' Horizontal places the buttons side by side, and Vertical stacks them with On on top.
        Select Case Style

            Case ToggleButton.StyleType.Horizontal

                Me.rbOnReel.Location = New System.Drawing.Point(0, 0)

                ' The On button takes the lower half and the Off button the rest, so with Width 101
                ' they are 50 and 51 wide and cover the whole control.
                Me.rbOnReel.Size = New System.Drawing.Size(Me.Width \ 2, Me.Height)

                Me.rbOffReel.Location = New System.Drawing.Point(Me.Width \ 2, 0)

                Me.rbOffReel.Size = New System.Drawing.Size(Me.Width - Me.Width \ 2, Me.Height)

                Exit Select
            Case ToggleButton.StyleType.Vertical


                Me.rbOnReel.Location = New System.Drawing.Point(0, 0)

                ' The same halving applies here, using Height.
                Me.rbOnReel.Size = New System.Drawing.Size(Me.Width, Me.Height \ 2)

                Me.rbOffReel.Location = New System.Drawing.Point(0, Me.Height \ 2)

                Me.rbOffReel.Size = New System.Drawing.Size(Me.Width, Me.Height - Me.Height \ 2)

                Exit Select

        End Select


        Me.Controls.Add(Me.Panel1)


        Me.Name = "ToggleButton"

        ' The handlers are attached after all properties are set, so building the buttons raises
        ' none of them.
        AddHandler Me.rbOnReel.CheckedChanged, AddressOf Me.Toggle
        AddHandler Me.rbOnReel.MouseDown, AddressOf Me.ContactButtonCheckBox_MouseDown
        AddHandler Me.rbOffReel.MouseDown, AddressOf Me.ContactButtonCheckBox_MouseDown

        Me.ResumeLayout(False)


    End Sub

    ''' <summary>
    ''' Keeps width and height at 4 or more, so each half made by UpdateComponent is at least 2
    ''' pixels; for example, a requested width of 1 becomes 4 and is split 2 and 2.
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

    Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The previous menu is disposed before a new one is built, so repeated right clicks do not
        ' leave old menus behind.
        If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
        ContextMenu1 = New System.Windows.Forms.ContextMenu
        mnuSep = New System.Windows.Forms.MenuItem
        mnuAbout = New System.Windows.Forms.MenuItem
        mnuManual = New System.Windows.Forms.MenuItem

        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuManual, Me.mnuSep, Me.mnuAbout})


        Me.mnuManual.Index = 0
        Me.mnuManual.Text = "User's manual"

        Me.mnuSep.Index = 1
        ' A menu item whose text is "-" is drawn as a separator line.
        Me.mnuSep.Text = "-"

        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About..."

        AddHandler mnuManual.Click, AddressOf Me.ShowManual

        AddHandler mnuAbout.Click, AddressOf Me.Register

        ' The menu opens at the mouse position relative to the control that was clicked, which can
        ' be the control itself or either radio button.
        Me.ContextMenu1.Show(CType(sender, Control), New Point(e.X, e.Y))
    End Sub

    ''' <summary>
    ''' Opens the manual file from the application folder with the program associated with that file
    ''' type, and shows an error box on any failure.
    ''' </summary>
    Private Sub ShowManual(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            System.Diagnostics.Process.Start(cAppPath & "\" & "Manual_GeneralPack2006.pdf")
        Catch ex As Exception
            MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the About and registration dialog. Afterwards it reacts only to the case where the
    ''' add-on was unregistered before the dialog and OK was pressed.
    ''' </summary>
    Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)


        If CurrentStatus = Status.NotChecked Then
            CurrentStatus = GetStatus()
        End If

        ' The registration state from before the dialog is kept, so the success message appears
        ' only when this dialog actually changes an unregistered copy to registered.
        Dim OldState As Boolean = ExpReg.Registered

        bAlreadyDisplayed = True
        Lock = New clsLock(cAppName, cSoftwareCode)
        ' The remaining trial days are the allowed days minus the days used; for example, 30
        ' allowed and 32 used gives -2.
        Dim DaysRemain As Integer = cTrialDays - Lock.UsedDays
        Dim frmReg As New FormAboutReg(cAppName, cAppVersion, ExpReg, DaysRemain, CurrentStatus)
        Select Case frmReg.ShowDialog
            Case DialogResult.OK
                If OldState = False Then
                    If ExpReg.Registered = True Then
                        MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart ACT! and enjoy your newly registered add-on!")
                        ' A successful code is stored under the current user's registry key, with
                        ' the user name as the value name, so that GetStatus can read it back
                        ' later.
                        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ' An invalid code is cleared, so the registration object does not keep it.
                        ExpReg.RegCode = ""
                    End If
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Works out the status from the registration data and the trial counter. If the database path
    ''' is empty, the function ends without a Return and so yields the default value, NotChecked,
    ''' which makes the next click check again.
    ''' </summary>
    Private Function GetStatus() As Status

        Call Initialize_DBData()

        If sDatabasePath = "" Then
        Else
            ' The stored code is looked up under the current user name in the registry, matching
            ' the way Register saves it.
            ExpReg.Username = sCurrentUserName
            Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
            ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username))

            ' Serial-number registration takes priority when it applies; otherwise the stored user
            ' code decides.
            If clsRegBySerialNumber.isRegBySerial() = True Then
                bRegistered = clsRegBySerialNumber.Registered()
            Else
                bRegistered = ExpReg.Registered
            End If

            Lock = New clsLock(cAppName, cSoftwareCode)
            Dim DaysRemain As Integer = cTrialDays - Lock.UsedDays
            ' A registered copy is always OK. An unregistered copy stays OK while the remaining
            ' days are 0 or more, so 30 allowed and 30 used is still OK, but 31 used is not.
            If bRegistered = True Or DaysRemain >= 0 Then
                Return Status.OK
            Else
                Return Status.NotOK
            End If
        End If
    End Function

    ''' <summary>
    ''' Shared by both radio buttons. A right click opens the menu. Any other button checks the
    ''' status once and opens the registration dialog while the status is NotOK.
    ''' </summary>
    Private Sub ContactButtonCheckBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            ShowMenu(sender, e)
        Else
            If CurrentStatus = Status.NotChecked Then
                CurrentStatus = GetStatus()
            End If
            If CurrentStatus = Status.NotOK Then
                Register(sender, e)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Moves the Connected subscription from the old component to the new one, so OnConnected runs
    ''' only for the component currently assigned. Assigning Nothing just detaches.
    ''' </summary>
    Public Property ContactListComponent() As Act.Framework.ComponentModel.ContactListComponent Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactListComponent
        Get
            Return cList
        End Get
        Set(ByVal Value As Act.Framework.ComponentModel.ContactListComponent)
            If cList Is Nothing = False Then
                RemoveHandler cList.Connected, AddressOf Me.OnConnected
            End If

            cList = Value

            If cList Is Nothing = False Then
                AddHandler cList.Connected, AddressOf Me.OnConnected
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the shared descriptor only when it is a contact descriptor. The setter ignores
    ''' Nothing and other types, because TypeOf is False for them; a valid descriptor also sets the
    ''' control's Text.
    ''' </summary>
    Public Property ContactFieldDescriptor() As Act.Framework.Contacts.ContactFieldDescriptor Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactFieldDescriptor
        Get
            If TypeOf _Field Is Act.Framework.Contacts.ContactFieldDescriptor Then
                Return CType(_Field, Act.Framework.Contacts.ContactFieldDescriptor)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Act.Framework.Contacts.ContactFieldDescriptor)
            If TypeOf Value Is Act.Framework.Contacts.ContactFieldDescriptor Then
                Me.Text = Value.ToString
                _Field = Value
            End If
        End Set
    End Property

    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IContactFieldBoundControl.GetFieldTypeFilter

    End Function

    ''' <summary>
    ''' Writes CheckedState back into the current record of the list chosen by LayoutType, and
    ''' ignores any error raised while setting the value. Nothing is written until OnConnected has
    ''' created Manager.
    ''' </summary>
    Public Sub UpdateValue() Implements Act.Framework.ComponentModel.IUpdateableComponent.UpdateValue


        If Manager Is Nothing = False Then
            Select Case LayoutType
                Case MyControlDesigner.LayoutType.Contact

                    Dim c As Contact = CType(Manager.Current, Contact)
                    If _Field Is Nothing = False Then
                        Try
                            _Field.SetValue(c, CheckedState)
                        Catch ex As Exception
                        End Try
                    End If
                Case MyControlDesigner.LayoutType.Company
                    Dim c As Companies.Company = CType(Manager.Current, Companies.Company)
                    If _Field Is Nothing = False Then
                        Try
                            _Field.SetValue(c, CheckedState)
                        Catch ex As Exception
                        End Try
                    End If
                Case MyControlDesigner.LayoutType.Group
                    Dim c As Group = CType(Manager.Current, Group)
                    If _Field Is Nothing = False Then
                        Try
                            _Field.SetValue(c, CheckedState)
                        Catch ex As Exception
                        End Try
                    End If

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Works like ContactFieldDescriptor for company descriptors and shares the same _Field, so
    ''' setting it replaces any contact or group field.
    ''' </summary>
    Public Property CompanyFieldDescriptor() As Act.Framework.Companies.CompanyFieldDescriptor Implements Act.Framework.ComponentModel.ICompanyFieldBoundControl.CompanyFieldDescriptor
        Get
            If TypeOf _Field Is Act.Framework.Companies.CompanyFieldDescriptor Then
                Return CType(_Field, Act.Framework.Companies.CompanyFieldDescriptor)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Act.Framework.Companies.CompanyFieldDescriptor)
            If TypeOf Value Is Act.Framework.Companies.CompanyFieldDescriptor Then
                Me.Text = Value.ToString
                _Field = Value
            End If
        End Set
    End Property

    Public Function GetFieldTypeFilter1() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.ICompanyFieldBoundControl.GetFieldTypeFilter

    End Function


    ''' <summary>
    ''' Works like ContactListComponent: it moves the Connected subscription to the new company list
    ''' component.
    ''' </summary>
    Public Property CompanyListComponent() As Act.Framework.ComponentModel.CompanyListComponent Implements Act.Framework.ComponentModel.ICompanyFieldBoundControl.CompanyListComponent
        Get
            Return cpyList
        End Get
        Set(ByVal Value As Act.Framework.ComponentModel.CompanyListComponent)
            If Me.cpyList Is Nothing = False Then
                RemoveHandler cpyList.Connected, AddressOf Me.OnConnected
            End If

            Me.cpyList = Value

            If Me.cpyList Is Nothing = False Then
                AddHandler cpyList.Connected, AddressOf Me.OnConnected
            End If
        End Set

    End Property

    Public Function GetFieldTypeFilter2() As Act.Framework.Database.FieldDataType() Implements IGroupFieldBoundControl.GetFieldTypeFilter

    End Function

    ''' <summary>
    ''' Works like ContactFieldDescriptor for group descriptors and shares the same _Field.
    ''' </summary>
    Public Property GroupFieldDescriptor() As Act.Framework.Groups.GroupFieldDescriptor Implements IGroupFieldBoundControl.GroupFieldDescriptor
        Get
            If TypeOf _Field Is Act.Framework.Groups.GroupFieldDescriptor Then
                Return CType(_Field, Act.Framework.Groups.GroupFieldDescriptor)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Act.Framework.Groups.GroupFieldDescriptor)
            If TypeOf Value Is Act.Framework.Groups.GroupFieldDescriptor Then
                Me.Text = Value.ToString
                _Field = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Works like ContactListComponent: it moves the Connected subscription to the new group list
    ''' component.
    ''' </summary>
    Public Property GroupListComponent() As Act.Framework.ComponentModel.GroupListComponent Implements IGroupFieldBoundControl.GroupListComponent
        Get
            Return gList
        End Get
        Set(ByVal Value As Act.Framework.ComponentModel.GroupListComponent)
            If Me.gList Is Nothing = False Then
                RemoveHandler gList.Connected, AddressOf Me.OnConnected
            End If

            Me.gList = Value

            If Me.gList Is Nothing = False Then
                AddHandler gList.Connected, AddressOf Me.OnConnected
            End If
        End Set
    End Property

End Class

End Namespace
