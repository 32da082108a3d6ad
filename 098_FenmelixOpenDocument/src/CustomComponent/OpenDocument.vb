' Provides a button control for ACT! layouts, together with the designer class that sets it up
' when it is placed on a layout. When the designer sets component defaults, it works out whether
' the layout is a contact, company or group layout. It does this from the picklist controls in the
' layout's container, or by asking the user. It then lets the user pick a field, which is stored
' in the control's one shared descriptor. At run time, assigning a list component hooks its
' Connected event, so OnConnected can fetch a CurrencyManager for that list. A right-click opens a
' menu for the manual and for the About/registration dialog. That dialog works out the
' registration status lazily through GetStatus, which checks serial registration, a code stored in
' the registry and the trial lock.
Imports System
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Diagnostics

Imports Microsoft.Win32

Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups

Imports Act.Shared.ComponentModel

Imports System.Drawing
Imports System.Drawing.Drawing2D


Namespace CustomComponent
''' <summary>
''' Designer for OpenDocument: it trims the property grid and runs the field-selection dialogs when
''' the component is given its defaults.
''' </summary>
Public Class MyControlDesigner
    Inherits LayoutControlDesigner

    Public Overrides Sub OnSetComponentDefaults()
        MyBase.OnSetComponentDefaults()

        ' Field selection runs here, so a newly placed control is bound to a field straight away
        ' rather than waiting for later property edits.
        SelectField()

    End Sub

    ''' <summary>
    ''' Unknown is what GetTypeOfLayout returns when no picklist control is found, and it is the
    ''' case that makes SelectField ask the user for the layout kind.
    ''' </summary>
    Enum LayoutType
        Unknown
        Contact
        Company
        Group
    End Enum

    ''' <summary>
    ''' Removes these entries from the properties shown for the control; the three list-component
    ''' properties still exist on the control through its field-bound interfaces and are only hidden
    ''' from the grid.
    ''' </summary>
    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
        properties.Remove("ImageList")
        properties.Remove("ImageIndex")
        properties.Remove("AllowDrop")
        properties.Remove("ContextMenu")
        properties.Remove("DialogResult")
        properties.Remove("Modifiers")
        properties.Remove("CausesValidation")
        properties.Remove("Anchor")
        properties.Remove("Dock")

        properties.Remove("ContactListComponent")
        properties.Remove("CompanyListComponent")
        properties.Remove("GroupListComponent")

        MyBase.PreFilterProperties(properties)
    End Sub


    ''' <summary>
    ''' Opens an ActFramework session in ACTFM for the length of the dialogs, settles the layout
    ''' type, shows the field picker and stores the chosen field. It then logs off and clears ACTFM,
    ''' so the session never outlives this call.
    ''' </summary>
    Private Sub SelectField()

        Dim frmF As FrmFields
        Dim frmLType As frmChooseLayoutType

        ACTFM = New ActFramework()

        Dim myControl As OpenDocument = CType(Control, OpenDocument)

        myControl.LayoutType = GetTypeOfLayout()
        ' Only falls back to asking the user when no picklist control identified the layout.
        If myControl.LayoutType = LayoutType.Unknown Then
            frmLType = New frmChooseLayoutType()
            frmLType.ShowDialog()
            myControl.LayoutType = frmLType.Returned
            frmLType.Dispose()
        End If

        frmF = New FrmFields(myControl.LayoutType)

        ' The database data is loaded only when sDatabasePath is still empty; once it holds a
        ' value, this step is skipped.
        If sDatabasePath = "" Then
            Initialize_DBData()
        End If

        If frmF.ShowDialog() = DialogResult.OK Then
            ' Writes the chosen field through the interface that matches the layout type; an
            ' Unknown type matches no case, so nothing is stored.
            Select Case myControl.LayoutType
                Case CustomComponent.MyControlDesigner.LayoutType.Contact
                    Dim contactField As IContactFieldBoundControl = CType(Control, IContactFieldBoundControl)
                    contactField.ContactFieldDescriptor = frmF.ReturnedField
                Case CustomComponent.MyControlDesigner.LayoutType.Company
                    Dim companyField As ICompanyFieldBoundControl = CType(Control, ICompanyFieldBoundControl)
                    companyField.CompanyFieldDescriptor = frmF.ReturnedField
                Case CustomComponent.MyControlDesigner.LayoutType.Group
                    Dim GroupField As IGroupFieldBoundControl = CType(Control, IGroupFieldBoundControl)
                    GroupField.GroupFieldDescriptor = frmF.ReturnedField
            End Select

        End If
        frmF.Dispose()

        ' Logging off happens whether the field dialog returned OK or not.
        ACTFM.LogOff()
        ACTFM = Nothing
    End Sub

    ''' <summary>
    ''' Walks the components in the designer container and compares each lower-cased full type name
    ''' with the three picklist control types. The first match wins. For example, if the component
    ''' at index 0 is a GroupPicklistControl, Group is returned before any later contact picklist is
    ''' looked at.
    ''' </summary>
    Private Function GetTypeOfLayout() As LayoutType
        Dim i As Integer
        Dim lComposant As Object
        For i = 0 To Component.Site.Container.Components.Count - 1
            lComposant = Component.Site.Container.Components.Item(i)

            If lComposant.GetType().ToString().ToLower() = "act.ui.picklist.nupicklistcontrol" Then
                Return LayoutType.Contact
            End If

            If lComposant.GetType().ToString().ToLower() = "act.ui.picklist.grouppicklistcontrol" Then
                Return LayoutType.Group
            End If

            If lComposant.GetType().ToString().ToLower() = "act.ui.picklist.companypicklistcontrol" Then
                Return LayoutType.Company
            End If

        Next
        Return LayoutType.Unknown
    End Function

