' Shows one field of the current Act contact, company or group record, and offers a help and
' registration menu. Setting a list component property subscribes OnConnected to that list's
' Connected event. OnConnected uses LayoutType to pick which list to follow, gets its
' CurrencyManager from BindingContext and hooks the matching ContactChanged, CompanyChanged or
' GroupChanged handler to PositionChanged. Each handler reads the value of the field held in
' _Field from the current record into FieldCurrentValue and then calls InitializeComponent. The
' three field-descriptor properties all share _Field. The registration dialog stores a valid code
' in the registry, and GetStatus reads it back to decide between registered and trial use.
Option Strict On

Imports Fenmelix.InformationBar.CustomComponent
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups

Namespace CustomComponent
''' <summary>
''' DesignerAttribute attaches MyControlDesigner on the design surface, and the Act.Shared
''' attributes mark the class as a tabbable custom control for the layout toolbox.
''' </summary>
<System.ComponentModel.DesignerAttribute(GetType(MyControlDesigner)), System.ComponentModel.ToolboxItemFilterAttribute("Standard"), Act.Shared.ComponentModel.TabableAttribute(True), Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute(), Act.Shared.ComponentModel.CustomControlAttribute(True)> _
Public Class InformationBar
    Inherits Fenmelix.InformationBar.InfoBarCtrl
    Implements Act.Framework.ComponentModel.IContactFieldBoundControl, Act.Framework.ComponentModel.ICompanyFieldBoundControl, Act.Framework.ComponentModel.IGroupFieldBoundControl, Act.Framework.ComponentModel.IUpdateableComponent

