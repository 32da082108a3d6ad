' A layout button that opens a configured program (with an optional argument) or a folder when
' clicked, gated by a licensing check. The first click calls GetStatus, which accepts a registered
' serial, a stored registration code or an unexpired trial, and caches the result in CurrentStatus
' so later clicks skip the check. A status other than OK sends the click to Register, the same
' dialog reached from the right-click menu, which saves a newly accepted code to the registry key
' GetStatus reads.
Imports Act.Framework
Imports Microsoft.Win32

Namespace Fenmelix
<System.ComponentModel.ToolboxItemFilter("Standard"), _
 Act.Shared.ComponentModel.LayoutToolboxItemFriendlyName(), _
 System.ComponentModel.Designer(GetType(MyControlDesigner)), _
 Act.Shared.ComponentModel.CustomControl(True)> _
Public Class LaunchButton
    Inherits System.Windows.Forms.Button

    ''' <summary>
    ''' NotChecked is 0, the value a new CurrentStatus field holds, so the first click or Register
    ''' call runs GetStatus.
    ''' </summary>
    Enum Status
        NotChecked = 0
        OK = 1
        NotOK = 2
    End Enum

    Dim m_FilePath As String
    Dim m_FolderPath As String
    Dim m_Arg As String
    Dim m_File As System.IO.FileInfo
    Dim bRegistered As Boolean
    Dim Lock As clsLock
    Dim CurrentStatus As Status
    Dim bAlreadyDisplayed As Boolean = False

    Private Sub LaunchButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

        If CurrentStatus = Status.NotChecked Then
            'Existence check only performed when the button is clicked or the define file dialog is called from the property grid
            CurrentStatus = GetStatus()
        End If
        ' Any status other than OK reaches the expired-trial branch, including NotChecked when
        ' GetStatus assigns nothing.
        If CurrentStatus = Status.OK Then
            ' File takes precedence over Folder. VB string comparison treats Nothing as equal to
            ' String.Empty, so an unset File falls through to the Folder check, and when both are
            ' unset nothing happens.
            If Me.File <> String.Empty Then
                Try
                    ' Any exception from Process.Start, not only a missing path, is reported with
                    ' the same message.
                    Process.Start(File, LaunchArgument)
                Catch ex As System.Exception
                    System.Windows.Forms.MessageBox.Show("Unable to locate the program/document to open.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            ElseIf Folder <> String.Empty Then
                Try
                    Process.Start(Folder)
                Catch ex As System.Exception
                    System.Windows.Forms.MessageBox.Show("Unable to locate the folder to open.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        Else
            MessageBox.Show("The trial version has expired.", cAppName)
            ' The registration dialog opens after the notice so a code can be entered; Nothing is
            ' passed because Register does not use its sender or event arguments.
            Register(Nothing, Nothing)
        End If
    End Sub
    ReadOnly Property version() As String
        Get
            Return cAppVersion
        End Get

    End Property
    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "LaunchButton"
        End Get
    End Property
    <System.ComponentModel.DescriptionAttribute("Path of program or document to be opened when button is clicked."), _
          System.ComponentModel.Category("Behavior"), System.ComponentModel.Editor(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property File() As String
        Get
            Return m_FilePath
        End Get
        Set(ByVal Value As String)
            m_FilePath = Value
        End Set
    End Property
    <System.ComponentModel.DescriptionAttribute("Path of folder to be opened when button is clicked."), _
          System.ComponentModel.Category("Behavior"), System.ComponentModel.Editor(GetType(System.Windows.Forms.Design.FolderNameEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Folder() As String
        Get
            Return m_FolderPath
        End Get
        Set(ByVal Value As String)
            m_FolderPath = Value
        End Set
    End Property
    <System.ComponentModel.DescriptionAttribute("Command line argument to pass to the program to be launched."), _
          System.ComponentModel.Category("Behavior")> _
    Public Property LaunchArgument() As String
        Get
            Return m_Arg
        End Get
        Set(ByVal Value As String)
            m_Arg = Value
        End Set
    End Property

    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu

    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem

    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

    Friend WithEvents mnuManual As System.Windows.Forms.MenuItem

    Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A new menu is built on every right-click, so the previous one is disposed first, and the
        ' fresh items get their Click handlers attached below.
        If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuSep = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuManual = New System.Windows.Forms.MenuItem

        With ContextMenu1.MenuItems
            .AddRange(New System.Windows.Forms.MenuItem() {Me.mnuManual, Me.mnuSep, Me.mnuAbout})
        End With

        ' 
        ' mnuManual
        ' 
        mnuManual.Index = 0
        mnuManual.Text = "User's manual" '< replace with your preferred text
        ' 
        ' mnuSep
        ' 
        mnuSep.Index = 1
        mnuSep.Text = "-" '< "-" = separator
        ' 
        ' mnuAbout
        ' 
        mnuAbout.Index = 2
        mnuAbout.Text = "About..." '< replace with your preferred text
        AddHandler mnuManual.Click, AddressOf ShowManual
        AddHandler mnuAbout.Click, AddressOf Register

        ' e.X and e.Y come from this control's MouseDown event, so the menu opens at the cursor in
        ' the button's own coordinates.
        ContextMenu1.Show(Me, New System.Drawing.Point(e.X, e.Y))
    End Sub
    Private Sub ShowManual(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The manual opens through its file association; any failure shows the error message.
            Process.Start(cAppPath & "\Manual_GeneralPack2006.pdf")
        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim _frmAboutReg As FormAboutReg
        Dim bLocalRegistered As Boolean
        If CurrentStatus = Status.NotChecked Then
            'Existence check only performed when the button is clicked or the define file dialog is called from the property grid
            CurrentStatus = GetStatus()
        End If
        ' This stays 0 when ExpReg is already registered, because only the unregistered branch
        ' computes it.
        Dim iRemainingDays As Integer
        ' With a serial registration the dialog only displays the serial. Otherwise it receives
        ' ExpReg, the remaining trial days and the cached status.
        If clsLanlerex.isRegBySerial Then
            _frmAboutReg = New FormAboutReg(cAppName, cAppVersion, clsLanlerex.SerialNumber(cPluginKey))
            _frmAboutReg.ShowDialog()
        Else
            bLocalRegistered = ExpReg.Registered
            bAlreadyDisplayed = True
            If Not bLocalRegistered Then
                ' Constructing clsLock writes the current date as the last run, so UsedDays counts
                ' whole days from the first run to now. The constructor throws
                ' RegistrationException on inconsistent trial entries, and nothing in this class
                ' catches it.
                Lock = New clsLock(cAppName, cSoftwareCode)
                iRemainingDays = cTrialDays - Lock.UsedDays
            End If
            _frmAboutReg = New FormAboutReg(cAppName, cAppVersion, ExpReg, iRemainingDays, CurrentStatus)


            If _frmAboutReg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                'user clicked OK
                'test if we are in NotRegistered State and Registration is now OK
                If Not bLocalRegistered Then
                    ' ExpReg, which was handed to the dialog, is checked again to see whether the
                    ' code entered there now validates.
                    If ExpReg.Registered Then
                        System.Windows.Forms.MessageBox.Show("Congratulations. You are now fully registered." & _
                        vbCrLf & "Please restart ACT! and enjoy your newly registered add-on!")
                        ' The code is stored under the user name in the same Registration key that
                        ' GetStatus reads, so later checks find it.
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        System.Windows.Forms.MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ' Clearing the rejected code keeps ExpReg unregistered for later checks in
                        ' this instance.
                        ExpReg.RegCode = ""
                    End If
                End If
            End If
        End If

    End Sub
    Private Function GetStatus() As Status
        Initialize_DBData()
        ' A registered serial returns OK at once. A serial that is not registered falls through to
        ' the user-name code and trial checks.
        If clsLanlerex.isRegBySerial Then
            'A Serial is used.
            If clsLanlerex.Registered(cPluginKey) Then
                GetStatus = Status.OK
                Exit Function
            End If
        End If
        ' When sDatabasePath is empty, no branch assigns the result, so the function returns its
        ' default, Status.NotChecked, and the next click checks again.
        If Not sDatabasePath = "" Then
            ExpReg.Username = sCurrentUserName
            'VERIFY REGISTRATION
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
            ExpReg.RegCode = Key.GetValue(ExpReg.Username)
            If clsRegBySerialNumber.isRegBySerial Then
                bRegistered = clsRegBySerialNumber.Registered
            Else
                bRegistered = ExpReg.Registered
            End If
            If bRegistered Then
                GetStatus = Status.OK
            Else
                Lock = New clsLock(cAppName, cSoftwareCode)
                Dim _iUsedDays As Integer
                ' This holds the days remaining. With a 30-day trial, 30 used days gives 0 and
                ' stays OK, while 31 gives -1 and NotOK.
                _iUsedDays = cTrialDays - Lock.UsedDays
                If _iUsedDays >= 0 Then
                    GetStatus = Status.OK
                Else
                    GetStatus = Status.NotOK
                End If
            End If
        Else
        End If

    End Function

    Private Sub LaunchButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Right Then
            ShowMenu(sender, e)
        End If
    End Sub

End Class
End Namespace