End Class


<LayoutToolboxItemFriendlyName, CustomControl(True), Designer(GetType(CustomComponent.MyControlDesigner)), ToolboxItemFilter("Standard")> _
Partial Public Class OpenDocument
    Inherits Button
    Implements IContactFieldBoundControl, ICompanyFieldBoundControl, IGroupFieldBoundControl, IUpdateableComponent

#Region " Constructor "
    ''' <summary>
    ''' Click is wired here with AddHandler instead of a Handles clause.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        AddHandler Me.Click, AddressOf Button_Click
    End Sub

#End Region
#Region " Propriétés et Variables Membres "

    ''' <summary>
    ''' Only the list that matches LayoutType is read by OnConnected; each setter moves the
    ''' Connected handler when its list is replaced.
    ''' </summary>
    Private cList As ContactListComponent
    Private cpyList As CompanyListComponent
    Private gList As GroupListComponent
    ''' <summary>
    ''' Stays Nothing until OnConnected succeeds for the current layout type.
    ''' </summary>
    Private Manager As CurrencyManager

    ''' <summary>
    ''' Backing store shared by the contact, company and group descriptor properties; each getter
    ''' returns Nothing when the stored descriptor is of another kind.
    ''' </summary>
    Private _Field As DBFieldDescriptor

    ''' <summary>
    ''' Backing fields for DefaultFolder and DefaultExtension.
    ''' </summary>
    Private m_Path As String
    Private m_Ext As String
    Private m_FileName As String
    Private DBPath As String
    Private DBIndex As Integer
    Private bRegistered As Boolean
    Private Lock As clsLock
    ''' <summary>
    ''' Starts as NotChecked, the enum's zero value, so Register calls GetStatus only the first time
    ''' the About dialog is opened.
    ''' </summary>
    Private CurrentStatus As Status
    ''' <summary>
    ''' Set by Register each time it gets past the serial-registration check.
    ''' </summary>
    Private bAlreadyDisplayed As Boolean = False

    Public Enum Status
        NotChecked
        OK
        NotOK
    End Enum

    <Description("(Optional) Folder where program or file to launch is located."), Editor(GetType(System.Windows.Forms.Design.FolderNameEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property DefaultFolder() As String
        Get
            Return m_Path
        End Get
        Set(ByVal Value As String)
            m_Path = Value
        End Set
    End Property

    <Description("(Optional) Default extension used when document has no extension.")> _
    Public Property DefaultExtension() As String
        Get
            Return m_Ext
        End Get
        Set(ByVal Value As String)
            m_Ext = Value
        End Set
    End Property

    ''' <summary>
    ''' Written by the designer's SelectField; OnConnected uses it to choose which list to bind to.
    ''' </summary>
    <Browsable(False)> _
    Public Property LayoutType() As CustomComponent.MyControlDesigner.LayoutType