#Region " Private Variables "

    ''' <summary>
    ''' Each list setter moves the Connected subscription from the old component to the new one, so
    ''' OnConnected runs for whichever list is currently assigned.
    ''' </summary>
    Private cList As Act.Framework.ComponentModel.ContactListComponent
    Private cpyList As Act.Framework.ComponentModel.CompanyListComponent
    Private gList As Act.Framework.ComponentModel.GroupListComponent

    ''' <summary>
    ''' The manager is replaced on each OnConnected, and the old PositionChanged handler is detached
    ''' first so that one record move does not fire stacked handlers.
    ''' </summary>
    Private Manager As System.Windows.Forms.CurrencyManager
    ''' <summary>
    ''' Shared by the contact, company and group descriptor properties: the last matching assignment
    ''' wins, and each getter returns Nothing when _Field holds another kind.
    ''' </summary>
    Private _Field As Act.Framework.ComponentModel.DBFieldDescriptor

    Private m_Path As String
    Private m_FileName As String
    Private DBPath As String
    Private DBIndex As Integer
    ''' <summary>
    ''' Set by GetStatus from ExpReg.Registered.
    ''' </summary>
    Private bRegistered As Boolean

    ''' <summary>
    ''' Created in GetStatus only when unregistered; its constructor reads and stamps the trial
    ''' dates in the registry and can throw RegistrationException.
    ''' </summary>
    Private Lock As clsLock
#End Region

#Region " Special Things "
    ''' <summary>
    ''' NotChecked is 0, the default, so CurrentStatus starts unchecked until ShowRegWindow calls
    ''' GetStatus.
    ''' </summary>
    Private Enum Status
        NotChecked = 0
        OK = 1
        NotOK = 2
    End Enum
    ''' <summary>
    ''' Shadows hides any base member of the same name for callers that use this class.
    ''' </summary>
    Shared Shadows ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "InformationBar"
        End Get
    End Property

    ''' <summary>
    ''' Worked out once and then reused by later calls to ShowRegWindow.
    ''' </summary>
    Private CurrentStatus As Status

    Public ReadOnly Property Version() As String
        Get
            Version = cAppVersion
        End Get
    End Property

    ''' <summary>
    ''' Chooses which of the three lists and change handlers OnConnected wires up.
    ''' </summary>
    Private _LayoutType As MyControlDesigner.LayoutType

    ''' <summary>
    ''' Hidden from the property grid.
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

    ''' <summary>
    ''' Runs when the assigned list component raises Connected, which can happen more than once,
    ''' hence the handler swap in each branch.
    ''' </summary>
    Private Sub OnConnected()
        Select Case Me.LayoutType
            Case MyControlDesigner.LayoutType.Contact
                ' Binding happens only at run time and only when a binding context exists. And
                ' evaluates every operand, which is harmless here because none of them
                ' dereferences cList.
                If cList IsNot Nothing And (Not Me.BindingContext Is Nothing) And (Not Me.DesignMode) Then
                    Try
                        Dim clst As ContactList = cList.ContactList
                        If clst IsNot Nothing Then
                            If Me.Manager IsNot Nothing Then
                                RemoveHandler Me.Manager.PositionChanged, AddressOf ContactChanged
                            End If

                            ' BindingContext.Item returns the shared manager for this list, so the
                            ' control follows the same current record as other controls bound to
                            ' it.
                            Me.Manager = CType(Me.BindingContext.Item(clst), CurrencyManager)
                            AddHandler Me.Manager.PositionChanged, AddressOf ContactChanged
                            ' Called once by hand so the current record shows without waiting for
                            ' the first move.
                            ContactChanged(Nothing, Nothing)
                        End If
                    Catch ex As Exception
                        ' Any failure while binding hides the control instead of raising an error
                        ' into the host layout.
                        Me.Hide()
                    End Try
                End If
            ' Same steps as the contact case, using the company list and CompanyChanged.
            Case MyControlDesigner.LayoutType.Company
                If cpyList IsNot Nothing And (Not Me.BindingContext Is Nothing) And (Not Me.DesignMode) Then
                    Try
                        Dim clst As CompanyList = cpyList.CompanyList
                        If clst IsNot Nothing Then
                            If Me.Manager IsNot Nothing Then
                                RemoveHandler Me.Manager.PositionChanged, AddressOf CompanyChanged
                            End If

                            Me.Manager = CType(Me.BindingContext.Item(clst), CurrencyManager)
                            AddHandler Me.Manager.PositionChanged, AddressOf CompanyChanged
                            CompanyChanged(Nothing, Nothing)
                        End If
                    Catch ex As Exception
                        Me.Hide()
                    End Try
                End If
            ' Same steps again for the group list and GroupChanged.
            Case MyControlDesigner.LayoutType.Group
                If gList IsNot Nothing And (Not Me.BindingContext Is Nothing) And (Not Me.DesignMode) Then
                    Try
                        Dim glst As GroupList = gList.GroupList
                        If glst IsNot Nothing Then
                            If Me.Manager IsNot Nothing Then
                                RemoveHandler Me.Manager.PositionChanged, AddressOf GroupChanged
                            End If

                            Me.Manager = CType(Me.BindingContext.Item(glst), CurrencyManager)
                            AddHandler Me.Manager.PositionChanged, AddressOf GroupChanged
                            GroupChanged(Nothing, Nothing)
                        End If
                    Catch ex As Exception
                        Me.Hide()
                    End Try
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Text of the bound field for the current record; it is written before InitializeComponent
    ''' runs, so that call sees the new value.
    ''' </summary>
    Private FieldCurrentValue As String
    Private Sub ContactChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Skips an empty list (Count 0) or a manager with no current row (Position -1). For
        ' example, Count 5 and Position 2 read the record at index 2.
        If Manager.Count > 0 And Manager.Position > -1 Then
            Dim cont As Contact = CType(Manager.Current, Contact)
            If Not cont Is Nothing Then
                If Not Me._Field Is Nothing Then
                    Me.FieldCurrentValue = CStr(Me._Field.GetValue(cont))
                    ' Called again on every record change after FieldCurrentValue is set.
                    Me.InitializeComponent()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Company version of ContactChanged: same guards, and the current item is cast to Company.
    ''' </summary>
    Private Sub CompanyChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Manager.Count > 0 And Manager.Position > -1 Then
            Dim cpy As Company = CType(Manager.Current, Company)
            If Not cpy Is Nothing Then
                If Not Me._Field Is Nothing Then
                    Me.FieldCurrentValue = CStr(Me._Field.GetValue(cpy))
                    Me.InitializeComponent()

                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Group version of ContactChanged: same guards, and the current item is cast to Group.
    ''' </summary>
    Private Sub GroupChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Manager.Count > 0 And Manager.Position > -1 Then
            Dim grp As Group = CType(Manager.Current, Group)
            If Not grp Is Nothing Then
                If Not Me._Field Is Nothing Then
                    Me.FieldCurrentValue = CStr(Me._Field.GetValue(grp))
                    Me.InitializeComponent()
                End If
            End If
        End If
    End Sub

