' Provides a layout control for ACT! that shows, in a read-only text box, the age in whole years
' worked out from a date field of the current contact, company or group, together with the
' designer that sets it up. When the control is dropped on a layout, the designer finds the record
' type from the picklist controls already in the container, asking the user if none is found. It
' then lets the user pick a field and stores that field's descriptor on the control. At run time
' the assigned list component raises Connected, the control binds to that list's CurrencyManager,
' and each position change refreshes the text. Showing an age depends on a cached licence status;
' when that status is not OK, the text becomes a prompt and a left click opens the registration
' dialog.
Imports System.Windows.Forms.Design
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Act.Shared.ComponentModel
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Groups
Imports System.ComponentModel.Design

Namespace CustomComponent

    ''' <summary>
    ''' Designer used for AgeField (see its Designer attribute); it configures a newly placed
    ''' control and trims the property grid.
    ''' </summary>
    Public Class MyControlDesigner
        Inherits LayoutControlDesigner


        ''' <summary>
        ''' Runs the base defaults first, then the interactive field selection, so the control has
        ''' its record type and field descriptor before the user goes on editing.
        ''' </summary>
        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()

            SelectField()

        End Sub

        ''' <summary>
        ''' Record kinds the control can be bound to. Unknown (0) means no matching picklist control
        ''' was found in the container, and it is also the default value of a new control's
        ''' LayoutType.
        ''' </summary>
        Enum LayoutType
            Unknown = 0
            Contact = 1
            Company = 2
            Group = 3
        End Enum

        ''' <summary>
        ''' Removes these entries before the base filtering, so they never appear in the layout
        ''' designer's property grid for this control. The three list-component properties are also
        ''' hidden, which leaves the binding to the list components out of the user's hands.
        ''' </summary>
        Protected Overrides Sub PreFilterProperties(ByVal properties As _
        System.Collections.IDictionary)

            properties.Remove("Cursor")
            properties.Remove("Lines")
            properties.Remove("ScrollBars")
            properties.Remove("Text")
            properties.Remove("AcceptsReturn")
            properties.Remove("AllowDrop")
            properties.Remove("CharacterCasing")
            properties.Remove("ContextMenu")
            properties.Remove("Enabled")
            properties.Remove("HideSelection")
            properties.Remove("ImeMode")
            properties.Remove("MaxLength")
            properties.Remove("Multiline")
            properties.Remove("PasswordChar")
            properties.Remove("ReadOnly")
            properties.Remove("WordWrap")
            properties.Remove("Cursor")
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
        ''' Needs a live framework instance in the shared ACTFM for the dialogs. It is created here
        ''' and logged off at the end, so every path through this method must reach the last two
        ''' lines.
        ''' </summary>
        Private Sub SelectField()

            ACTFM = New ACT.Framework.ActFramework
            Dim c As AgeField = CType(Control, AgeField)
            ' Tries to infer the record type from sibling components; only when that fails does
            ' the user choose it in frmChooseLayoutType.
            c.LayoutType = GetTypeOfLayout()
            If c.LayoutType = LayoutType.Unknown Then
                Dim f As New frmChooseLayoutType
                Call f.ShowDialog()
                c.LayoutType = f.Returned
                f.Dispose()
            End If
            ' The field dialog is built for the chosen record type, so LayoutType must be settled
            ' before this line.
            Dim Fields As New FrmFields(c.LayoutType)
            ' Database details are loaded only when no path is cached yet, so repeated placements
            ' reuse the earlier Initialize_DBData result.
            If sDatabasePath = "" Then Call Initialize_DBData()
            ' On Cancel nothing is assigned and the control keeps whatever descriptor it had. On
            ' OK, ReturnedField is cast to the descriptor type that matches LayoutType, and the
            ' assignment goes through the matching interface setter, which also shows the field
            ' name as the control's text.
            If Fields.ShowDialog() = DialogResult.OK Then
                Select Case c.LayoutType
                    Case LayoutType.Contact
                        Dim d As IContactFieldBoundControl = CType(Control, IContactFieldBoundControl)
                        d.ContactFieldDescriptor = CType(Fields.ReturnedField, ACT.Framework.Contacts.ContactFieldDescriptor)
                    Case LayoutType.Company
                        Dim d As ICompanyFieldBoundControl = CType(Control, ICompanyFieldBoundControl)
                        d.CompanyFieldDescriptor = CType(Fields.ReturnedField, ACT.Framework.Companies.CompanyFieldDescriptor)
                    Case LayoutType.Group
                        Dim d As IGroupFieldBoundControl = CType(Control, IGroupFieldBoundControl)
                        d.GroupFieldDescriptor = CType(Fields.ReturnedField, ACT.Framework.Groups.GroupFieldDescriptor)
                End Select
            End If
            Fields.Dispose()

            ACTFM.LogOff()
            ACTFM = Nothing
        End Sub

        ''' <summary>
        ''' Scans the components hosted in the same designer container, comparing lower-cased full
        ''' type names against three picklist control types. The first match decides the result.
        ''' With an empty container the upper bound is -1, the loop does not run, and Unknown is
        ''' returned.
        ''' </summary>
        Private Function GetTypeOfLayout() As LayoutType
            Dim EachComponent As Object
            Dim iTypeOfLayout As Integer = 0
            Dim iElementNumber As Integer = 0
            ' Highest valid index of the container's component collection; iTypeOfLayout (0)
            ' serves only as the loop's start index.
            Dim iNumberOfElements As Integer = CType(Component.Site.Container.Components, ReadOnlyCollectionBase).Count - 1

            For iElementNumber = iTypeOfLayout To iNumberOfElements
                EachComponent = CType(Component.Site.Container.Components, System.ComponentModel.ComponentCollection).Item(iElementNumber)

                If EachComponent.GetType.ToString.ToLower = "act.ui.picklist.nupicklistcontrol" Then
                    Return LayoutType.Contact
                ElseIf EachComponent.GetType.ToString.ToLower = "act.ui.picklist.grouppicklistcontrol" Then
                    Return LayoutType.Group
                ElseIf EachComponent.GetType.ToString.ToLower = "act.ui.picklist.companypicklistcontrol" Then
                    Return LayoutType.Company
                End If

            Next
            Return LayoutType.Unknown
        End Function
    End Class

    <LayoutToolboxItemFriendlyName(), _
                ToolboxItemFilter("Standard"), _
                Designer(GetType(MyControlDesigner)), _
                CustomControlAttribute(True), _
                TabableAttribute(True)> _
    Public Class AgeField
        Inherits TextBox
        Implements IGroupFieldBoundControl
        Implements ICompanyFieldBoundControl
        Implements IContactFieldBoundControl
        Implements IUpdateableComponent

        ''' <summary>
        ''' Only the list component that matches LayoutType is used in OnConnected; each setter
        ''' subscribes its list's Connected event to OnConnected.
        ''' </summary>
        Private cList As ContactListComponent
        Private cpyList As CompanyListComponent
        Private gList As GroupListComponent
        ''' <summary>
        ''' Single CurrencyManager shared by all three layout types; it is replaced on each
        ''' connection and read by the *Changed handlers.
        ''' </summary>
        Private Manager As CurrencyManager
        ''' <summary>
        ''' Field descriptor shared by the three descriptor properties, so assigning one kind
        ''' replaces any other.
        ''' </summary>
        Private _Field As DBFieldDescriptor
        Private bRegistered As Boolean
        Private Lock As clsLock

        ''' <summary>
        ''' Cached licence state. NotChecked (0) is the starting value and makes GetAge and Register
        ''' call GetStatus once before relying on it.
        ''' </summary>
        Enum Status
            NotChecked = 0
            OK = 1
            NotOK = 2
        End Enum

        Private CurrentStatus As Status

        Private bAlreadyDisplayed As Boolean = False

        ''' <summary>
        ''' Text shown instead of an age when the status is not OK; clicking it then opens Register
        ''' through the MouseDown handler.
        ''' </summary>
        Private Const cWarning As String = "Click to register"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Makes the box display-only with an arrow cursor; called on each connection, before the
        ''' field is bound.
        ''' </summary>
        Private Sub Initialize()
            Me.ReadOnly = True
            Me.Cursor = Cursors.Default
        End Sub

        ''' <summary>
        ''' Handler for the Connected event of whichever list component is set. Binding happens only
        ''' at run time (not DesignMode), and only when the list component for the current
        ''' LayoutType and a BindingContext both exist. Any exception during binding is swallowed,
        ''' so the control stays blank instead of failing the layout.
        ''' </summary>
        Private Sub OnConnected()
            Dim CurrentContactList As ContactList
            Dim CurrentCompanyList As CompanyList
            Dim CurrentGroupList As GroupList

            Call Initialize()

            Select Case LayoutType
                Case LayoutType.Contact
                    If cList IsNot Nothing And _
                        BindingContext IsNot Nothing And _
                        Not DesignMode Then

                        Try

                            CurrentContactList = cList.ContactList

                            If CurrentContactList IsNot Nothing Then
                                'already connected so lets remove the handler
                                'otherwise there will be resource leaks
                                If Manager IsNot Nothing Then
                                    RemoveHandler Manager.PositionChanged, AddressOf ContactChanged
                                End If

                                ' BindingContext returns the CurrencyManager that tracks the
                                ' current record of this list, so the control follows the same
                                ' position as the layout's other bound controls.
                                Manager = CType(Me.BindingContext(CurrentContactList), CurrencyManager)

                                AddHandler Manager.PositionChanged, AddressOf ContactChanged

                                ' Called directly once so the age shows for the record that is
                                ' already current, without waiting for the first position change.
                                ContactChanged(Nothing, Nothing)
                            End If
                        Catch
                        End Try
                    End If
                ' Same steps as the contact branch, against the company list and CompanyChanged.
                Case LayoutType.Company
                    If cpyList IsNot Nothing And _
                        BindingContext IsNot Nothing And _
                        Not DesignMode Then

                        Try

                            CurrentCompanyList = cpyList.CompanyList

                            If CurrentCompanyList IsNot Nothing Then
                                'already connected so lets remove the handler
                                'otherwise there will be resource leaks
                                If Manager IsNot Nothing Then
                                    RemoveHandler Manager.PositionChanged, AddressOf CompanyChanged
                                End If

                                Manager = CType(Me.BindingContext(CurrentCompanyList), CurrencyManager)

                                AddHandler Manager.PositionChanged, AddressOf CompanyChanged

                                CompanyChanged(Nothing, Nothing)
                            End If
                        Catch
                        End Try
                    End If
                ' Same steps as the contact branch, against the group list and GroupChanged.
                Case LayoutType.Group
                    If gList IsNot Nothing And _
                        BindingContext IsNot Nothing And _
                        Not DesignMode Then

                        Try

                            CurrentGroupList = gList.GroupList

                            If CurrentGroupList IsNot Nothing Then
                                'already connected so lets remove the handler
                                'otherwise there will be resource leaks
                                If Manager IsNot Nothing Then
                                    RemoveHandler Manager.PositionChanged, AddressOf GroupChanged
                                End If

                                Manager = CType(Me.BindingContext(CurrentGroupList), CurrencyManager)

                                AddHandler Manager.PositionChanged, AddressOf GroupChanged

                                GroupChanged(Nothing, Nothing)
                            End If
                        Catch
                        End Try
                    End If
            End Select

        End Sub

        ''' <summary>
        ''' Refreshes the text for the contact at the manager's position. An empty list or position
        ''' -1 leaves the text unchanged. A field value that IsDate rejects, such as an empty or
        ''' non-date value, clears the text. No action is taken while no field descriptor is set.
        ''' </summary>
        Private Sub ContactChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Manager.Count > 0 And Manager.Position > -1 Then
                Dim CurrentContact As Contact = CType(Manager.Current, Contact)
                If CurrentContact IsNot Nothing Then
                    If _Field IsNot Nothing Then
                        If IsDate(_Field.GetValue(CurrentContact)) Then
                            Me.Text = GetAge(CDate(_Field.GetValue(CurrentContact)))
                        Else
                            Me.Text = Nothing
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Company version of ContactChanged, with the same guards and results.
        ''' </summary>
        Private Sub CompanyChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Manager.Count > 0 And Manager.Position > -1 Then
                Dim CurrentCompany As Company = CType(Manager.Current, Company)
                If CurrentCompany IsNot Nothing Then
                    If _Field IsNot Nothing Then
                        If IsDate(_Field.GetValue(CurrentCompany)) Then
                            Me.Text = GetAge(CDate(_Field.GetValue(CurrentCompany)))
                        Else
                            Me.Text = Nothing
                        End If

                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Group version of ContactChanged, with the same guards and results.
        ''' </summary>
        Private Sub GroupChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Manager.Count > 0 And Manager.Position > -1 Then
                Dim CurrentGroup As Group = CType(Manager.Current, Group)
                If CurrentGroup IsNot Nothing Then
                    If _Field IsNot Nothing Then
                        If IsDate(_Field.GetValue(CurrentGroup)) Then
                            Me.Text = GetAge(CDate(_Field.GetValue(CurrentGroup)))
                        Else
                            Me.Text = Nothing
                        End If

                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' A right click opens the context menu and stops there. A left click opens the
        ''' registration dialog only when the cached status is NotOK, which is the state in which
        ''' the box shows cWarning.
        ''' </summary>
        Private Sub AgeField_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
            If e.Button = MouseButtons.Right Then
                Call ShowMenu(sender, e)
                Exit Sub
            End If
            If CurrentStatus = Status.NotOK Then Call Register(sender, e)
        End Sub

