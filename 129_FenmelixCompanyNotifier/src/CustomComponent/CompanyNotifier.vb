' Shows a picture on a company layout, chosen by testing one bound company field against up to ten
' conditions, but only once a registration or trial check passes. Setting CompanyListComponent
' subscribes to the list's Connected event. OnConnected then binds to the form's CurrencyManager
' for the company list, so each move to another company runs CompanyChanged and then Refresh_Icon.
' Unless DoNotMonitorField is set, a one-second timer re-reads the field and refreshes only when
' the value differs from OldValue, the value last tested. The licence status is computed on the
' first refresh and kept in CurrentStatus, and a right-click opens a menu with the manual and the
' about/registration dialog.
Imports Microsoft.Win32
Imports Act.Framework.Companies
Imports Act.Framework.ComponentModel
Imports Act.Framework.MutableEntities
Imports System.Windows.Forms
Imports Act.Shared.ComponentModel
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports Act.UI.Designer.Controls


Namespace CustomComponent
<LayoutToolboxItemFriendlyName(), _
Designer(GetType(MyControlDesigner)), CustomControl(True), Tabable(True), _
ToolboxItemFilter("Standard"), ToolboxBitmap("Plugins\Fenmelix\Advanced Layout Tools - Notifier Pack\Notifier.ico")> Public Class CompanyNotifier
    Inherits NotifierControl
    Implements ICompanyFieldBoundControl, IUpdateableComponent

    ''' <summary>
    ''' NotChecked is the starting value of CurrentStatus, so the first Refresh_Icon or
    ''' ShowRegWindow call runs GetStatus; an OK or NotOK result is then kept for the life of the
    ''' control.
    ''' </summary>
    Public Enum Status
        NotChecked
        OK
        NotOK
    End Enum

#Region "Binding Variables"
    Private List As CompanyListComponent
    Private Manager As CurrencyManager
    Private Field As CompanyFieldDescriptor
#End Region

#Region "My Variables"
    Private m_Path, m_FileName, DBPath As String
    Private DBIndex As Integer
    Private bRegistered As Boolean
    Private Lock As clsLock
    Private CurrentStatus As Status
    Private IsDirty As Boolean = False

    ''' <summary>
    ''' Field value last tested by Refresh_Icon; Timer1_Tick compares the live value against it so
    ''' the icon is redrawn only after a real change.
    ''' </summary>
    Private OldValue As String

#End Region

#Region "Default"

    Public Sub New()
		' This call is required by the Windows Form Designer.
		InitializeComponent()
        ' Right-clicks on the inner picture reach this control through PictureMouseDown, which
        ' Notifier_MouseDown filters for the right button.
        AddHandler PictureMouseDown, AddressOf Notifier_MouseDown
    End Sub

#End Region

#Region "Binding Properties"

	Public Property CompanyListComponent() As CompanyListComponent Implements ICompanyFieldBoundControl.CompanyListComponent
		Get
			Return List
		End Get
		Set(ByVal Value As CompanyListComponent)
			' Detaching from the previous list first keeps a replaced list from still calling
			' OnConnected for this control.
			If Not List Is Nothing Then
				RemoveHandler List.Connected, AddressOf OnConnected
			End If
			List = Value
			If Not List Is Nothing Then AddHandler List.Connected, AddressOf OnConnected
		End Set
	End Property

    Public Property CompanyFieldDescriptor() As CompanyFieldDescriptor Implements ICompanyFieldBoundControl.CompanyFieldDescriptor
        Get
            Return Field
        End Get
        Set(ByVal Value As CompanyFieldDescriptor)
            Field = Value
        End Set
    End Property

	Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements ICompanyFieldBoundControl.GetFieldTypeFilter
		Return Nothing
	End Function

	Public Sub UpdateValue() Implements Act.Framework.ComponentModel.IUpdateableComponent.UpdateValue

	End Sub

    Private Sub OnConnected()
        ' Cleared first so that a skipped or failed binding, or a NotOK licence status, leaves the
        ' control blank rather than showing the previous company's icon.
        PictureBox1.Image = Nothing

        If List IsNot Nothing And Me.BindingContext IsNot Nothing And Not DesignMode Then
            ' Any binding failure is swallowed; if it happens before the timer is enabled, the
            ' control stays blank and does not poll.
            Try
                Dim Companies As CompanyList = List.CompanyList
                If Companies IsNot Nothing Then
                    ' Unhooking the old manager before replacing it stops CompanyChanged from
                    ' running once per manager when Connected fires more than once.
                    If Manager IsNot Nothing Then
                        RemoveHandler Manager.PositionChanged, AddressOf CompanyChanged
                    End If
                    Manager = DirectCast(Me.BindingContext.Item(Companies), System.Windows.Forms.CurrencyManager)
                    AddHandler Manager.PositionChanged, AddressOf CompanyChanged
                    ' Called directly so the current company's icon appears at once, without
                    ' waiting for the first position change.
                    CompanyChanged(Nothing, Nothing)

                    If Not DoNotMonitorField Then
                        ' Polls every 1000 ms so that edits to the field on the current record
                        ' update the icon without moving to another company.
                        Timer1.Interval = 1000
                        Timer1.Enabled = True
                    End If
                End If
            Catch
            End Try
        End If
    End Sub

    Private Sub CompanyChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' A Count of 0 or a Position of -1 means there is no current company, so the icon is left
        ' as it is.
        If Manager.Count > 0 And Manager.Position > -1 Then
            Dim c As Company = CType(Manager.Current, Company)
            Refresh_Icon(c)
        End If
    End Sub

#End Region

#Region "My Methods"

	Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

			' The menu is rebuilt on every right-click; disposing the previous one releases it
			' together with its item handlers.
			If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
			ContextMenu1 = New System.Windows.Forms.ContextMenu
			mnuSep = New System.Windows.Forms.MenuItem
			mnuAbout = New System.Windows.Forms.MenuItem
			mnuManual = New System.Windows.Forms.MenuItem

			ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuManual, mnuSep, mnuAbout})

			mnuManual.Index = 0
			mnuManual.Text = "User's manual"

			mnuSep.Index = 1
			mnuSep.Text = "-"

			mnuAbout.Index = 2
			mnuAbout.Text = "About..."

			AddHandler mnuManual.Click, AddressOf ShowManual
			AddHandler mnuAbout.Click, AddressOf Register

			ContextMenu1.Show(Me, New Point(e.X, e.Y))

	End Sub

	Private Sub ShowManual(ByVal sender As Object, ByVal e As System.EventArgs)
		Try
			' Opens the PDF with the program the system associates with the file; any failure,
			' including a missing file, ends in the message box below.
			System.Diagnostics.Process.Start(cAppPath & "\Manual_Notifier2005.pdf")
		Catch ex As Exception
            MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub

	Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)

			' Captured before the dialog opens, so the success message appears only when this
			' dialog changed the state from unregistered to registered.
			Dim RegisteredYet As Boolean = ExpReg.Registered()

			Dim frmAboutReg As New FormAboutReg(cAppName, cAppVersion, ExpReg, cTrialDays)

			If DialogResult.OK = frmAboutReg.ShowDialog() Then
				If Not RegisteredYet Then
                    If ExpReg.Registered Then
                        MessageBox.Show("Congratulations. You are now fully registered." & vbNewLine & "Please restart the program and enjoy it!")
                        ' Stores the code under a value named after the user name, which is where
                        ' GetStatus reads it back on the next status check.
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
				End If
			End If
	End Sub

#End Region

#Region "Fenmelix's properties & Members"

	''' <summary>
	''' The Name used in the list of available toolbox items
	''' </summary>
	''' <returns>The friendly name of this layout control</returns>
	Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
		Get
            Return "Company Notifier"
		End Get
	End Property

	Public ReadOnly Property Version() As String
		Get
			Return cAppVersion
		End Get
	End Property

#End Region

#Region "Others: Bound Checks, get company status, ..."

    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)

        ' Keeps both sides at 4 pixels or more, whether the size comes from the designer or from
        ' the image-size assignments in Refresh_Icon.
        If width < 4 Then
            width = 4
        End If
        If height < 4 Then
            height = 4
        End If
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    Private Sub Refresh_Icon(c As Company)

        ' A NotOK result skips everything below, so the icon stays as OnConnected cleared it.
        If CurrentStatus = Status.NotChecked Then CurrentStatus = GetStatus()
        If CurrentStatus = Status.OK Then
            If c IsNot Nothing AndAlso Field IsNot Nothing Then

                ' The field value is converted to the string that every condition is tested
                ' against, and it is also stored so Timer1_Tick can detect later changes.
                OldValue = CStr(Field.GetValue(c))

                ' Conditions are tried in order from 1 to 10 and the first match wins: a value
                ' meeting both Condition2 and Condition5 gets only ImageCondition2Met. The number
                ' passed to GetImage is the matching condition's index, with 0 meaning no
                ' condition matched.
                If ConditionIsMet(Condition1, OldValue) Then
                    If ImageCondition1Met <> NotifierControl.NotifierIcon.None Then
                        Image = GetImage(ImageCondition1Met, 1)
                        ' The control takes the picture's own size so the icon is drawn unscaled.
                        If Image IsNot Nothing Then Size = Image.Size
                    Else
                        Image = Nothing
                    End If
                ElseIf ConditionIsMet(Condition2, OldValue) Then
                    If ImageCondition2Met <> NotifierControl.NotifierIcon.None Then
                        Image = GetImage(ImageCondition2Met, 2)
                        If Image IsNot Nothing Then Size = Image.Size
                    Else
                        Image = Nothing
                    End If
                ElseIf ConditionIsMet(Condition3, OldValue) Then
                    If ImageCondition3Met <> NotifierControl.NotifierIcon.None Then
                        Image = GetImage(ImageCondition3Met, 3)
                        If Image IsNot Nothing Then Size = Image.Size
                    Else
                        Image = Nothing
                    End If
                ElseIf ConditionIsMet(Condition4, OldValue) Then
                    If ImageCondition4Met <> NotifierControl.NotifierIcon.None Then
                        Image = GetImage(ImageCondition4Met, 4)
                        If Image IsNot Nothing Then Size = Image.Size
                    Else
                        Image = Nothing
                    End If
                ElseIf ConditionIsMet(Condition5, OldValue) Then
                    If ImageCondition5Met <> NotifierControl.NotifierIcon.None Then
                        Image = GetImage(ImageCondition5Met, 5)
                        If Image IsNot Nothing Then Size = Image.Size
                    Else
                        Image = Nothing
                    End If
                ElseIf ConditionIsMet(Condition6, OldValue) Then
                    If ImageCondition6Met <> NotifierControl.NotifierIcon.None Then
                        Image = GetImage(ImageCondition6Met, 6)
                        If Image IsNot Nothing Then Size = Image.Size
                    Else
                        Image = Nothing
                    End If
                ElseIf ConditionIsMet(Condition7, OldValue) Then
                    If ImageCondition7Met <> NotifierControl.NotifierIcon.None Then
                        Image = GetImage(ImageCondition7Met, 7)
                        If Image IsNot Nothing Then Size = Image.Size
                    Else
                        Image = Nothing
                    End If
                ElseIf ConditionIsMet(Condition8, OldValue) Then
                    If ImageCondition8Met <> NotifierControl.NotifierIcon.None Then
                        Image = GetImage(ImageCondition8Met, 8)
                        If Image IsNot Nothing Then Size = Image.Size
                    Else
                        Image = Nothing
                    End If
                ElseIf ConditionIsMet(Condition9, OldValue) Then
                    If ImageCondition9Met <> NotifierControl.NotifierIcon.None Then
                        Image = GetImage(ImageCondition9Met, 9)
                        If Image IsNot Nothing Then Size = Image.Size
                    Else
                        Image = Nothing
                    End If
                ElseIf ConditionIsMet(Condition10, OldValue) Then
                    If ImageCondition10Met <> NotifierControl.NotifierIcon.None Then
                        Image = GetImage(ImageCondition10Met, 10)
                        If Image IsNot Nothing Then Size = Image.Size
                    Else
                        Image = Nothing
                    End If
                Else
                    ' Fallback when none of the ten conditions matched; setting
                    ' ImageNoConditionMet to None hides the icon instead.
                    If ImageNoConditionMet <> NotifierControl.NotifierIcon.None Then
                        Image = GetImage(ImageNoConditionMet, 0)
                        If Image IsNot Nothing Then Size = Image.Size
                    Else
                        Image = Nothing
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Current is read before the Count/Position guard, so when there is no current record
            ' the exception is raised here and swallowed by the Catch.
            Dim c As Company = CType(Manager.Current, Company)
            If Manager.Count > 0 And Manager.Position > -1 Then
                ' Only a difference from the stored string triggers Refresh_Icon, which then
                ' updates OldValue to the new value.
                If Field.GetValue(c) <> OldValue Then
                    Refresh_Icon(c)
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same dialog and registry flow as Register, but first makes sure the licence
    ''' status has been computed.
    ''' </summary>
    Private Sub ShowRegWindow()

        If CurrentStatus = Status.NotChecked Then
            CurrentStatus = GetStatus()
        End If

        Dim RegisteredYet As Boolean = ExpReg.Registered()

        Dim frmAboutReg As New FormAboutReg(cAppName, cAppVersion, ExpReg, cTrialDays)
        frmAboutReg.ShowDialog()

        If frmAboutReg.DialogResult = DialogResult.OK Then
            If Not RegisteredYet Then
                If ExpReg.Registered Then
                    MessageBox.Show("Congratulations. You are now fully registered." & vbNewLine & "Please restart the program and enjoy it!")
                    Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                    Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                Else
                    MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End If
    End Sub

	''' <summary>
	''' Reads the code stored for the current user name, and without a valid one allows use while
	''' trial days remain: with cTrialDays 30 and UsedDays 30, remainingDays is 0 and the result is
	''' OK, while at 31 it is NotOK. When sDatabasePath is empty no Return runs, so the function
	''' yields Status.NotChecked and the check is repeated on the next refresh.
	''' </summary>
	Public Function GetStatus() As Status
        Initialize_DBData()

        If "" <> sDatabasePath Then
            ExpReg.Username = sCurrentUserName
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
            ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username))

            bRegistered = ExpReg.Registered

            ' The clsLock constructor records the first and last run dates and can throw
            ' RegistrationException, which reaches the caller of GetStatus.
            Lock = New clsLock(cAppName, cSoftwareCode)
            Dim remainingDays As Integer = cTrialDays - Lock.UsedDays

            If bRegistered OrElse remainingDays >= 0 Then
                Return Status.OK
            Else
                Return Status.NotOK
            End If
        Else

        End If
    End Function

    Private Sub Notifier_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            ShowMenu(sender, e)
        End If
    End Sub

#End Region

End Class
End Namespace