#End Region

#Region " Right Click Menu "

    ''' <summary>
    ''' Rebuilds the menu on each call and disposes the previous one, so the handlers attach only to
    ''' new items. The sender must be a Control because of the DirectCast, and e.X and e.Y place the
    ''' menu relative to it.
    ''' </summary>
    Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
        ContextMenu1 = New System.Windows.Forms.ContextMenu
        mnuSep = New System.Windows.Forms.MenuItem
        mnuAbout = New System.Windows.Forms.MenuItem
        mnuManual = New System.Windows.Forms.MenuItem

        ' AddRange order is manual, separator, about. The Index assignments below keep those same
        ' positions.
        ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuManual, mnuSep, mnuAbout})

        'Arranging the items
        mnuManual.Index = 0
        mnuManual.Text = "User's manual"
        mnuSep.Index = 1
        ' In WinForms, a menu item whose text is "-" is drawn as a separator line.
        mnuSep.Text = "-"
        mnuAbout.Index = 2
        mnuAbout.Text = "About..."

        'Handling the clicks
        AddHandler mnuManual.Click, AddressOf ShowManual
        ' "About..." opens the registration dialog through Register.
        AddHandler mnuAbout.Click, AddressOf Register
        ContextMenu1.Show(DirectCast(sender, Control), New Drawing.Point(e.X, e.Y))
    End Sub
#End Region


#Region " Manual and Register "

    ''' <summary>
    ''' Process.Start opens the PDF with its associated application. Any failure, such as a missing
    ''' file or no PDF handler, falls into the error message.
    ''' </summary>
    Private Sub ShowManual(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sPath As String
        sPath = cAppPath + "\Manual_Notifier2005.pdf"
        Try
            System.Diagnostics.Process.Start(sPath)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The registered state is captured before the dialog, so the success message appears only on a
    ''' change from unregistered to registered. A valid code is stored as a value named by
    ''' ExpReg.Username under cAppKey\Registration, which is where GetStatus reads it back.
    ''' </summary>
    Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim bWasRegistered As Boolean = ExpReg.Registered
        Dim m As New FormAboutReg(cAppName, cAppVersion, ExpReg, cTrialDays)
        If m.ShowDialog = DialogResult.OK Then


            If bWasRegistered = False Then 'Was unstered before
                If ExpReg.Registered = True Then 'Registration code is right
                    MessageBox.Show("Congratulations. You are now fully registered." + ControlChars.NewLine + "Please restart the program and enjoy it!")
                    'Set Registry Values
                    Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey + "\Registration")
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else 'Registration code is not valid
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Clamps every bounds change, designer resizing included, to at least 4 by 4. For example, a
    ''' request for 0 by 10 becomes 4 by 10.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
        If width < 4 Then width = 4
        If height < 4 Then height = 4
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    ''' <summary>
    ''' Same dialog flow as Register, but it first fills CurrentStatus if that has not yet been
    ''' checked.
    ''' </summary>
    Private Sub ShowRegWindow()
        If CurrentStatus = Status.NotChecked Then
            CurrentStatus = Me.GetStatus
        End If
        'Show the registration window
        Dim bWasRegistered As Boolean = ExpReg.Registered
        Dim m As New FormAboutReg(cAppName, cAppVersion, ExpReg, cTrialDays)
        m.ShowDialog()
        If m.DialogResult = DialogResult.OK Then

            If bWasRegistered = False Then 'Was unstered before
                If ExpReg.Registered = True Then 'Registration code is right
                    MessageBox.Show("Congratulations. You are now fully registered." + ControlChars.NewLine + "Please restart the program and enjoy it!")
                    'Set Registry Values
                    Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey + "\Registration")
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else 'Registration code is not valid
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Initialize_DBData must run first because it supplies sDatabasePath and sCurrentUserName. A
    ''' stored code that ExpReg accepts gives OK. Otherwise the trial is OK while UsedDays does not
    ''' exceed cTrialDays: with 30 trial days, 30 used gives 0 and OK, and 31 used gives -1 and
    ''' NotOK.
    ''' </summary>
    Private Function GetStatus() As Status
        Initialize_DBData()
        If sDatabasePath <> "" Then
            ExpReg.Username = sCurrentUserName
            Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey + "\Registration")
            'Check registration
            ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username))
            bRegistered = ExpReg.Registered
            If bRegistered Then
                Return Status.OK
            Else
                'Checking the beginning date & the number of days we're willing to run in trial mode
                Lock = New clsLock(cAppName, cSoftwareCode)
                Dim cound_days As Integer = cTrialDays - Lock.UsedDays
                If cound_days >= 0 Then
                    Return Status.OK
                Else
                    Return Status.NotOK
                End If
            End If
        Else
            ' Leaving without a return value yields the enum default, NotChecked, so a later
            ' ShowRegWindow call checks again.
            Exit Function
        End If
    End Function

    Private Sub UpdateField()


    End Sub

    Private Function GetControlIndex() As String
        Dim sTemp As String = Replace(Me.Name, "New ImageViewer", "")
    End Function

    ''' <summary>
    ''' Hides the control and ignores any exception from doing so.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.Hide()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each control is removed from Controls before it is disposed, and any exception is ignored.
    ''' </summary>
    Private Sub RemoveAllControls()
        Try

            Me.Controls.Remove(Me.InfoBar1)
            Me.Controls.Remove(Me.gbBottom)
            If Me.InfoBar1 IsNot Nothing Then Me.InfoBar1.Dispose()
            If Me.gbBottom IsNot Nothing Then Me.gbBottom.Dispose()
        Catch ex As Exception

        End Try
    End Sub