#Region "Interfaces properties"

        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "AgeField"
            End Get
        End Property

        Public ReadOnly Property version() As String
            Get
                Return cAppVersion
            End Get
        End Property

        Private _LayoutType As MyControlDesigner.LayoutType
        ''' <summary>
        ''' Hidden from the property grid; set by the designer's SelectField and read by OnConnected
        ''' to choose which list and handler to bind.
        ''' </summary>
        <Browsable(False)> _
        Property LayoutType() As MyControlDesigner.LayoutType
            Get
                Return _LayoutType
            End Get
            Set(ByVal value As MyControlDesigner.LayoutType)
                _LayoutType = value
            End Set
        End Property

#End Region

#Region "Locations & Size"

        ''' <summary>
        ''' Enforces a minimum size of 4 by 4 pixels before the base sizing, so a request of 2 by 10
        ''' becomes 4 by 10 and the box cannot collapse to nothing on the layout.
        ''' </summary>
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
            If width < 4 Then width = 4
            If height < 4 Then height = 4
            Call MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub

#End Region

        ''' <summary>
        ''' Checks the licence status first, then, when it is OK, returns the number of whole years
        ''' since Value, converted implicitly to String. When the status is not OK, it returns the
        ''' warning text instead. Example with a year difference of 34: today in month 6 against a
        ''' birth month of 8 gives 33; the same month with today on day 10 against day 15 gives 33;
        ''' day 15 or later gives 34.
        ''' </summary>
        Private Function GetAge(ByVal Value As Date) As String

            ' When GetStatus finds no database path it returns its default, NotChecked, so the
            ' check is repeated on the next call and the else branch is taken this time.
            If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()

            If CurrentStatus = Status.OK Then
                If Month(Now) < Month(Value) Then
                    Return Year(Now) - Year(Value) - 1
                ElseIf Month(Now) = Month(Value) Then
                    If DateAndTime.Day(Now) < DateAndTime.Day(Value) Then
                        Return Year(Now) - Year(Value) - 1
                    End If
                End If
                Return Year(Now) - Year(Value)
            Else
                ' Resets the font to the inherited one and widens the box to 80 pixels so the
                ' prompt text has room.
                Me.Font = Nothing
                Me.Width = 80
                Return cWarning
            End If
        End Function

#Region " Windows Form Designer generated code "

        ''' <summary>
        ''' Menu members rebuilt by ShowMenu on each right click.
        ''' </summary>
        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
        Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
        Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