#End Region

    ''' <summary>
    ''' Runs when the current list component raises Connected. It takes the list matching LayoutType
    ''' and asks BindingContext for its CurrencyManager. Any exception, such as the matching list
    ''' component being Nothing, is swallowed, and Manager keeps its previous value.
    ''' </summary>
    Private Sub OnConnected()
        Select Case LayoutType
            Case MyControlDesigner.LayoutType.Contact
                Try
                    Dim dataSource As ContactList
                    dataSource = cList.ContactList
                    Manager = CType(Me.BindingContext(dataSource), CurrencyManager)
                Catch ex As Exception

                End Try
            Case MyControlDesigner.LayoutType.Company
                Try
                    Dim dataSource As CompanyList
                    dataSource = cpyList.CompanyList
                    Manager = CType(Me.BindingContext(dataSource), CurrencyManager)
                Catch ex As Exception

                End Try
            Case MyControlDesigner.LayoutType.Group
                Try
                    Dim dataSource As GroupList
                    dataSource = gList.GroupList
                    Manager = CType(Me.BindingContext(dataSource), CurrencyManager)
                Catch ex As Exception

                End Try
        End Select
    End Sub

#Region " OnClick "

    ''' <summary>
    ''' Opens the folder through the shell only when it exists. The DirectoryInfo constructor throws
    ''' on malformed paths, which is reported and ends the method before Exists is read.
    ''' </summary>
    Private Sub Try_Directory(ByVal sFileName As String)
        Dim sFolderInfo As IO.DirectoryInfo

        Try
            sFolderInfo = New IO.DirectoryInfo(sFileName)
        Catch Excpt As Exception
            MsgBox("Unable to create Directory Info")
            Exit Sub
        End Try

        If sFolderInfo.Exists Then
            Try
                Process.Start(sFileName)
            Catch Excpt As Exception
                MsgBox("Unable to open the specified folder")
            End Try
        Else
            MessageBox.Show("Unable to find the specified folder: " & sFileName & ". ", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

#End Region

#Region " Menu surgissant "

    Private Sub OpenDocument_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Only the right button opens the menu; other buttons fall through to normal button
        ' behaviour.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ShowMenu(sender, e)
        End If
    End Sub

#End Region

#Region " Forcing BOUNDS for DESIGNER "

    ''' <summary>
    ''' Clamps each dimension to a minimum of 4 pixels before it reaches the base class; for
    ''' example, a requested width of 2 becomes 4, while the position is passed on unchanged.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
        If width < 4 Then
            width = 4
        End If
        If height < 4 Then
            height = 4
        End If
        MyBase.SetBoundsCore(x, y, width, height, _
          specified)
    End Sub