#Region " IDataBoundControl Members "

#Region " IContactFieldBoundControl "

    ''' <summary>
    ''' Assigning Nothing only detaches OnConnected from the old component. Assigning a new
    ''' component moves the subscription to it.
    ''' </summary>
    Public Property ContactListComponent() As Act.Framework.ComponentModel.ContactListComponent Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactListComponent
        Get
            Return Me.cList
        End Get
        Set(ByVal Value As Act.Framework.ComponentModel.ContactListComponent)
            If Me.cList Is Nothing = False Then
                RemoveHandler Me.cList.Connected, AddressOf OnConnected
            End If
            Me.cList = Value
            If Me.cList Is Nothing = False Then
                AddHandler Me.cList.Connected, AddressOf OnConnected
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores Nothing, because TypeOf on Nothing is False, so _Field keeps its old
    ''' value. A real descriptor also updates lblLayout with the field's text.
    ''' </summary>
    Public Property ContactFieldDescriptor() As Act.Framework.Contacts.ContactFieldDescriptor Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactFieldDescriptor
        Get
            If TypeOf Me._Field Is Act.Framework.Contacts.ContactFieldDescriptor Then
                Return CType(Me._Field, Act.Framework.Contacts.ContactFieldDescriptor)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Act.Framework.Contacts.ContactFieldDescriptor)
            If TypeOf Value Is Act.Framework.Contacts.ContactFieldDescriptor Then
                Me._Field = Value
                Me.lblLayout.Text = "InformationBar: " + Me._Field.ToString
            End If
        End Set
    End Property

    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IContactFieldBoundControl.GetFieldTypeFilter
    End Function

