' A design-surface control that binds to one contact field and follows the current contact.
' Setting ContactListComponent subscribes to its Connected event. OnConnected then attaches to the
' form's CurrencyManager for the contact list, and every position change stores the bound field's
' value for the current contact in FieldCurrentValue. A right-click menu opens the manual or the
' about/registration dialog. GetStatus combines the stored registration code with the trial-day
' count from clsLock into a status, which ShowRegWindow caches in CurrentStatus.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports Microsoft.Win32
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities
Imports Act.Framework.ComponentModel
Imports Act.Framework.Extensions.Contacts
Imports System.ComponentModel.Design
Imports Fenmelix.Contact_InformationBar.CustomComponent
Imports Act.Shared.ComponentModel
<Designer(GetType(MyControlDesigner))> _
<Act.Shared.ComponentModel.LayoutToolboxItemFriendlyName()> _
<ToolboxBitmap("Plugins\Fenmelix\Advanced Layout Tools - Notifier Pack\InformationBar.ico")> _
<Act.Shared.ComponentModel.CustomControl(True)> _
<Act.Shared.ComponentModel.Tabable(True)> _
<ToolboxItemFilter("Standard")> _
Public Class ContactInformationBar : Implements IContactFieldBoundControl, IUpdateableComponent

#Region "Declarations"
    ''' <summary>
    ''' Stays NotChecked until ShowRegWindow first calls GetStatus, so the registry and the trial
    ''' lock are read only once per control.
    ''' </summary>
    Dim CurrentStatus As Status
    Private Enum Status
        NotChecked
        OK
        NotOK
    End Enum

    Private List As Act.Framework.ComponentModel.ContactListComponent
    ''' <summary>
    ''' Binding manager for the contact list; it is replaced on each connect, and only the latest
    ''' one has ContactChanged attached.
    ''' </summary>
    Dim Manager As CurrencyManager
    Dim Field As ContactFieldDescriptor
    Dim m_Path As String
    Dim m_FileName As String
    Dim FieldCurrentValue As String
    Dim DBPath As String
    Dim DBIndex As Integer
    Dim bRegistered As Boolean
    Dim Lock As clsLock