#End Region


    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Disposes the previous menu and builds a fresh one on every right-click. Because handlers are
    ''' attached only to the new items, clicks never fire twice. The menu opens at the mouse
    ''' position in this control's coordinates.
    ''' </summary>
    Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuSep = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuManual = New System.Windows.Forms.MenuItem
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuManual, Me.mnuSep, Me.mnuAbout})
        Me.mnuManual.Index = 0
        Me.mnuManual.Text = "User's manual"
        Me.mnuSep.Index = 1
        ' A MenuItem whose text is a single hyphen is drawn as a separator line.
        Me.mnuSep.Text = "-"
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About..."
        AddHandler Me.mnuManual.Click, AddressOf Me.ShowManual
        AddHandler Me.mnuAbout.Click, AddressOf Me.Register
        Me.ContextMenu1.Show(Me, New System.Drawing.Point(e.X, e.Y))
    End Sub

#Region " Manual "

    ''' <summary>
    ''' The manual is looked for under cAppPath; a missing file and a missing viewer both end in the
    ''' same error message.
    ''' </summary>
    Private Sub ShowManual(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Process.Start(cAppPath & "\Manual_GeneralPack2006.pdf")
        Catch ex As Exception
            MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region " Registering "

    ''' <summary>
    ''' Shows the About/registration dialog. Serial-number registration takes priority: it shows the
    ''' serial variant of the dialog and stops. Otherwise, when not registered, the remaining trial
    ''' days are computed for display. If the dialog returns OK and a code that was not valid before
    ''' now validates, the code is saved under the Registration subkey of cAppKey, with the user
    ''' name as the value name.
    ''' </summary>
    Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As FormAboutReg
        Dim bIsRegistered As Boolean
        Dim iDaysLeft As Integer

        If CurrentStatus = Status.NotChecked Then
            CurrentStatus = GetStatus()
        End If

        If clsLanlerex.isRegBySerial Then
            frm = New FormAboutReg(cAppName, cAppVersion, clsLanlerex.SerialNumber(cPluginKey))
            frm.ShowDialog()
            Exit Sub
        End If

        bIsRegistered = ExpReg.Registered
        Me.bAlreadyDisplayed = True
        If bIsRegistered = False Then
            ' The clsLock constructor can throw RegistrationException; it is not caught here.
            Lock = New clsLock(cAppName, cSoftwareCode)
            ' Days left are the trial length minus the days counted by the lock; for example, if
            ' cTrialDays were 30 and UsedDays 12, this would give 18, and it can go below zero
            ' once the trial is over.
            iDaysLeft = cTrialDays - Lock.UsedDays
        End If

        frm = New FormAboutReg(cAppName, cAppVersion, ExpReg, iDaysLeft, CurrentStatus)

        If frm.ShowDialog() = DialogResult.OK Then
            If bIsRegistered = False Then
                If ExpReg.Registered Then
                    MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart ACT! and enjoy your newly registered add-on!")
                    Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Clears the rejected code so that it is not kept on ExpReg.
                    ExpReg.RegCode = ""
                End If
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Works out the registration status in a fixed order: a valid serial registration returns OK
    ''' at once. If sDatabasePath is empty, s is returned unassigned, which is the NotChecked value.
    ''' Otherwise the code stored for the current user is loaded and checked. An unregistered user
    ''' stays OK while the remaining trial days are zero or more; for example, 30 used days out of
    ''' 30 gives 0 and is still OK.
    ''' </summary>
    Private Function GetStatus() As Status
        Dim s As Status
        Initialize_DBData()

        If clsLanlerex.isRegBySerial Then
            If clsLanlerex.Registered(cPluginKey) Then
                s = Status.OK

                Return s

            End If
        End If

        If sDatabasePath = "" Then

        Else
            ExpReg.Username = sCurrentUserName
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
            ' The stored code is read from the value named after the current user, which is the
            ' same layout that Register writes.
            ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username))

            If clsRegBySerialNumber.isRegBySerial Then
                bRegistered = clsRegBySerialNumber.Registered
            Else
                bRegistered = ExpReg.Registered
            End If

            If bRegistered Then
                s = Status.OK
            Else
                Lock = New clsLock(cAppName, cSoftwareCode)
                Dim iDaysLeft As Integer = cTrialDays - Lock.UsedDays
                If iDaysLeft >= 0 Then
                    s = Status.OK
                Else
                    s = Status.NotOK
                End If
            End If
        End If

        Return s
    End Function

#Region " ICONTACTFIELDBOUNDCONTROL "
    ''' <summary>
    ''' Moves the Connected handler from the old list to the new one, so only the current list can
    ''' trigger OnConnected; the company and group setters follow the same pattern.
    ''' </summary>
    Public Property ContactListComponent() As ContactListComponent Implements IContactFieldBoundControl.ContactListComponent
        Get
            Return cList
        End Get
        Set(ByVal Value As ContactListComponent)
            If Not (cList Is Nothing) Then

                RemoveHandler cList.Connected, AddressOf OnConnected

            End If
            cList = Value
            If Not (cList Is Nothing) Then

                AddHandler cList.Connected, AddressOf OnConnected

            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter returns Nothing unless _Field holds a contact descriptor. The setter ignores
    ''' Nothing, because TypeOf Nothing Is evaluates to False, so assigning Nothing never clears the
    ''' field.
    ''' </summary>
    Public Property ContactFieldDescriptor() As ContactFieldDescriptor Implements IContactFieldBoundControl.ContactFieldDescriptor
        Get
            Dim result As ContactFieldDescriptor
            If TypeOf _Field Is ContactFieldDescriptor Then
                result = CType(_Field, ContactFieldDescriptor)
            Else
            End If

            Return result
        End Get
        Set(ByVal Value As ContactFieldDescriptor)
            If TypeOf Value Is ContactFieldDescriptor Then
                _Field = Value
            Else

            End If
        End Set
    End Property

    Public Function GetFieldTypeFilter() As FieldDataType() Implements IContactFieldBoundControl.GetFieldTypeFilter

    End Function

    Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue
    End Sub
