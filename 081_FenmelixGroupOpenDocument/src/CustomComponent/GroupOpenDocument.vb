' A form-layout button bound to one field of the current group. Clicking it reads that field's
' text as a file name and opens the file through the shell, first as given and then relative to
' DefaultFolder. Setting GroupListComponent subscribes to the list's Connected event. That handler
' takes the group list's CurrencyManager from the BindingContext, and the click handler later
' reads the current group from it. A licence status is computed on the first click or menu request
' and cached in CurrentStatus. When that status is not OK, a click shows an expiry message and
' opens the registration dialog instead of opening the file.
Option Strict On
Option Explicit On 

Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports Act.Framework.ComponentModel
Imports Act.Shared.ComponentModel
Imports Act.Framework.Collections
Imports Act.Framework.Groups
Imports System.IO
Imports Microsoft.Win32

Namespace CustomComponent
<CustomControlAttribute(True), ToolboxItemFilterAttribute("Standard"), TabableAttribute(True), ToolboxBitmap("Plugins\Fenmelix\Advanced Layout Tools - General Pack\OpenDocument.ico"), LayoutToolboxItemFriendlyNameAttribute(), Designer(GetType(MyControlDesigner))> _
Public Class GroupOpenDocument
    Inherits Button
    Implements IGroupFieldBoundControl, IUpdateableComponent
    '==========
    'Filling the component
    Private List As GroupListComponent
    ''' <summary>
    ''' Position tracker for the bound group list; OnConnected sets it, and the click handler reads
    ''' it to find the current group.
    ''' </summary>
    Private Manager As CurrencyManager
    Private Field As GroupFieldDescriptor

    'Used for locking the component
    Private m_Path, m_FileName, DBPath As String
    Private DBIndex As Integer

    Private bRegistered As Boolean
    Private Lock As clsLock

    ''' <summary>
    ''' Licence state. It stays NotChecked until GetStatus first runs, and that result is then
    ''' reused for the control's lifetime.
    ''' </summary>
    Private Enum Status
        NotChecked
        OK
        NotOK
    End Enum
    Private CurrentStatus As Status
    Private bAlreadyDisplayed As Boolean = False

    '==========

    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property GroupListComponent() As Act.Framework.ComponentModel.GroupListComponent Implements IGroupFieldBoundControl.GroupListComponent
        Get
            Return (List)
        End Get
        Set(ByVal Value As GroupListComponent)
            ' Detach from the previous list before replacing it, so a list that has been swapped
            ' out no longer calls OnConnected on this control.
            If Not List Is Nothing Then
                RemoveHandler List.Connected, AddressOf Me.OnConnected
            End If
            List = Value
            If Not List Is Nothing Then
                AddHandler List.Connected, AddressOf Me.OnConnected
            End If
        End Set
    End Property

    <Browsable(True), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Property GroupFieldDescriptor() As GroupFieldDescriptor Implements IGroupFieldBoundControl.GroupFieldDescriptor
        Get
            Return (Field)
        End Get
        Set(ByVal Value As GroupFieldDescriptor)
            Field = Value
        End Set
    End Property

    Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue

    End Sub

    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements IGroupFieldBoundControl.GetFieldTypeFilter
        Return Nothing
    End Function

    ''' <summary>
    ''' Fallback folder for field values that do not name an existing file on their own. The click
    ''' handler may append a folder separator to it, and that change stays in the property.
    ''' </summary>
    <Editor("System.Windows.Forms.Design.FolderNameEditor, System.Design", GetType(System.Drawing.Design.UITypeEditor)), Browsable(True), Description("(Optional) Folder where program or file to launch is located.")> Public Property DefaultFolder() As String
        Get
            Return (m_Path)
        End Get
        Set(ByVal Value As String)
            m_Path = Value
        End Set
    End Property

    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return ("Group OpenDocument")
        End Get
    End Property

    Public ReadOnly Property version() As String
        Get
            Return cAppVersion
        End Get
    End Property

    ''' <summary>
    ''' Runs when the group list connects, but only at run time and once the control has a
    ''' BindingContext. Any exception while binding is swallowed, which leaves Manager as it was.
    ''' </summary>
    Private Sub OnConnected()
        'Looks like this was connected to a list, lets refresh in case
        'it contains new data
        If List IsNot Nothing And BindingContext IsNot Nothing And Not DesignMode Then

            Try
                Dim l As GroupList
                l = List.GroupList

                If l IsNot Nothing Then
                    ' Unhook the old manager first, so that a reconnect does not leave two
                    ' PositionChanged subscriptions.
                    If Not Manager Is Nothing Then
                        RemoveHandler Manager.PositionChanged, AddressOf Me.GroupChanged
                    End If

                    Manager = CType(BindingContext.Item(l), CurrencyManager)
                    AddHandler Manager.PositionChanged, AddressOf Me.GroupChanged

                    ' Called directly so the control reacts to the current group without waiting
                    ' for a position change.
                    GroupChanged(Nothing, Nothing)
                End If
            Catch
            End Try
        End If
    End Sub

    Private Sub GroupChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        If CurrentStatus = Status.NotChecked Then
            'We check the status only once
            CurrentStatus = GetStatus()
        End If

        If CurrentStatus = Status.OK Then
            Dim fFile As IO.FileInfo
            Dim sFileName As String

            ' Count > 0 together with Position > -1 ensures Manager.Current is a real group; both
            ' operands of And are evaluated.
            If Not Manager Is Nothing AndAlso (Manager.Count > 0 And Manager.Position > -1) Then
                Dim g As Group
                g = CType(Manager.Current, Group)
                If Not g Is Nothing Then
                    ' The bound field's value is used as a path, and an empty value makes the
                    ' click do nothing.
                    sFileName = CStr(Field.GetValue(g))
                    If sFileName <> "" Then
                        ' A bare name such as "a.pdf" resolves against the process's current
                        ' directory here, so it usually fails Exists and falls through to the
                        ' DefaultFolder branch.
                        fFile = New IO.FileInfo(sFileName)
                        If fFile.Exists Then
                            'Either we use the full path
                            Try
                                ' Process.Start hands the path to the shell, which opens it with
                                ' the associated program; any failure becomes an error box rather
                                ' than an exception.
                                Process.Start(fFile.FullName)
                            Catch ex As Exception
                                MessageBox.Show("Unable to open the file " & fFile.FullName & ".  ", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try

                        Else
                            'Or we use the relative path
                            If DefaultFolder <> "" Then
                                Dim DirectoryName As New IO.DirectoryInfo(DefaultFolder)
                                If DirectoryName.Exists Then
                                    ' If the folder's last character differs from the separator
                                    ' GetFolderSeparator gives for it, one is appended. Otherwise
                                    ' "Docs" plus "a.pdf" would join into "Docsa.pdf" instead of a
                                    ' file inside Docs.
                                    If Strings.Right(DefaultFolder, 1) <> GetFolderSeparator(DefaultFolder) Then
                                        DefaultFolder &= CStr(GetFolderSeparator(DefaultFolder))
                                    End If
                                    fFile = New IO.FileInfo(DefaultFolder & sFileName)

                                    If fFile.Exists Then
                                        Try
                                            Process.Start(fFile.FullName)
                                        Catch ex As Exception
                                            MessageBox.Show("Unable to open the file " & fFile.FullName & ".  ", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        End Try
                                    Else
                                        MessageBox.Show("Unable to find the specified file: " & fFile.FullName & ". ", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    End If
                                Else
                                    MessageBox.Show("Unable to find the specified file: " & fFile.FullName & ". ", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If
                            Else
                                MessageBox.Show("Unable to find the specified file: " & fFile.FullName & ". ", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' Reached when GetStatus reported NotOK; the user goes straight to the
            ' about/registration dialog.
            MessageBox.Show("The trial version has expired.", cAppName)
            Register(Nothing, Nothing)
        End If
    End Sub

    Private Sub GroupOpenDocument_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ShowMenu(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Every bounds change is clamped to at least 4x4 pixels; for example, a requested 2x50 becomes
    ''' 4x50.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
        If width < 4 Then width = 4
        If height < 4 Then height = 4

        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub


#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' The menu is rebuilt on each right-click and the previous one disposed, so handlers attach
    ''' only to the new items.
    ''' </summary>
    Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
        ContextMenu1 = New System.Windows.Forms.ContextMenu
        mnuSep = New System.Windows.Forms.MenuItem
        mnuAbout = New System.Windows.Forms.MenuItem
        mnuManual = New System.Windows.Forms.MenuItem

        With ContextMenu1.MenuItems
            .AddRange(New System.Windows.Forms.MenuItem() {Me.mnuManual, Me.mnuSep, Me.mnuAbout})
        End With

        Me.mnuManual.Index = 0
        Me.mnuManual.Text = "User's manual"

        Me.mnuSep.Index = 1
        Me.mnuSep.Text = "-"

        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About..."

        AddHandler mnuManual.Click, AddressOf ShowManual
        AddHandler mnuAbout.Click, AddressOf Register

        ' e.X and e.Y come from this control's MouseDown, so they are already in the control's own
        ' coordinates.
        Me.ContextMenu1.Show(Me, New Point(e.X, e.Y))
    End Sub

    Private Sub ShowManual(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Expects the manual next to the application path. A missing file and a missing PDF
            ' viewer both end in the same message.
            Process.Start(cAppPath & "\Manual_GeneralPack2005.pdf")
        Catch ex As Exception
            MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Handles both the About menu item and the expiry path from the click handler.
    ''' </summary>
    Private Sub Register(ByVal sender As Object, ByVal e As EventArgs)
        If CurrentStatus = Status.NotChecked Then
            'We check the status only once
            CurrentStatus = GetStatus()
        End If

        'We end up in here if the trial version has expired
        Dim WasRegistered As Boolean
        ' Captured before the dialog, so the success message appears only when this dialog turns
        ' an unregistered user into a registered one.
        WasRegistered = ExpReg.Registered
        bAlreadyDisplayed = True
        ' Constructing clsLock records the current date as the last run. It can also throw
        ' RegistrationException, which propagates to the caller.
        Lock = New clsLock(cAppName, cSoftwareCode)

        Dim DaysLeft As Integer
        ' Goes negative once the trial is over; for example, cTrialDays 30 with 32 used days gives
        ' -2, which is passed to the dialog.
        DaysLeft = cTrialDays - Lock.UsedDays

        Dim f As New FormAboutReg(cAppName, cAppVersion, ExpReg, DaysLeft)

        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If Not WasRegistered Then
                If ExpReg.Registered Then
                    MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart the program and enjoy it!")
                    'We set the new values
                    Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                    ' Stored with the user name as the value name, which is the same value
                    ' GetStatus reads back on later runs.
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the database data, then checks the current user's stored registration code and the
    ''' trial days left. When sDatabasePath is empty, the function ends without a Return and yields
    ''' the enum default, NotChecked.
    ''' </summary>
    Private Function GetStatus() As Status
        Initialize_DBData()
        If sDatabasePath <> "" Then
            ExpReg.Username = sCurrentUserName
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration") 'Set the RegistryKey for the application
            ' A missing value becomes Nothing, and a Nothing code makes the registration check
            ' return False.
            ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username)) 'Reads the registration key of that user
            bRegistered = ExpReg.Registered

            Lock = New clsLock(cAppName, cSoftwareCode)

            Dim DaysLeft As Integer
            DaysLeft = cTrialDays - Lock.UsedDays

            ' Registration overrides the trial; otherwise the last trial day still passes. With 30
            ' trial days, 30 used leaves 0 (OK), while 31 used gives -1 (NotOK).
            If bRegistered OrElse DaysLeft >= 0 Then
                Return Status.OK
            Else
                Return Status.NotOK
            End If
        End If
    End Function
#End Region

End Class
End Namespace