#End Region


#Region " ICompanyFieldBoundControl "

    Public Sub UpdateValue() Implements Act.Framework.ComponentModel.IUpdateableComponent.UpdateValue
    End Sub

    ''' <summary>
    ''' Same rules as ContactFieldDescriptor, but for company fields, and it shares the same _Field.
    ''' </summary>
    Public Property CompanyFieldDescriptor() As Act.Framework.Companies.CompanyFieldDescriptor Implements Act.Framework.ComponentModel.ICompanyFieldBoundControl.CompanyFieldDescriptor
        Get
            If TypeOf Me._Field Is Act.Framework.Companies.CompanyFieldDescriptor Then
                Return CType(Me._Field, Act.Framework.Companies.CompanyFieldDescriptor)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Act.Framework.Companies.CompanyFieldDescriptor)
            If TypeOf Value Is Act.Framework.Companies.CompanyFieldDescriptor Then
                Me._Field = Value
                Me.lblLayout.Text = "InformationBar: " + Me._Field.ToString
            End If
        End Set
    End Property

    Public Function GetFieldTypeFilter1() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.ICompanyFieldBoundControl.GetFieldTypeFilter

    End Function

    ''' <summary>
    ''' Moves the Connected subscription in the same way as ContactListComponent.
    ''' </summary>
    Public Property CompanyListComponent() As Act.Framework.ComponentModel.CompanyListComponent Implements Act.Framework.ComponentModel.ICompanyFieldBoundControl.CompanyListComponent
        Get
            Return Me.cpyList
        End Get
        Set(ByVal Value As Act.Framework.ComponentModel.CompanyListComponent)
            If Not Me.cpyList Is Nothing Then
                RemoveHandler Me.cpyList.Connected, AddressOf OnConnected
            End If

            Me.cpyList = value
            If Not Me.cpyList Is Nothing Then
                AddHandler Me.cpyList.Connected, AddressOf OnConnected
            End If
        End Set
    End Property

#End Region

#Region " GroupField "

    Public Function GetFieldTypeFilter2() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IGroupFieldBoundControl.GetFieldTypeFilter
    End Function

    ''' <summary>
    ''' Same rules as ContactFieldDescriptor, but for group fields.
    ''' </summary>
    Public Property GroupFieldDescriptor() As Act.Framework.Groups.GroupFieldDescriptor Implements Act.Framework.ComponentModel.IGroupFieldBoundControl.GroupFieldDescriptor
        Get
            If TypeOf Me._Field Is Act.Framework.Groups.GroupFieldDescriptor Then
                Return CType(Me._Field, Act.Framework.Groups.GroupFieldDescriptor)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Act.Framework.Groups.GroupFieldDescriptor)
            If TypeOf Value Is Act.Framework.Groups.GroupFieldDescriptor Then
                Me._Field = Value
                Me.lblLayout.Text = "InformationBar: " + Me._Field.ToString
            End If
        End Set
    End Property

    ''' <summary>
    ''' Moves the Connected subscription in the same way as ContactListComponent.
    ''' </summary>
    Public Property GroupListComponent() As Act.Framework.ComponentModel.GroupListComponent Implements Act.Framework.ComponentModel.IGroupFieldBoundControl.GroupListComponent
        Get
            Return Me.gList
        End Get
        Set(ByVal Value As Act.Framework.ComponentModel.GroupListComponent)
            If Me.gList Is Nothing = False Then
                RemoveHandler Me.gList.Connected, AddressOf OnConnected
            End If

            Me.gList = Value
            If Me.gList Is Nothing = False Then
                AddHandler Me.gList.Connected, AddressOf OnConnected
            End If
        End Set
    End Property

#End Region

#End Region

End Class
End Namespace