#End Region

#Region " ICOMPANYFIELDBOUNDCONTROL "

    ''' <summary>
    ''' Same rules as ContactFieldDescriptor, applied to company descriptors over the shared _Field.
    ''' </summary>
    Public Property CompanyFieldDescriptor() As CompanyFieldDescriptor Implements ICompanyFieldBoundControl.CompanyFieldDescriptor
        Get
            Dim result As CompanyFieldDescriptor
            If TypeOf _Field Is CompanyFieldDescriptor Then
                result = CType(_Field, CompanyFieldDescriptor)
            Else
            End If

            Return result
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            If TypeOf Value Is CompanyFieldDescriptor Then
                _Field = Value
            Else

            End If
        End Set
    End Property

    Public Function GetFieldTypeFilter1() As FieldDataType() Implements ICompanyFieldBoundControl.GetFieldTypeFilter

    End Function

    Public Property CompanyListComponent() As CompanyListComponent Implements ICompanyFieldBoundControl.CompanyListComponent
        Get
            Return cpyList
        End Get
        Set(ByVal Value As CompanyListComponent)
            If Not (cpyList Is Nothing) Then

                RemoveHandler cpyList.Connected, AddressOf OnConnected

            End If
            cpyList = Value
            If Not (cpyList Is Nothing) Then

                AddHandler cpyList.Connected, AddressOf OnConnected

            End If
        End Set
    End Property

#End Region

#Region " IGROUPFIELDBOUNDCONTROL "

    Public Function GetFieldTypeFilter2() As FieldDataType() Implements IGroupFieldBoundControl.GetFieldTypeFilter

    End Function

    ''' <summary>
    ''' Same rules as ContactFieldDescriptor, applied to group descriptors over the shared _Field.
    ''' </summary>
    Public Property GroupFieldDescriptor() As GroupFieldDescriptor Implements IGroupFieldBoundControl.GroupFieldDescriptor
        Get
            Dim result As GroupFieldDescriptor
            If TypeOf _Field Is GroupFieldDescriptor Then
                result = CType(_Field, GroupFieldDescriptor)
            Else
            End If

            Return result
        End Get
        Set(ByVal Value As GroupFieldDescriptor)
            If TypeOf Value Is GroupFieldDescriptor Then
                _Field = Value
            Else

            End If
        End Set
    End Property

    Public Property GroupListComponent() As GroupListComponent Implements IGroupFieldBoundControl.GroupListComponent
        Get
            Return gList
        End Get
        Set(ByVal Value As GroupListComponent)
            If Not (gList Is Nothing) Then

                RemoveHandler gList.Connected, AddressOf OnConnected

            End If
            gList = Value
            If Not (gList Is Nothing) Then

                AddHandler gList.Connected, AddressOf OnConnected

            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Fixed name under which the layout toolbox lists the control.
    ''' </summary>
    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "OpenDocument"
        End Get
    End Property

    ''' <summary>
    ''' Reports the application-wide cAppVersion, not a value kept per instance.
    ''' </summary>
    Public ReadOnly Property version() As String
        Get
            Return cAppVersion
        End Get
    End Property

End Class
End Namespace