#End Region

    Public Property ContactListComponent() As Act.Framework.ComponentModel.ContactListComponent Implements IContactFieldBoundControl.ContactListComponent
        Get
            Return List
        End Get
        Set(ByVal Value As Act.Framework.ComponentModel.ContactListComponent)
            ' Detach from the old component before switching, so a replaced list no longer
            ' triggers OnConnected on this control.
            If Not List Is Nothing Then
                RemoveHandler List.Connected, AddressOf OnConnected
            End If

            List = Value

            If Not List Is Nothing Then
                AddHandler List.Connected, AddressOf OnConnected
            End If
        End Set
    End Property

    Public Property ContactFieldDescriptor() As Act.Framework.Contacts.ContactFieldDescriptor Implements IContactFieldBoundControl.ContactFieldDescriptor
        Get
            Return Field
        End Get
        Set(ByVal Value As Act.Framework.Contacts.ContactFieldDescriptor)
            Field = Value
            ' The value must not be Nothing, because its ToString builds the caption shown in the
            ' layout designer.
            Me.lblLayout.Text = "InformationBar: " & Field.ToString
        End Set
    End Property


    ''' <summary>
    ''' Does nothing; the field value is read only in ContactChanged, when the current contact
    ''' changes.
    ''' </summary>
    Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue

    End Sub

    ''' <summary>No filter: every field type may be bound.</summary>
    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements IContactFieldBoundControl.GetFieldTypeFilter
        Return Nothing
    End Function


    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "Contact InformationBar"
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            Return cAppVersion
        End Get
    End Property

    Private Sub OnConnected()
        ' Binding happens only at run time, and only when both a component and a binding context
        ' exist.
        If Not List Is Nothing And Not Me.BindingContext Is Nothing And Not Me.DesignMode Then
            Try
                Dim ContactList As Act.Framework.Contacts.ContactList = List.ContactList()
                If ContactList IsNot Nothing Then
                    ' reconnect and get the view
                    If Not Manager Is Nothing Then
                        ' Unhooking the previous manager keeps a reconnect from leaving two
                        ' subscriptions that would both run ContactChanged.
                        RemoveHandler Manager.PositionChanged, AddressOf ContactChanged
                    End If
                    Manager = Me.BindingContext(ContactList)
                    AddHandler Manager.PositionChanged, AddressOf ContactChanged
                    ' Called once directly, so the contact that is already current at connect time
                    ' is loaded without waiting for a position change.
                    ContactChanged(Nothing, Nothing)
                End If
            Catch ex As Exception
                ' Any failure while binding hides the control instead of raising an error.
                Me.Hide()
            End Try
        End If
    End Sub

    Private Sub ContactChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' An empty list (Count 0) or no current row (Position -1) leaves FieldCurrentValue
        ' unchanged.
        If Manager.Count > 0 And Manager.Position > -1 Then
            Dim contact As Act.Framework.Contacts.Contact = Manager.Current
            If Not contact Is Nothing Then
                FieldCurrentValue = CStr(Field.GetValue(contact))
                InitializeComponent()
            End If
        End If
    End Sub

    Friend WithEvents ContextMenu1 As ContextMenu
    Friend WithEvents mnuSep As MenuItem
    Friend WithEvents mnuManual As MenuItem
    Friend WithEvents mnuAbout As MenuItem
    ''' <summary>
    ''' Builds a new menu on each right-click and disposes the previous one first, so old items and
    ''' their Click handlers do not pile up. The sender must be a Control, because the menu is
    ''' placed at the mouse point relative to it.
    ''' </summary>
    Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
        ContextMenu1 = New ContextMenu
        mnuSep = New MenuItem
        mnuAbout = New MenuItem
        mnuManual = New MenuItem
        ContextMenu1.MenuItems.AddRange(New MenuItem() {mnuManual, mnuSep, mnuAbout})
        mnuManual.Index = 0 : mnuManual.Text = "User's manual"
        mnuSep.Index = 1 : mnuSep.Text = "-"
        mnuAbout.Index = 2 : mnuAbout.Text = "About..."
        AddHandler mnuManual.Click, AddressOf ShowManual
        AddHandler mnuAbout.Click, AddressOf Register
        ContextMenu1.Show(DirectCast(sender, Control), New Point(e.X, e.Y))
    End Sub

    Private Sub ShowManual(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Opens the PDF with its default shell handler; any failure, such as a missing file or
            ' no viewer, shows the same error box.
            Process.Start(cAppPath & "\Manual_Notifier2005.pdf")
        Catch ex As System.Exception
            MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The state is captured before the dialog, so the success message appears only on a change
        ' from unregistered to registered.
        Dim registered As Boolean = ExpReg.Registered
        Dim frmReg As FormAboutReg

        frmReg = New FormAboutReg(cAppName, cAppVersion, ExpReg, cTrialDays)
        If frmReg.ShowDialog() = DialogResult.OK Then
            If registered = False Then
                If ExpReg.Registered Then
                    MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart the program and enjoy it!")
                    ' Stores a value named by the user name that holds the code, which is the same
                    ' pair GetStatus reads back on later runs.
                    Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the control at least 4×4 pixels; for example, a resize to 0×10 becomes 4×10.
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

    Private Sub ShowRegWindow()
        If CurrentStatus = Status.NotChecked Then
            CurrentStatus = GetStatus()
        End If
        Dim lastState As Boolean
        lastState = ExpReg.Registered
        Dim form As New FormAboutReg(cAppName, cAppVersion, ExpReg, cTrialDays)
        form.ShowDialog()
        If form.DialogResult = DialogResult.OK Then
            If lastState = False Then
                If ExpReg.Registered Then
                    MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart the program and enjoy it!")
                    Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works only when Initialize_DBData yields a database path. In that case it creates clsLock,
    ''' whose constructor can throw RegistrationException, and grants OK while the user is
    ''' registered or the days left are 0 or more: with 30 trial days, 30 used days give 0 left (OK)
    ''' and 31 give −1 (NotOK). With an empty path, the unassigned local returns the first enum
    ''' member, NotChecked.
    ''' </summary>
    Private Function GetStatus() As Status
        Initialize_DBData()
        Dim l_Status As Status
        If sDatabasePath <> "" Then
            ' Registration and lock handling
            ExpReg.Username = sCurrentUserName
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
            ' A missing registry value converts to Nothing, which CheckRegistration treats as
            ' unregistered.
            ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username))
            bRegistered = ExpReg.Registered
            Lock = New clsLock(cAppName, cSoftwareCode)
            Dim iTrialLeft As Integer
            iTrialLeft = cTrialDays - Lock.UsedDays

            If bRegistered = True OrElse iTrialLeft >= 0 Then
                ' Grant access
                l_Status = Status.OK
            Else
                ' Don't grant access
                l_Status = Status.NotOK
            End If
        Else
        End If
        Return l_Status
    End Function

#Region "Updates"
    Private Sub UpdateField()
    End Sub

    Private Function GetControlIndex() As String
        Dim sName As String
        sName = Replace(Me.Name, "New ImageViewer", "")
    End Function

#End Region

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Me.Hide()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub RemoveAllControls()
        Try
            ' Removes the children from Controls before disposing them; any exception is
            ' swallowed.
            Me.Controls.Remove(InfoBar1)
            Me.Controls.Remove(gbBottom)
            If InfoBar1 IsNot Nothing Then InfoBar1.Dispose()
            If gbBottom IsNot Nothing Then gbBottom.Dispose()
        Catch ex As Exception

        End Try

    End Sub

End Class
