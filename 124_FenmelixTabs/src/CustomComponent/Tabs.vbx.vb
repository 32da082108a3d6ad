' TabControl for the layout designer that also enforces a registration or trial check. On each
' click the status is worked out once and cached in CurrentStatus. If the trial has expired, a
' message and the about/registration dialog appear and the first tab is selected again. A
' right-click builds a fresh context menu whose About entry runs the same Register routine.
' GetStatus checks, in order, serial-file registration, a stored registration code, and then the
' days left in the trial through clsLock, using shared values from Module1 such as ExpReg, Key and
' cTrialDays.
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.ComponentModel.Design
Imports Act.Shared.ComponentModel

Namespace CustomComponent
    <DesignerAttribute(GetType(MyControlDesigner))> _
    <Act.Shared.ComponentModel.CustomControlAttribute(True)> _
    <Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute()> _
    <Act.Shared.ComponentModel.TabableAttribute(True)> _
    <ToolboxItemFilter("Standard")> _
    Public Class Tabs
        Inherits TabControl


        Private bRegistered As Boolean
        Private Lock As clsLock
        'Status
        Enum Status
            ''' <summary>
            ''' NotChecked is 0, the default value of the enum, so a new control starts unchecked
            ''' and GetStatus runs on the first click.
            ''' </summary>
            NotChecked = 0
            OK = 1
            NotOK = 2
        End Enum

        'Current Status
        Private CurrentStatus As Status

        Sub New()
            bAlreadyDisplayed = False
        End Sub

        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "Tabs"
            End Get
        End Property

        Public ReadOnly Property version() As String
            Get
                Return cAppVersion
            End Get
        End Property

        Private Function GetStatus() As Status
            Dim result As Status

            ' Initialize_DBData runs before every status check; it opens and then closes a
            ' database connection.
            Initialize_DBData()
            If clsLanlerex.isRegBySerial Then
                If clsLanlerex.Registered(cPluginKey) Then
                    result = Status.OK
                    Return result
                End If
            End If

            ' When sDatabasePath is empty and serial registration fails, result is never assigned
            ' and keeps its default, NotChecked, so the check runs again on the next click.
            If sDatabasePath <> "" Then
                ExpReg.Username = sCurrentUserName
                ' CreateSubKey opens the key, or creates it if missing; the registration code is
                ' stored under a value named after the current user.
                Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\" & "Registration")
                ExpReg.RegCode = Key.GetValue(ExpReg.Username)
                If clsRegBySerialNumber.isRegBySerial Then
                    bRegistered = clsRegBySerialNumber.Registered()
                Else
                    bRegistered = ExpReg.Registered
                End If
                If bRegistered = True Then
                    result = Status.OK
                Else
                    Lock = New clsLock(cAppName, cSoftwareCode)
                    Dim nTempTrialDays As Integer
                    ' With cTrialDays at 30, UsedDays of 30 leaves 0 and still counts as OK, while
                    ' 31 leaves -1 and gives NotOK.
                    nTempTrialDays = cTrialDays - Lock.UsedDays
                    If nTempTrialDays < 0 Then
                        result = Status.NotOK
                    Else
                        result = Status.OK
                    End If
                End If
            Else
            End If

            Return result
        End Function

        Private bAlreadyDisplayed As Boolean
        ''' <summary>
        ''' Despite its name, this handler is attached to Click, not SelectedIndexChanged.
        ''' </summary>
        Private Sub Tab_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

            If (CurrentStatus = Status.NotChecked) Then
                CurrentStatus = GetStatus()
            End If
            'If the Currente Status is false then open the registration form if not already shwon and reselect the first tab
            If CurrentStatus = Status.NotOK Then
                If Not bAlreadyDisplayed Then
                    MessageBox.Show("The trial version has expired.", cAppName)
                    Register(Nothing, Nothing)
                    Me.SelectedTab = Me.TabPages(0)
                End If
            End If
            bAlreadyDisplayed = False
        End Sub

        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
        Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
        Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
        Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            ' The menu is rebuilt on every right-click, so the previous one is disposed first.
            If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
            ContextMenu1 = New System.Windows.Forms.ContextMenu()
            mnuSep = New System.Windows.Forms.MenuItem()
            mnuAbout = New System.Windows.Forms.MenuItem()
            mnuManual = New System.Windows.Forms.MenuItem()

            ' Initialize the ContextMenu to display the menu items.
            ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuManual, mnuSep, mnuAbout})

            ' Initialize mnuManual and set its properties.
            mnuManual.Index = 0
            mnuManual.Text = "User's manual"

            ' Initialize mnuSep
            mnuSep.Index = 1
            mnuSep.Text = "-"

            ' Initialize mnuAbout 
            mnuAbout.Index = 2
            mnuAbout.Text = "About..."
            AddHandler mnuManual.Click, AddressOf ShowManual
            AddHandler mnuAbout.Click, AddressOf Register
            ' e.X and e.Y are in the control's own coordinates, which is what ContextMenu.Show
            ' expects for the control passed in.
            ContextMenu1.Show(Me, New System.Drawing.Point(e.X, e.Y))

        End Sub

        Private Sub ShowManual(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim oException As Exception
            Try
                ' Process.Start opens the PDF with whatever program is associated with it; any
                ' exception leads to the error message below.
                System.Diagnostics.Process.Start(cAppPath & "\Manual_GeneralPack2006.pdf")
            Catch oException
                MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        Private Sub Register(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If (CurrentStatus = Status.NotChecked) Then
                CurrentStatus = GetStatus()
            End If
            ' In serial mode the dialog only shows the serial number, and its result is not
            ' checked.
            If clsLanlerex.isRegBySerial() Then
                Dim frmSRD As New FormAboutReg(cAppName, cAppVersion, clsLanlerex.SerialNumber(cPluginKey))
                frmSRD.ShowDialog()
            Else
                'If not registered by Serial Number
                Dim bIsRegistered As Boolean
                Dim nLeftDays As Integer
                bIsRegistered = ExpReg.Registered
                ' This makes the next Click skip the expiry prompt, which would otherwise reopen
                ' this dialog at once.
                bAlreadyDisplayed = True
                If bIsRegistered = False Then
                    Lock = New clsLock(cAppName, cSoftwareCode)
                    ' nLeftDays stays 0 when already registered and is negative once the trial has
                    ' run out, e.g. 30 - 33 = -3.
                    nLeftDays = cTrialDays - Lock.UsedDays
                    'Left Days can be negative
                End If
                Dim frmSRD As New FormAboutReg(cAppName, cAppVersion, ExpReg, nLeftDays, CurrentStatus)
                If frmSRD.ShowDialog() = DialogResult.OK Then
                    If bIsRegistered = False Then
                        ' Registered is read again after the dialog closes; the dialog was handed
                        ' ExpReg, so a code entered there is checked here.
                        If ExpReg.Registered = True Then
                            MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart ACT! and enjoy your newly registered add-on!")
                            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\" & "Registration")
                            ' The code is saved under the user's name in the same key GetStatus
                            ' reads, so the registration holds on later status checks.
                            Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                        Else
                            MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            ' An invalid code is cleared so it is not kept in ExpReg.
                            ExpReg.RegCode = ""
                        End If
                    End If
                End If
            End If
        End Sub

        Private Sub Tab_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
            ' Verify if mouse right button is pressed
            Select Case e.Button
                ' Only the right button opens the menu; other buttons do nothing here.
                Case MouseButtons.Right
                    ShowMenu(sender, e)
                Case Else
            End Select


        End Sub


    End Class
End Namespace
