' A text box bound to one contact field that shows the current contact's value and writes edits
' back, while blocking typing by users missing from a per-field list of authorized names. When the
' contact list connects, OnConnected attaches to the list's currency manager, reads the current
' user name and role and the field's authorized list from the registry, then loads the current
' contact; each later position change reloads the text. The first keypress runs a one-time status
' check through GetStatus, and only when that status is OK are non-administrators outside the list
' stopped. Administrators get a right-click menu to edit the authorized list, open the manual, or
' register.
Imports Act.Framework.ComponentModel
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Database
Imports Act.Framework.MutableEntities
Imports Act.Shared.ComponentModel
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Globalization

Imports Fenmelix
Imports System.Windows.Forms
Imports System.Drawing

Namespace CustomComponent
<ToolboxItemFilter("Standard"), CustomControl(True), Designer(GetType(MyControlDesigner)), _
ToolboxBitmap("Plugins\Fenmelix\Advanced Layout Tools - Notifier Pack\UserRestricted.ico"), LayoutToolboxItemFriendlyName(),Tabable(True)> _
Public Class ContactUserRestrictedMemoFieldInfoBar
    Inherits TextBox
    Implements IContactFieldBoundControl, IUpdateableComponent

    ''' <summary>
    ''' Field is chosen at design time and is read by OnConnected, ContactChanged and UpdateField;
    ''' Manager is obtained from List's contact list in OnConnected.
    ''' </summary>
    Private List As ContactListComponent
    Private Manager As CurrencyManager
    Private Field As ContactFieldDescriptor
    Dim isDirty As Boolean = False
    Dim LastGoodValue As Decimal = Decimal.Zero
    Private sDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    'Define RegKey to save Current User and Current User Role
    Dim UserRole As String
    ''' <summary>
    ''' Reused for several registry subkeys, each reopened with CreateSubKey before it is read or
    ''' written.
    ''' </summary>
    Dim Key As RegistryKey
    Dim isAdministrator As Boolean = False
    ''' <summary>
    ''' isAllowed searches this string for the upper-cased user name wrapped in pipes, so entries
    ''' only match when stored in that form.
    ''' </summary>
    Dim AuthorizedUsers As String

    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSelectUser As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    'Define Scrollbar private variable
    Dim m_Scrollbar As ScrollBars = ScrollBars.Vertical

    'Define Multiline private property
    Private m_MultiLine As Boolean = True

    Dim bRegistered As Boolean
    Private Lock As clsLock

    ''' <summary>
    ''' Starts as NotChecked, the enum's first value; GetStatus sets it on the first keypress or
    ''' About click, and once it is OK or NotOK it is not checked again.
    ''' </summary>
    Dim CurrentStatus As Status
    Private Enum Status
        NotChecked
        OK
        NotOK
    End Enum

    Public Enum SecurityStatus
        OK
        NotOK
    End Enum

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()

        ' Typing is screened in Field_KeyPress; mouse clicks other than the left button open the
        ' administrator menu.
        AddHandler Me.KeyPress, AddressOf Field_KeyPress
        AddHandler Me.MouseDown, AddressOf ShowContextMenu

    End Sub

    Private Sub InitializeComponent()
        Me.AcceptsReturn = True
        Me.AcceptsTab = False

    End Sub

    Public Property ContactListComponent() As Act.Framework.ComponentModel.ContactListComponent Implements Act.Framework.ComponentModel.IContactListBoundControl.ContactListComponent
        Get
            Return List
        End Get
        Set(ByVal Value As Act.Framework.ComponentModel.ContactListComponent)
            ' Moving the Connected handler off the old list keeps a replaced list from still
            ' calling OnConnected.
            If Not List Is Nothing Then RemoveHandler List.Connected, AddressOf Me.OnConnected
            List = Value
            If Not List Is Nothing Then AddHandler List.Connected, AddressOf Me.OnConnected
        End Set
    End Property

    ''' <summary>No filter: every field type may be bound.</summary>
    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements IContactFieldBoundControl.GetFieldTypeFilter
        Return Nothing
    End Function

    Public Property ContactFieldDescriptor() As Act.Framework.Contacts.ContactFieldDescriptor Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactFieldDescriptor
        Get
            Return Field
        End Get
        Set(ByVal Value As Act.Framework.Contacts.ContactFieldDescriptor)
            ' Shows the bound field's name as the text in the designer; at run time ContactChanged
            ' overwrites it with the contact's value.
            Text = Value.ToString
            Field = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes the box text into the current contact through UpdateField; any failure is swallowed,
    ''' so nothing is saved and no error is shown.
    ''' </summary>
    Public Sub UpdateValue() Implements Act.Framework.ComponentModel.IUpdateableComponent.UpdateValue
        If Not Manager Is Nothing Then
            Try
                Dim C As Act.Framework.Contacts.Contact = CType(Manager.Current, Contact)

                UpdateField(C, Me.Text)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub OnConnected()
        ' And evaluates every operand, so all three conditions are tested; nothing is bound in
        ' design mode.
        If Not List Is Nothing And Not BindingContext Is Nothing And Not Me.DesignMode Then
            Try
                Dim l As Act.Framework.Contacts.ContactList = List.ContactList
                If Not l Is Nothing Then
                    ' Detaching from any earlier manager keeps repeated connects from stacking
                    ' ContactChanged calls.
                    If Not Manager Is Nothing Then RemoveHandler Manager.PositionChanged, AddressOf ContactChanged
                    ' The form's BindingContext hands every control bound to the same list the
                    ' same CurrencyManager, so they share one current position.
                    Manager = CType(Me.BindingContext(l), CurrencyManager)
                    AddHandler Manager.PositionChanged, AddressOf ContactChanged

                    ' Get current User's name and role
                    Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
                    ' sCurrentUserName is later used by isAllowed and by GetStatus for the
                    ' registration lookup; a role of exactly "Administrator" skips the keypress
                    ' check and enables the context menu.
                    sCurrentUserName = Crypto.DecryptString(CType(Key.GetValue("UserN"), String))
                    UserRole = Crypto.DecryptString(CType(Key.GetValue("UserR"), String))
                    If UserRole = "Administrator" Then
                        isAdministrator = True
                    Else : isAdministrator = False
                    End If

                    Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Users")
                    ' The value name is the encrypted field descriptor string, so each bound field
                    ' keeps its own authorized list; SelectUsers writes under the same name.
                    AuthorizedUsers = Crypto.DecryptString(CType(Key.GetValue(Crypto.EncryptString(Field.ToString)), String))

                    ' Loads the contact at the current position at once, since PositionChanged
                    ' only fires on later moves.
                    Me.ContactChanged(Nothing, Nothing)
                End If
            Catch
            End Try
        End If
    End Sub

    Private Sub ContactChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Both checks keep Manager.Current from being read on an empty list or with no position.
        If Manager.Count > 0 And Manager.Position > -1 Then
            Dim C As Contact = CType(Manager.Current, Contact)
            If Not C Is Nothing Then Text = CType(Field.GetValue(C), String)

        End If
    End Sub

    ''' <summary>
    ''' Converts the text to the field's data type before storing: text-like types take the string
    ''' as is, Double and Currency are rounded to the field's decimal precision when known, Integer
    ''' is rounded to a whole number, and other types are not written. Non-numeric text is ignored
    ''' for numeric fields, except that empty text clears an Integer field.
    ''' </summary>
    Private Sub UpdateField(ByVal Contact As Act.Framework.Contacts.Contact, ByVal Value As String)

        Select Case Field.ACTFieldType
            Case FieldDataType.Character, FieldDataType.MemoText, FieldDataType.Unknown, FieldDataType.Logical, FieldDataType.Text
                Try
                    Field.SetValue(Contact, Value)
                Catch ex As Exception
                End Try
            Case FieldDataType.Double, FieldDataType.Currency
                If IsNumeric(Value) Then
                    Dim DecPrecision As Integer = -1
                    Try
                        ' Takes the first attribute as the precision; if there are none or it is
                        ' another type, the cast fails, DecPrecision stays -1 and the value is
                        ' stored unrounded.
                        Dim dec As DecimalPrecisionAttribute = CType(Field.Attributes(0), DecimalPrecisionAttribute)
                        DecPrecision = dec.Right
                    Catch ex As Exception
                    End Try
                    Dim dValue As Decimal
                    If Not DecPrecision = -1 Then
                        ' With precision 2 the format is "0.00", so "3.14159" becomes "3.14" and
                        ' is stored as 3.14.
                        dValue = CDec(Format(CDec(Value), "0." & StrDup(DecPrecision, "0")))
                    Else
                        dValue = CDec(Value)
                    End If
                    Try
                        Field.SetValue(Contact, dValue)
                    Catch
                    End Try
                End If
            Case FieldDataType.Integer
                If IsNumeric(Value) Then
                    ' Rounds through a "0" format, so "7.6" becomes "8" and is stored as 8.
                    Dim iValue As Integer = CInt(CDec(Value).ToString("0"))
                    Try
                        Field.SetValue(Contact, iValue)
                    Catch ex As Exception

                    End Try
                ElseIf Value = "" Then
                    ' Lies outside any Try here, so an exception reaches UpdateValue's catch
                    ' instead.
                    Field.SetValue(Contact, "")
                End If

        End Select
    End Sub

    Private Sub Field_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If CurrentStatus = Status.NotChecked Then
            CurrentStatus = GetStatus()
        End If

        ' Restrictions apply only while the status is OK; with NotOK or still NotChecked every key
        ' passes.
        If CurrentStatus = Status.OK Then


            If isAdministrator = False Then
                If Not isAllowed(sCurrentUserName) Then
                    ' Marking the key handled drops the character before it reaches the box.
                    e.Handled = True
                    MessageBox.Show("You are not authorized to modify this field." & vbCr & _
                                "Contact your database administrator for more details.", "ACT!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If

        End If
    End Sub

    Private Sub SelectUsers(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The dialog starts from the current list and returns the edited one, saved encrypted
        ' under the same value name OnConnected reads.
        Dim frm As New frmSelectUsers(AuthorizedUsers)
        If frm.ShowDialog() = DialogResult.OK Then
            AuthorizedUsers = frm.ReturnedValue
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Users")
            Key.SetValue(Crypto.EncryptString(Field.ToString), Crypto.EncryptString(AuthorizedUsers))
        End If
    End Sub

    Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)

        If CurrentStatus = Status.NotChecked Then
            CurrentStatus = GetStatus()
        End If

        ' Taken before the dialog, so the success message and save happen only when the dialog
        ' turns an unregistered copy into a registered one.
        Dim isReg As Boolean = ExpReg.Registered
        Dim frm As New FormAboutReg(cAppName, cAppVersion, ExpReg, cTrialDays)

        If frm.ShowDialog() = DialogResult.OK Then
            If Not isReg = True Then
                If ExpReg.Registered = True Then
                    MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart the program and enjoy it!")
                    Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                    ' GetStatus, run by the check above, set ExpReg.Username to the current user,
                    ' and GetStatus later looks the code up under that same value name.
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End If
    End Sub

    Private Sub ShowManual(ByVal sender As Object, ByVal e As System.EventArgs)
        'Show Manual for Advanced Layout Tools - Notifier Pack
        Try
            Process.Start(cAppPath & "\Manual_Notifier2005.pdf")
        Catch ex As Exception
            MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function isAllowed(ByVal Username) As Boolean
        ' InStr returns the match position or 0, and any nonzero position converts to True; e.g.
        ' list "|USER1|USER2|" and user "user2" give "|USER2|" found at 7, so True.
        Return InStr(AuthorizedUsers, "|" & UCase(Username) & "|")
    End Function

    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "Contact UserRestricted MemoField InfoBar"
        End Get
    End Property

    <EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor)), _
    CategoryAttribute("Appearance"), _
    Description("Indicates, for multi-line controls, which scroll bars will be displayed.")> _
    Public Property DisplayScrollBars() As System.Windows.Forms.ScrollBars
        Get
            Return m_Scrollbar
        End Get
        Set(ByVal Value As System.Windows.Forms.ScrollBars)
            m_Scrollbar = Value
            ' Kept in the backing field and applied to the base text box together.
            Me.ScrollBars = Value
        End Set
    End Property

    <EditorAttribute("System.Windows.Forms.Design.FileNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor)), _
        CategoryAttribute("Behavior"), _
        Description("Controls whether the text of the control can span more than one line.")> _
    Public Property MultipleLines() As Boolean
        Get
            Return m_MultiLine
        End Get
        Set(ByVal Value As Boolean)
            m_MultiLine = Value
            Me.Multiline = Value
        End Set
    End Property

    Public ReadOnly Property Version() As String
        Get
            Return cAppVersion
        End Get
    End Property

    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
        ' Sizes below 4 pixels are raised to 4, so a 0 by 20 request becomes 4 by 20.
        If width < 4 Then width = 4
        If height < 4 Then height = 4
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    Private Sub ShowContextMenu(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A left click does nothing; any other button opens the menu, but only for administrators.
        If e.Button = MouseButtons.Left Then
        Else
            If isAdministrator = False Then Exit Sub

            ' The menu is rebuilt on every click; disposing the previous one frees it and its item
            ' handlers.
            If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
            Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
            Me.mnuSep = New System.Windows.Forms.MenuItem
            Me.mnuSelectUser = New System.Windows.Forms.MenuItem
            Me.mnuSep1 = New System.Windows.Forms.MenuItem
            Me.mnuHelp = New System.Windows.Forms.MenuItem
            Me.mnuAbout = New System.Windows.Forms.MenuItem
            Me.mnuManual = New System.Windows.Forms.MenuItem
            'Fill Context Menu
            Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSelectUser, Me.mnuSep, Me.mnuHelp})
            Me.mnuSelectUser.Index = 0
            Me.mnuSelectUser.Text = "Select authorized users..."
            Me.mnuSep.Index = 1
            Me.mnuSep.Text = "-"
            Me.mnuHelp.Index = 2
            Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuManual, Me.mnuSep1, Me.mnuAbout})
            Me.mnuHelp.Text = "Help"
            Me.mnuManual.Index = 0
            Me.mnuManual.Text = "User's manual"
            Me.mnuSep1.Index = 1
            Me.mnuSep1.Text = "-"
            Me.mnuAbout.Index = 2
            Me.mnuAbout.Text = "About..."

            ' Context Menu Event Handlers
            AddHandler Me.mnuManual.Click, AddressOf ShowManual
            AddHandler Me.mnuAbout.Click, AddressOf Register
            AddHandler Me.mnuSelectUser.Click, AddressOf SelectUsers

            'Show Context Menu
            Me.ContextMenu1.Show(Me, New Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Registered users get OK whatever the days used; otherwise OK lasts while used days do not
    ''' exceed the trial days, e.g. with 30 trial days, 30 used leaves 0 (OK) and 31 leaves -1
    ''' (NotOK). If sDatabasePath is empty the function reaches its end and returns the default
    ''' value, NotChecked, so the next caller checks again.
    ''' </summary>
    Private Function GetStatus() As Status
        Initialize_DBData()

        If Not sDatabasePath = "" Then

            ExpReg.Username = sCurrentUserName
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
            ExpReg.RegCode = CType(Key.GetValue(ExpReg.Username), String)
            bRegistered = ExpReg.Registered


            Lock = New clsLock(cAppName, cSoftwareCode)
            Dim iDaysLeft As Integer = cTrialDays - Lock.UsedDays

            If bRegistered = True OrElse iDaysLeft >= 0 Then
                Return Status.OK
            Else : Return Status.NotOK
            End If
        End If

    End Function

End Class
End Namespace
