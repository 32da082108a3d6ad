' A file-picker control for Act.Framework layouts that stores the chosen file's path in one
' contact, company or group field, with the default folder trimmed from it. Setting one of the
' list-component properties subscribes OnConnected to that list's Connected event. OnConnected
' then gets a CurrencyManager from the BindingContext and hooks the matching *Changed handler,
' which copies the field's value into FileName whenever the current record moves. A click checks
' the licence status through GetStatus and caches it in CurrentStatus; only an OK status lets the
' field be written, and any other status opens the same registration form as the right-click About
' item. LayoutType picks which of the three record kinds each branch uses, and _Field holds
' whichever descriptor was last assigned through a descriptor property.
Imports Act.Framework.ComponentModel
Imports Act.Framework.ComponentModel.Composition
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports Act.Framework
Imports Act.Framework.Database
Imports Act.Shared.ComponentModel
Imports Act.Shared.ComponentModel.Design
Imports Fenmelix.BrowseButton.CustomComponent.MyControlDesigner

Namespace CustomComponent

  ''' <summary>
  ''' The Designer attribute ties the control to MyControlDesigner, whose LayoutType enum is the
  ''' type of the LayoutType property below.
  ''' </summary>
  <CustomControlAttribute(True)> <System.ComponentModel.ToolboxItemFilterAttribute("Standard")> _
  <TabableAttribute(True)> _
  <LayoutToolboxItemFriendlyNameAttribute()> _
  <System.ComponentModel.Designer(GetType(MyControlDesigner))> _
  Public Class BrowseButton
    Inherits BrowseButtonCtl
    Implements IContactFieldBoundControl
    Implements ICompanyFieldBoundControl
    Implements IGroupFieldBoundControl
    Implements IUpdateableComponent

    ''' <summary>
    ''' Licence state cached in CurrentStatus. NotChecked is the default value, so the first click
    ''' or About request runs GetStatus and later calls reuse the stored result.
    ''' </summary>
    Enum Status
      NotChecked
      OK
      NotOK
    End Enum

    ''' <summary>
    ''' These menu fields are replaced with new instances on every right-click by ShowMenu.
    ''' </summary>
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuManual As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' The three list components arrive through the interface properties; OnConnected reads only
    ''' the one that matches LayoutType.
    ''' </summary>
    Private cList As ContactListComponent
    Private cpyList As CompanyListComponent
    Private gList As GroupListComponent
    ''' <summary>
    ''' Shared by Button_Click and the *Changed handlers. It stays Nothing until OnConnected binds
    ''' successfully, which is why Button_Click tests it before use.
    ''' </summary>
    Private Manager As CurrencyManager
    Private m_FileName As String
    Private m_Text As String
    Dim DBPath As String
    Dim DBIndex As Integer
    ''' <summary>
    ''' GetStatus writes this field, but Register declares a local of the same name, so Register
    ''' never touches this field.
    ''' </summary>
    Dim bRegistered As Boolean
    ''' <summary>
    ''' Recreated whenever trial days are needed. Constructing a clsLock also rewrites the stored
    ''' last-run date and can throw RegistrationException.
    ''' </summary>
    Dim Lock As clsLock
    Dim CurrentStatus As Status
    Dim IsDirty As Boolean = False
    Dim bAlreadyDisplayed As Boolean = False

    ''' <summary>
    ''' Routes the inner Button1's click and mouse-down to this control's handlers, and only does so
    ''' outside design mode.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      If Not MyBase.DesignMode Then
        AddHandler Button1.Click, AddressOf Button_Click
        AddHandler Button1.MouseDown, AddressOf Button_MouseDown
      End If
    End Sub

    ''' <summary>
    ''' Writes the picked file into the bound field of the current record, or asks for registration
    ''' when the licence status is not OK.
    ''' </summary>
    Public Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim f As System.IO.FileInfo
      Dim sFile As String
      ' Status is computed once and then reused; Register can also fill it in first.
      If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()
      If CurrentStatus = Status.OK Then
        ' A bound manager with at least one row and a current position is required; Position -1
        ' means there is no current record, so nothing is written.
        If Not Manager Is Nothing AndAlso (Manager.Count > 0 And Manager.Position > -1) Then
          Select Case LayoutType
            Case LayoutType.Contact
              Dim c As Contact = CType(Manager.Current, Contact)
              If Not c Is Nothing Then
                ' The field changes only when OpenIt returns OK; cancelling the dialog leaves the
                ' record untouched.
                If OpenIt() = DialogResult.OK Then
                  sFile = MyBase.FileName
                  ' Example: DefaultFolder "C:\Docs" with separator "\" becomes "C:\Docs\" (this
                  ' base property stays changed), and a pick of "C:\Docs\a\b.pdf" is stored as
                  ' "a\b.pdf".
                  If MyBase.DefaultFolder <> "" Then
                    If Strings.Right(MyBase.DefaultFolder, 1) <> (GetFolderSeparator(MyBase.DefaultFolder)) Then
                      MyBase.DefaultFolder = MyBase.DefaultFolder & CStr(GetFolderSeparator(MyBase.DefaultFolder))

                    End If
                    ' InStr finds the folder text anywhere in the path, ignoring case, and Replace
                    ' with count -1 removes every occurrence, not just a leading one.
                    If InStr(sFile, MyBase.DefaultFolder, CompareMethod.Text) > 0 Then
                      sFile = Replace(sFile, MyBase.DefaultFolder, "", 1, -1, CompareMethod.Text)
                    End If
                  End If

                  ' Without a bound descriptor the pick only updates the base FileName.
                  If Not (_Field Is Nothing) Then
                    _Field.SetValue(c, sFile)
                  End If

                End If
              End If
            ' Same steps as the contact branch, applied to the current company.
            Case LayoutType.Company
              Dim cpy As Company = CType(Manager.Current, Company)
              If Not cpy Is Nothing Then
                If OpenIt() = DialogResult.OK Then
                  sFile = MyBase.FileName
                  If MyBase.DefaultFolder <> "" Then
                    If Strings.Right(MyBase.DefaultFolder, 1) <> (GetFolderSeparator(MyBase.DefaultFolder)) Then
                      MyBase.DefaultFolder = MyBase.DefaultFolder & CStr(GetFolderSeparator(MyBase.DefaultFolder))

                    End If
                    If InStr(sFile, MyBase.DefaultFolder, CompareMethod.Text) > 0 Then
                      sFile = Replace(sFile, MyBase.DefaultFolder, "", 1, -1, CompareMethod.Text)
                    End If
                  End If

                  If Not (_Field Is Nothing) Then
                    _Field.SetValue(cpy, sFile)
                  End If

                End If
              End If
            ' Same steps as the contact branch, applied to the current group.
            Case LayoutType.Group
              Dim g As Group = CType(Manager.Current, Group)
              If Not g Is Nothing Then
                If OpenIt() = DialogResult.OK Then
                  sFile = MyBase.FileName
                  If MyBase.DefaultFolder <> "" Then
                    If Strings.Right(MyBase.DefaultFolder, 1) <> (GetFolderSeparator(MyBase.DefaultFolder)) Then
                      MyBase.DefaultFolder = MyBase.DefaultFolder & CStr(GetFolderSeparator(MyBase.DefaultFolder))

                    End If
                    If InStr(sFile, MyBase.DefaultFolder, CompareMethod.Text) > 0 Then
                      sFile = Replace(sFile, MyBase.DefaultFolder, "", 1, -1, CompareMethod.Text)
                    End If
                  End If

                  If Not (_Field Is Nothing) Then
                    _Field.SetValue(g, sFile)
                  End If

                End If
              End If
          End Select
        End If
      Else
        ' An unlicensed click shows the registration form instead of the file dialog.
        Register(Nothing, Nothing)
      End If
    End Sub

    ''' <summary>
    ''' Hidden from the property grid. Every Select Case in this class branches on it, so it must
    ''' match the list and descriptor that were assigned.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property LayoutType() As MyControlDesigner.LayoutType

    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
      Get
        Return "BrowseButton"
      End Get
    End Property

    Public ReadOnly Property version() As String
      Get
        Return cAppVersion
      End Get
    End Property

    ''' <summary>
    ''' Runs when the assigned list component raises Connected. Removing the old handler before
    ''' adding the new one keeps repeated Connected events from stacking handlers. Any exception is
    ''' swallowed, which leaves the control unbound.
    ''' </summary>
    Private Sub OnConnected()
      Select Case LayoutType
        Case LayoutType.Contact
          ' Plain And evaluates every test; binding needs a list component, a BindingContext and
          ' run-time mode.
          If Not (cList Is Nothing) And Not (MyBase.BindingContext Is Nothing) And Not MyBase.DesignMode Then

            Try
              Dim l As ContactList = cList.ContactList
              If Not l Is Nothing Then
                If Not Manager Is Nothing Then
                  RemoveHandler Manager.PositionChanged, AddressOf ContactChanged
                End If
                ' BindingContext hands out one manager per list, so this control follows record
                ' moves made by other controls bound to the same list in that context.
                Manager = CType(MyBase.BindingContext(l), CurrencyManager)
                AddHandler Manager.PositionChanged, AddressOf ContactChanged
                ' Called once directly so FileName shows the current record right away, before any
                ' position change.
                ContactChanged(Nothing, Nothing)
              End If

            Catch

            End Try
          End If

        Case LayoutType.Company
          If Not (cpyList Is Nothing) And Not (MyBase.BindingContext Is Nothing) And Not MyBase.DesignMode Then

            Try
              Dim l As CompanyList = cpyList.CompanyList
              If Not l Is Nothing Then
                If Not Manager Is Nothing Then
                  RemoveHandler Manager.PositionChanged, AddressOf CompanyChanged
                End If
                Manager = CType(MyBase.BindingContext(l), CurrencyManager)
                AddHandler Manager.PositionChanged, AddressOf CompanyChanged
                CompanyChanged(Nothing, Nothing)


              End If

            Catch

            End Try
          End If
        Case LayoutType.Group
          If Not (gList Is Nothing) And Not (MyBase.BindingContext Is Nothing) And Not MyBase.DesignMode Then

            Try
              Dim l As GroupList = gList.GroupList
              If Not l Is Nothing Then
                If Not Manager Is Nothing Then
                  RemoveHandler Manager.PositionChanged, AddressOf GroupChanged
                End If
                Manager = CType(MyBase.BindingContext(l), CurrencyManager)
                AddHandler Manager.PositionChanged, AddressOf GroupChanged
                GroupChanged(Nothing, Nothing)
              End If

            Catch

            End Try
          End If
      End Select
    End Sub

    ''' <summary>
    ''' Copies the bound field of the current contact into FileName. It has no effect when there is
    ''' no current row or no descriptor.
    ''' </summary>
    Private Sub ContactChanged(ByVal sender As Object, ByVal e As EventArgs)


      If Manager.Count > 0 And Manager.Position > -1 Then
        Dim c As Contact = CType(Manager.Current, Contact)
        If Not c Is Nothing Then
          If Not (_Field Is Nothing) Then
            MyBase.FileName = CStr(_Field.GetValue(c))
          End If
        End If

      End If
    End Sub
    ''' <summary>
    ''' Company counterpart of ContactChanged.
    ''' </summary>
    Private Sub CompanyChanged(ByVal sender As Object, ByVal e As EventArgs)
      If Manager.Count > 0 And Manager.Position > -1 Then
        Dim c As Company = CType(Manager.Current, Company)
        If Not c Is Nothing Then
          If Not (_Field Is Nothing) Then
            MyBase.FileName = CStr(_Field.GetValue(c))
          End If
        End If

      End If
    End Sub
    ''' <summary>
    ''' Group counterpart of ContactChanged.
    ''' </summary>
    Private Sub GroupChanged(ByVal sender As Object, ByVal e As EventArgs)
      If Manager.Count > 0 And Manager.Position > -1 Then
        Dim c As Group = CType(Manager.Current, Group)
        If Not c Is Nothing Then
          If Not (_Field Is Nothing) Then
            MyBase.FileName = CStr(_Field.GetValue(c))
          End If
        End If

      End If
    End Sub
    ''' <summary>
    ''' Only the right button opens the menu; a left click is handled by Button_Click through the
    ''' Click event.
    ''' </summary>
    Private Sub Button_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
      If e.Button = Windows.Forms.MouseButtons.Right Then
        ShowMenu(sender, e)
      End If
    End Sub

    ''' <summary>
    ''' Keeps the control at least 4 pixels in each direction; for example, a request for 0 by 10
    ''' becomes 4 by 10.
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

    ''' <summary>
    ''' Builds a fresh menu on every right-click. The previous menu is disposed first, so menus do
    ''' not pile up, and handlers are attached only to the new items.
    ''' </summary>
    Private Sub ShowMenu(ByVal sender As Object, ByVal e As MouseEventArgs)
      If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
      ContextMenu1 = New System.Windows.Forms.ContextMenu
      Me.mnuSep = New System.Windows.Forms.MenuItem
      Me.mnuAbout = New System.Windows.Forms.MenuItem
      Me.mnuManual = New MenuItem
      ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuManual, mnuSep, mnuAbout})
      Me.mnuManual.Index = 0
      Me.mnuManual.Text = "User's manual"
      Me.mnuSep.Index = 1
      Me.mnuSep.Text = "-"
      Me.mnuAbout.Index = 2
      Me.mnuAbout.Text = "About..."
      AddHandler mnuManual.Click, AddressOf ShowManual
      ' Register matches the EventHandler signature, so About reuses the registration routine
      ' directly.
      AddHandler mnuAbout.Click, AddressOf Register
      ContextMenu1.Show(Me, New Point(e.X, e.Y))
    End Sub

    ''' <summary>
    ''' Opens the manual through the shell file association; any failure, such as a missing file or
    ''' no PDF viewer, ends in an error message.
    ''' </summary>
    Private Sub ShowManual(ByVal sender As Object, ByVal e As EventArgs)
      Try
        System.Diagnostics.Process.Start(cAppPath & "\Manual_GeneralPack2006.pdf")
      Catch ex As Exception
        MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try
    End Sub

    ''' <summary>
    ''' Shows the registration form. Under the clsLanlerex serial scheme it only displays the
    ''' serial. Otherwise it passes the trial days left and the cached status, and after an OK it
    ''' checks ExpReg again to see whether the code entered in the form is valid.
    ''' </summary>
    Private Sub Register(ByVal sender As Object, ByVal e As EventArgs)
      If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()

      If clsLanlerex.isRegBySerial Then
        Dim form1 As FormAboutReg = New FormAboutReg(cAppName, cAppVersion, clsLanlerex.SerialNumber(cPluginKey))
        form1.ShowDialog()
      Else
        ' Captured before the dialog opens, so the check after OK can tell a new registration from
        ' one that already existed.
        Dim bRegistered As Boolean = ExpReg.Registered
        bAlreadyDisplayed = True
        Dim iDaysLeft As Integer
        If Not bRegistered Then
          Lock = New clsLock(cAppName, cSoftwareCode)
          ' Example: if cTrialDays were 30 and UsedDays 31, the form gets -1. When already
          ' registered, iDaysLeft stays 0.
          iDaysLeft = cTrialDays - Lock.UsedDays
        End If
        Dim form1 As FormAboutReg = New FormAboutReg(cAppName, cAppVersion, ExpReg, iDaysLeft, CurrentStatus)
        Dim result As DialogResult = form1.ShowDialog()
        If result = DialogResult.OK Then
          'Save the username and registration code to the Registry
          If Not bRegistered Then
            'Display a confirmation message:   
            If ExpReg.Registered Then
              MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart ACT! and enjoy your newly registered add-on!")
              ' Stored under the per-user Registration key as a value named after the username,
              ' which is where GetStatus reads it back.
              Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
              Key.SetValue(ExpReg.Username, ExpReg.RegCode)
            Else
              MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
              ' Clearing the code keeps the rejected entry out of later checks.
              ExpReg.RegCode = ""
            End If
          End If
        End If
      End If

    End Sub

    ''' <summary>
    ''' Works out the licence status. The clsLanlerex serial scheme wins outright. Otherwise the
    ''' saved code for the current user is loaded and checked, and when there is no registration the
    ''' trial lock decides.
    ''' </summary>
    Function GetStatus() As Status
      'Use the registry to store the number of days used
      Initialize_DBData()
      If clsLanlerex.isRegBySerial Then
        If clsLanlerex.Registered(cPluginKey) Then
          Return Status.OK
        End If

      ElseIf clsRegBySerialNumber.isRegBySerial Then
        bRegistered = clsRegBySerialNumber.Registered
      Else
        bRegistered = ExpReg.Registered
      End If
      ' The saved code is read and checked again only when sDatabasePath is set; the checks above
      ' run without it.
      If sDatabasePath <> "" Then

        ExpReg.Username = sCurrentUserName
        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
        ' RegistryKey.GetValue returns Nothing for a missing value, so with no saved code
        ' ExpReg.RegCode is Nothing and CheckRegistration returns False.
        ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username))

        If clsRegBySerialNumber.isRegBySerial Then
          bRegistered = clsRegBySerialNumber.Registered
        Else
          bRegistered = ExpReg.Registered
        End If

        If bRegistered Then
          Return Status.OK
        Else                 'No Registration, use the registry
          Dim iDaysLeft As Integer
          Lock = New clsLock(cAppName, cSoftwareCode)
          iDaysLeft = cTrialDays - Lock.UsedDays

          ' The last trial day still counts: if cTrialDays were 30, UsedDays 30 gives 0 and OK,
          ' while 31 gives -1 and NotOK.
          If iDaysLeft >= 0 Then
            Return Status.OK
          Else        'No use permission
            Return Status.NotOK
          End If
        End If


      End If

    End Function

    ''' <summary>
    ''' Shared by all three descriptor properties. Each getter returns it only when it is that
    ''' property's kind, and otherwise returns Nothing.
    ''' </summary>
    Private _Field As Act.Framework.ComponentModel.DBFieldDescriptor

    ''' <summary>
    ''' Moves the Connected subscription from the old component to the new one; assigning Nothing
    ''' only unsubscribes.
    ''' </summary>
    Public Property ContactListComponent() As Act.Framework.ComponentModel.ContactListComponent Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactListComponent
      Get
        Return cList
      End Get
      Set(ByVal Value As Act.Framework.ComponentModel.ContactListComponent)
        If Not cList Is Nothing Then

          RemoveHandler cList.Connected, AddressOf OnConnected

        End If

        cList = Value
        If Not cList Is Nothing Then
          AddHandler cList.Connected, AddressOf OnConnected

        End If
      End Set
    End Property

    Public Property ContactFieldDescriptor() As Act.Framework.Contacts.ContactFieldDescriptor Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactFieldDescriptor
      Get
        If TypeOf _Field Is ContactFieldDescriptor Then
          Return CType(_Field, ContactFieldDescriptor)
        Else
          Return Nothing
        End If
      End Get
      Set(ByVal Value As Act.Framework.Contacts.ContactFieldDescriptor)
        ' TypeOf Nothing Is ... is False, so assigning Nothing leaves the current descriptor in
        ' place.
        If TypeOf Value Is ContactFieldDescriptor Then
          Me._Field = Value

        End If
      End Set
    End Property

    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IContactFieldBoundControl.GetFieldTypeFilter
      Dim fftf() As Act.Framework.Database.FieldDataType
      Return fftf
    End Function

    ''' <summary>
    ''' Does nothing; the field is written directly in Button_Click.
    ''' </summary>
    Public Sub UpdateValue() Implements Act.Framework.ComponentModel.IUpdateableComponent.UpdateValue
    End Sub

    Public Property CompanyFieldDescriptor() As Act.Framework.Companies.CompanyFieldDescriptor Implements Act.Framework.ComponentModel.ICompanyFieldBoundControl.CompanyFieldDescriptor
      Get
        If TypeOf _Field Is CompanyFieldDescriptor Then
          Return CType(_Field, CompanyFieldDescriptor)
        Else
          Return Nothing
        End If
      End Get
      Set(ByVal Value As Act.Framework.Companies.CompanyFieldDescriptor)
        If TypeOf Value Is CompanyFieldDescriptor Then
          Me._Field = Value
        End If
      End Set
    End Property

    Public Function GetFieldTypeFilter1() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.ICompanyFieldBoundControl.GetFieldTypeFilter
      Dim fftf() As Act.Framework.Database.FieldDataType
      Return fftf
    End Function

    ''' <summary>
    ''' Same subscription handling as ContactListComponent, for companies.
    ''' </summary>
    Public Property CompanyListComponent() As Act.Framework.ComponentModel.CompanyListComponent Implements Act.Framework.ComponentModel.ICompanyFieldBoundControl.CompanyListComponent
      Get
        Return cpyList
      End Get
      Set(ByVal Value As Act.Framework.ComponentModel.CompanyListComponent)
        If Not cpyList Is Nothing Then

          RemoveHandler cpyList.Connected, AddressOf OnConnected

        End If

        cpyList = Value
        If Not cpyList Is Nothing Then
          AddHandler cpyList.Connected, AddressOf OnConnected

        End If
      End Set
    End Property

    Public Function GetFieldTypeFilter2() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IGroupFieldBoundControl.GetFieldTypeFilter
      Dim fftf() As Act.Framework.Database.FieldDataType
      Return fftf
    End Function

    Public Property GroupFieldDescriptor() As Act.Framework.Groups.GroupFieldDescriptor Implements Act.Framework.ComponentModel.IGroupFieldBoundControl.GroupFieldDescriptor
      Get
        If TypeOf _Field Is GroupFieldDescriptor Then
          Return CType(_Field, GroupFieldDescriptor)
        Else
          Return Nothing
        End If
      End Get
      Set(ByVal Value As Act.Framework.Groups.GroupFieldDescriptor)
        If TypeOf Value Is GroupFieldDescriptor Then
          Me._Field = Value
        End If
      End Set
    End Property

    ''' <summary>
    ''' Same subscription handling as ContactListComponent, for groups.
    ''' </summary>
    Public Property GroupListComponent() As Act.Framework.ComponentModel.GroupListComponent Implements Act.Framework.ComponentModel.IGroupFieldBoundControl.GroupListComponent
      Get
        Return gList
      End Get
      Set(ByVal Value As Act.Framework.ComponentModel.GroupListComponent)
        If Not gList Is Nothing Then

          RemoveHandler gList.Connected, AddressOf OnConnected

        End If

        gList = Value
        If Not gList Is Nothing Then
          AddHandler gList.Connected, AddressOf OnConnected

        End If
      End Set
    End Property
  End Class
End Namespace