#End Region

        ''' <summary>
        ''' Disposes any previous menu and builds a new one on each right click. The About item is
        ''' wired to Register, so it opens the same dialog as clicking the prompt. The menu is shown
        ''' at the click point in this control's coordinates.
        ''' </summary>
        Private Sub ShowMenu(ByVal sender As Object, ByVal e As MouseEventArgs)

            If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
            Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
            Me.mnuSep = New System.Windows.Forms.MenuItem
            Me.mnuAbout = New System.Windows.Forms.MenuItem
            Me.mnuManual = New System.Windows.Forms.MenuItem
            Me.mnuSep = New System.Windows.Forms.MenuItem

            Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuManual, Me.mnuSep, Me.mnuAbout})
            Me.mnuManual.Index = 0
            Me.mnuManual.Text = "User's manual"
            Me.mnuSep.Index = 1
            Me.mnuSep.Text = "-"
            Me.mnuAbout.Index = 2
            Me.mnuAbout.Text = "About..."

            AddHandler mnuManual.Click, AddressOf ShowManual
            AddHandler mnuAbout.Click, AddressOf Register

            ContextMenu1.Show(Me, New Point(e.X, e.Y))

        End Sub

        ''' <summary>
        ''' Opens the PDF next to the add-on through the shell's file association; any failure, such
        ''' as a missing file or no PDF viewer, ends in an error message box.
        ''' </summary>
        Private Sub ShowManual(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                Call Process.Start(cAppPath & "\Manual_GeneralPack2006.pdf")
            Catch ex As Exception
                MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Shows the about and registration dialog. The local bRegistered hides the field of the
        ''' same name and holds ExpReg.Registered as it stood before the dialog. When unregistered,
        ''' the remaining trial days are cTrialDays minus the days already used; with 30 trial days
        ''' and 12 used, 18 is passed to the form.
        ''' </summary>
        Private Sub Register(ByVal sender As Object, ByVal e As EventArgs)
            If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()
            Dim bRegistered As Boolean = ExpReg.Registered
            bAlreadyDisplayed = True
            Dim iRemainingDays As Integer
            If Not bRegistered Then
                Lock = New clsLock(cAppName, cSoftwareCode)
                iRemainingDays = cTrialDays - Lock.UsedDays
            End If

            Dim AboutForm As New FormAboutReg(cAppName, cAppVersion, ExpReg, iRemainingDays, CurrentStatus)

            ' After OK, a newly valid code is saved under the user name in the current user's
            ' registry key, where GetStatus reads it back on the next check. An invalid code is
            ' cleared from ExpReg. Nothing here updates CurrentStatus.
            If AboutForm.ShowDialog = DialogResult.OK Then
                If Not bRegistered Then
                    If ExpReg.Registered Then
                        MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf _
                            & "Please restart ACT! and enjoy your newly registered add-on!")
                        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ExpReg.RegCode = ""
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Loads database data to learn the current user, fetches that user's stored registration
        ''' code from the current user's registry, and then decides the status. A present serial
        ''' file switches the check to clsRegBySerialNumber; otherwise ExpReg decides. When
        ''' unregistered, the status is OK while remaining trial days are zero or more and NotOK
        ''' once they go negative. With no database path the status keeps its default, NotChecked.
        ''' </summary>
        Private Function GetStatus() As Status
            Dim ReturnStatus As Status

            Call Initialize_DBData()

            If sDatabasePath <> "" Then
                ExpReg.Username = sCurrentUserName
                ' CreateSubKey opens the key, or creates it if missing, so GetValue can run; for a
                ' user with no stored value it yields Nothing.
                Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                ExpReg.RegCode = CType(Key.GetValue(ExpReg.Username), String)

                If clsRegBySerialNumber.isRegBySerial = True Then
                    bRegistered = clsRegBySerialNumber.Registered
                Else
                    bRegistered = ExpReg.Registered
                End If

                If bRegistered Then
                    ReturnStatus = Status.OK
                Else
                    Dim iRemainingDays As Integer
                    Lock = New clsLock(cAppName, cSoftwareCode)
                    iRemainingDays = cTrialDays - Lock.UsedDays
                    If iRemainingDays >= 0 Then
                        ReturnStatus = Status.OK
                    Else
                        ReturnStatus = Status.NotOK
                    End If
                End If
            Else
            End If
            Return ReturnStatus
        End Function

        ''' <summary>
        ''' Moves the Connected subscription from the old list to the new one, so only the currently
        ''' assigned list triggers OnConnected; assigning Nothing just detaches.
        ''' </summary>
        Public Property ContactListComponent() As ContactListComponent Implements IContactFieldBoundControl.ContactListComponent
            Get
                Return cList
            End Get
            Set(ByVal Value As ContactListComponent)
                If cList IsNot Nothing Then
                    RemoveHandler cList.Connected, AddressOf OnConnected
                End If
                cList = Value

                If cList IsNot Nothing Then
                    AddHandler cList.Connected, AddressOf OnConnected
                End If
            End Set
        End Property

        ''' <summary>
        ''' The getter returns Nothing when _Field holds a company or group descriptor. The TypeOf
        ''' test in the setter also rejects Nothing, so assigning Nothing leaves the current field
        ''' unchanged. An accepted descriptor is shown as the text until a record is displayed.
        ''' </summary>
        Public Property ContactFieldDescriptor() As ACT.Framework.Contacts.ContactFieldDescriptor Implements IContactFieldBoundControl.ContactFieldDescriptor
            Get
                If TypeOf _Field Is ACT.Framework.Contacts.ContactFieldDescriptor Then
                    Return CType(_Field, ACT.Framework.Contacts.ContactFieldDescriptor)
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal Value As ACT.Framework.Contacts.ContactFieldDescriptor)
                If TypeOf Value Is ACT.Framework.Contacts.ContactFieldDescriptor Then
                    Text = Value.ToString
                    _Field = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing for all three field-bound interfaces.
        ''' </summary>
        Public Function GetFieldTypeFilter() As ACT.Framework.Database.FieldDataType() Implements IContactFieldBoundControl.GetFieldTypeFilter, ICompanyFieldBoundControl.GetFieldTypeFilter, IGroupFieldBoundControl.GetFieldTypeFilter
            Return Nothing
        End Function

        Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue
        End Sub

        ''' <summary>
        ''' Company counterpart of ContactFieldDescriptor, with the same rules for Nothing and for a
        ''' descriptor of another kind.
        ''' </summary>
        Public Property CompanyFieldDescriptor() As ACT.Framework.Companies.CompanyFieldDescriptor Implements ICompanyFieldBoundControl.CompanyFieldDescriptor
            Get
                If TypeOf _Field Is ACT.Framework.Companies.CompanyFieldDescriptor Then
                    Return CType(_Field, ACT.Framework.Companies.CompanyFieldDescriptor)
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal Value As ACT.Framework.Companies.CompanyFieldDescriptor)
                If TypeOf Value Is ACT.Framework.Companies.CompanyFieldDescriptor Then
                    Text = Value.ToString
                    _Field = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Company counterpart of ContactListComponent, with the same subscription handling.
        ''' </summary>
        Public Property CompanyListComponent() As CompanyListComponent Implements ICompanyFieldBoundControl.CompanyListComponent
            Get
                Return cpyList
            End Get
            Set(ByVal Value As CompanyListComponent)
                If cpyList IsNot Nothing Then
                    RemoveHandler cpyList.Connected, AddressOf OnConnected
                End If
                cpyList = Value

                If cpyList IsNot Nothing Then
                    AddHandler cpyList.Connected, AddressOf OnConnected
                End If
            End Set
        End Property

        ''' <summary>
        ''' Group counterpart of ContactFieldDescriptor, with the same rules.
        ''' </summary>
        Public Property GroupFieldDescriptor() As ACT.Framework.Groups.GroupFieldDescriptor Implements IGroupFieldBoundControl.GroupFieldDescriptor
            Get
                If TypeOf _Field Is ACT.Framework.Groups.GroupFieldDescriptor Then
                    Return CType(_Field, ACT.Framework.Groups.GroupFieldDescriptor)
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal Value As ACT.Framework.Groups.GroupFieldDescriptor)
                If TypeOf Value Is ACT.Framework.Groups.GroupFieldDescriptor Then
                    Text = Value.ToString
                    _Field = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Group counterpart of ContactListComponent, with the same subscription handling.
        ''' </summary>
        Public Property GroupListComponent() As GroupListComponent Implements IGroupFieldBoundControl.GroupListComponent
            Get
                Return gList
            End Get
            Set(ByVal Value As GroupListComponent)
                If gList IsNot Nothing Then
                    RemoveHandler gList.Connected, AddressOf OnConnected
                End If
                gList = Value

                If gList IsNot Nothing Then
                    AddHandler gList.Connected, AddressOf OnConnected
                End If
            End Set
        End Property
    End Class
End Namespace
