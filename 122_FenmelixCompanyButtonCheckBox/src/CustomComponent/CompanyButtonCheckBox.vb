' Shows a yes/no company field on a layout as two push-style radio buttons, and supplies the
' designer that sets the control up when it is placed. At design time MyControlDesigner hides most
' inherited properties from the property grid. Once the control's handle exists, the designer
' opens a field picker and can add a caption label. At run time, assigning CompanyListComponent
' subscribes to its Connected event, and OnConnected binds a CurrencyManager over the company
' list. Each position change rebuilds the buttons and loads the current company's value into
' CheckedState, and UpdateValue writes it back.
#Region " Imports "

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Companies


Imports System.ComponentModel.Design
imports System.ComponentModel
imports System.Collections

imports Act.Shared.ComponentModel

Imports System.Threading


imports Microsoft.Win32
#End Region

Namespace CustomComponent

#Region " Class MyControlDesigner "

    ''' <summary>
    ''' Designer tied to CompanyButtonCheckBox through its DesignerAttribute. It prunes the property
    ''' grid and runs the field selection once, when the control is first placed.
    ''' </summary>
    Public Class MyControlDesigner
        Inherits LayoutControlDesigner

#Region " Constructors "

        Public Sub New()
            MyBase.New()

        End Sub
#End Region

#Region " Methods "

        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()
            ' The picker does not open here but on HandleCreated. SelectField then reads the
            ' control's Site, Parent and position.
            AddHandler Control.HandleCreated, AddressOf SelectField
        End Sub


        ''' <summary>
        ''' Removes these names before the base call so the property grid does not offer them for
        ''' this control. This includes CompanyListComponent and CheckedState, which the control
        ''' itself exposes and which are set through the picker or at run time instead.
        ''' </summary>
        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
            properties.Remove("Cursor")
            properties.Remove("Lines")
            properties.Remove("Scrollbars")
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
            properties.Remove("DockPadding")
            properties.Remove("AutoScroll")
            properties.Remove("AutoScrollMargin")
            properties.Remove("AutoScrollMinSize")
            properties.Remove("CompanyListComponent")
            properties.Remove("CheckedState")
            properties.Remove("ForeColor")
            properties.Remove("Font")
            properties.Remove("BackColor")
            properties.Remove("BackgroundImage")
            properties.Remove("RightToLeft")
            MyBase.PreFilterProperties(properties)
        End Sub

        Private Sub SelectField(ByVal sender As Object, ByVal E As EventArgs)
            ' The handler unhooks itself first, so the picker opens only once even if the handle
            ' is created again later.
            RemoveHandler Control.HandleCreated, AddressOf SelectField
            Dim oCompanyFieldBoundControl As ICompanyFieldBoundControl
            Dim CompanyPickerForm As CompanyFieldDescriptorPickerForm


            ' The designed control must implement ICompanyFieldBoundControl. The picker works on
            ' this control, and the label text below is read back from its CompanyFieldDescriptor
            ' after the dialog closes.
            oCompanyFieldBoundControl = CType(Me.Control, ICompanyFieldBoundControl)
            CompanyPickerForm = New CompanyFieldDescriptorPickerForm(oCompanyFieldBoundControl)

            If CompanyPickerForm.ShowDialog() = DialogResult.OK Then

                Dim serviceProvider As IServiceProvider
                Dim changeService As IComponentChangeService
                Dim Host As IDesignerHost
                Dim NewLabel As Act.UI.Designer.Controls.Label


                ' Design-time services come from the control's site. Either service may be absent,
                ' so each is checked before it is used.
                serviceProvider = Me.Control.Site
                Host = CType(serviceProvider.GetService(GetType(IDesignerHost)), IDesignerHost)
                changeService = CType(serviceProvider.GetService(GetType(IComponentChangeService)), IComponentChangeService)

                ' A label is added only when the user asked for one in the picker and a field was
                ' chosen. And evaluates all three operands rather than stopping at the first
                ' False.
                If CompanyPickerForm.ShouldAddLabel And _
                    (Not (oCompanyFieldBoundControl.CompanyFieldDescriptor Is Nothing)) And _
                    (Not (Me.Control.Site Is Nothing)) Then

                    If Not (Host Is Nothing) Then
                        Try
                            ' The label type is resolved by its assembly-qualified name and
                            ' created through the host, so it becomes a sited component on the
                            ' design surface. Any failure leaves NewLabel as Nothing, and the
                            ' method exits without adding a label.
                            NewLabel = CType(Host.CreateComponent(Type.GetType("Act.UI.Designer.Controls.Label, Act.UI.Designer.Controls")), Act.UI.Designer.Controls.Label)
                        Catch
                        End Try
                        If NewLabel Is Nothing Then Exit Sub

                        If Not (changeService Is Nothing) Then
                            ' The Changing and Changed notifications bracket the edits below so
                            ' the designer records them as a change to the new label.
                            changeService.OnComponentChanging(NewLabel, Nothing)
                        End If

                        NewLabel.SuspendLayout()
                        NewLabel.Text = oCompanyFieldBoundControl.CompanyFieldDescriptor.DisplayName
                        ' Puts the label's right edge 20 pixels left of the control. Example:
                        ' control Left 200 and label Width 100 give label Left 80, so the label
                        ' spans 80 to 180 and leaves a 20-pixel gap.
                        NewLabel.Left = Me.Control.Left - (NewLabel.Width + 20)
                        NewLabel.Top = Me.Control.Top
                        ' Parenting the label to the control's own container puts both in the same
                        ' coordinate space, so the Left and Top computed above line up.
                        NewLabel.Parent = Me.Control.Parent
                        NewLabel.BringToFront()
                        NewLabel.ResumeLayout()

                        If Not (changeService Is Nothing) Then
                            changeService.OnComponentChanged(NewLabel, Nothing, Nothing, Nothing)
                        End If

                        Dim oPropertyGrid As PropertyGrid = CType(serviceProvider.GetService(GetType(PropertyGrid)), PropertyGrid)

                        If Not (oPropertyGrid Is Nothing) Then

                            ' Selects both the control and its new label in the property grid, if
                            ' the host offers a PropertyGrid service.
                            oPropertyGrid.SelectedObjects = New Object() {Me.Control, NewLabel}

                        End If
                    End If
                End If
            End If
        End Sub


#End Region

    End Class


#End Region


#Region " Class CompanyButtonCheckBox "

    ''' <summary>
    ''' The DesignerAttribute ties this control to MyControlDesigner, so the property pruning and
    ''' the field picker above apply to it.
    ''' </summary>
    <CustomControl(True), ToolboxItemFilter("Standard"), _
    TabableAttribute(True), LayoutToolboxItemFriendlyName(), _
    DesignerAttribute(GetType(CustomComponent.MyControlDesigner)), _
    System.Drawing.ToolboxBitmap("Plugins\Fenmelix\Advanced Layout Tools - General Pack\Checkbox.ico")> _
    Public Class CompanyButtonCheckBox
        Implements ICompanyFieldBoundControl, IUpdateableComponent

#Region " Private Enums "

        ''' <summary>
        ''' Cached result of the licence check. NotChecked (0) is the default until Register first
        ''' calls GetStatus.
        ''' </summary>
        Private Enum Status
            NotChecked = 0
            OK = 1
            NotOK = 2
        End Enum
#End Region
#Region " Private Fields "
        ''' <summary>
        ''' Source list whose Connected event starts the binding. Manager, set in OnConnected,
        ''' tracks which company is current.
        ''' </summary>
        Private List As CompanyListComponent
        Private Manager As CurrencyManager
        Private Field As CompanyFieldDescriptor
        Private DateField As CompanyFieldDescriptor
        Private bRegistered As Boolean
        Private Lock As clsLock
        Private CurrentStatus As Status

        Dim bAlreadyDisplayed As Boolean = False
#End Region

#Region " Constructors "

        Public Sub New()
            MyBase.New()

        End Sub

#End Region

#Region " Methods "

        ''' <summary>
        ''' Replacing the component moves the Connected subscription to the new list, so only the
        ''' current list can trigger OnConnected.
        ''' </summary>
        Public Property CompanyListComponent() As CompanyListComponent Implements ICompanyFieldBoundControl.CompanyListComponent
            Get
                Return Me.List
            End Get
            Set(ByVal Value As CompanyListComponent)
                If Not Me.List Is Nothing Then RemoveHandler Me.List.Connected, AddressOf Me.OnConnected
                Me.List = Value
                If Not Me.List Is Nothing Then AddHandler Me.List.Connected, AddressOf Me.OnConnected
            End Set
        End Property

        Public Property CompanyFieldDescriptor() As CompanyFieldDescriptor Implements ICompanyFieldBoundControl.CompanyFieldDescriptor
            Get
                Return Me.Field
            End Get
            Set(ByVal Value As CompanyFieldDescriptor)

                ' Value.ToString() runs before Field is assigned, so assigning Nothing raises an
                ' exception and leaves the old field in place.
                Me.Text = Value.ToString()
                Me.Field = Value
            End Set
        End Property

        Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements ICompanyFieldBoundControl.GetFieldTypeFilter
        End Function

        ''' <summary>
        ''' Writes the On/Off state into the bound field of the current company. It does nothing
        ''' before OnConnected has set Manager, and any error, such as no current row or no field,
        ''' is swallowed.
        ''' </summary>
        Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue

            If Not Me.Manager Is Nothing Then
                Try
                    Dim Entity As Company = CType(Me.Manager.Current, Company)
                    Me.Field.SetValue(Entity, Me.CheckedState)
                Catch
                End Try
            End If

        End Sub

        Private Sub OnConnected()
            InitializeComponent()

            ' Binding happens only at run time, with a list and a BindingContext present. Any
            ' exception in the block is swallowed.
            If Not Me.List Is Nothing And Not Me.BindingContext Is Nothing And Not Me.DesignMode Then
                Try
                    Dim oList As CompanyList = Me.List.CompanyList

                    If Not oList Is Nothing Then
                        ' Unhooking the old manager first means a repeated Connected event cannot
                        ' leave two PositionChanged handlers attached.
                        If Not Me.Manager Is Nothing Then RemoveHandler Me.Manager.PositionChanged, AddressOf Me.CompanyChanged
                        ' BindingContext hands out one currency manager per data source within the
                        ' context. The control therefore follows the same current company as other
                        ' controls bound to that list.
                        Me.Manager = CType(Me.BindingContext(oList), CurrencyManager)
                        AddHandler Me.Manager.PositionChanged, AddressOf Me.CompanyChanged
                        ' The direct call loads the company that is already current at connect
                        ' time, because PositionChanged fires only on later moves.
                        Me.CompanyChanged(Nothing, Nothing)
                    End If
                Catch
                End Try
            End If
        End Sub

        Private Sub CompanyChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Skips an empty list or a list with no current position (-1), where Current cannot be
            ' read.
            If Manager.Count > 0 And Manager.Position > -1 Then

                Dim Entity As Company = CType(Me.Manager.Current, Company)
                If Not Entity Is Nothing Then
                    ' The buttons are rebuilt before CheckedState is set, so the loaded value
                    ' lands on the new buttons. Unlike UpdateValue, a read error here is shown to
                    ' the user.
                    UpdateComponent()
                    Try
                        ' GetValue returns an Object, which is converted to Boolean on assignment.
                        ' A value that cannot be converted ends up in the message box.
                        Me.CheckedState = Me.Field.GetValue(Entity)
                    Catch oException As Exception
                        MsgBox(oException.Message)
                    End Try
                End If
            End If
        End Sub

#End Region


        ''' <summary>
        ''' Catches right-clicks on the control and, through handlers added in UpdateComponent, on
        ''' both buttons. The sender is passed on so the menu opens over whichever one was clicked.
        ''' </summary>
        Private Sub Control_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
            If e.Button = MouseButtons.Right Then
                ShowMenu(sender, e)
            End If
        End Sub

        ''' <summary>
        ''' Restyles both buttons each time the On button's state flips, using the same colour and
        ''' font mapping as the CheckedState setter. Focus moves to the panel first.
        ''' </summary>
        Private Sub Toggle(ByVal sender As Object, ByVal e As EventArgs)
            Panel1.Focus()

            If rbOnReel.Checked Then
                rbOnReel.BackColor = Button1BackColorOn
                rbOnReel.Font = FontWhenOn
                rbOnReel.ForeColor = Button1ForeColorOn
                rbOffReel.BackColor = Button2BackColorOff
                rbOffReel.Font = FontWhenOff
                rbOffReel.ForeColor = Button2ForeColorOff
            Else
                rbOnReel.BackColor = Button1BackColorOff
                rbOnReel.Font = FontWhenOff
                rbOnReel.ForeColor = Button1ForeColorOff
                rbOffReel.BackColor = Button2BackColorOn
                rbOffReel.Font = FontWhenOn
                rbOffReel.ForeColor = Button2ForeColorOn
            End If
        End Sub

        ''' <summary>
        ''' Name shown for this control in the layout toolbox.
        ''' </summary>
        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "Company ButtonCheckBox"
            End Get
        End Property

        Public ReadOnly Property version() As String
            Get
                Return cAppVersion
            End Get
        End Property

        ''' <summary>
        ''' On means rbOnReel is checked. If the button cannot be read, the getter falls through and
        ''' returns False, the Boolean default.
        ''' </summary>
        Public Property CheckedState() As Boolean
            Get
                Try
                    Return rbOnReel.Checked
                Catch ex As Exception

                End Try
            End Get
            Set(ByVal Value As Boolean)
                Try
                    ' Setting both buttons keeps exactly one checked. The styling below repeats
                    ' Toggle, so the look is right even when Checked does not change and no event
                    ' fires.
                    rbOnReel.Checked = Value
                    rbOffReel.Checked = Not Value
                    If rbOnReel.Checked Then
                        rbOnReel.BackColor = Button1BackColorOn
                        rbOnReel.Font = FontWhenOn
                        rbOnReel.ForeColor = Button1ForeColorOn
                        rbOffReel.BackColor = Button2BackColorOff
                        rbOffReel.Font = FontWhenOff
                        rbOffReel.ForeColor = Button2ForeColorOff
                    Else
                        rbOnReel.BackColor = Button1BackColorOff
                        rbOnReel.Font = FontWhenOff
                        rbOnReel.ForeColor = Button1ForeColorOff
                        rbOffReel.BackColor = Button2BackColorOn
                        rbOffReel.Font = FontWhenOn
                        rbOffReel.ForeColor = Button2ForeColorOn
                    End If
                Catch ex As Exception

                End Try
            End Set
        End Property

        ''' <summary>
        ''' Discards and recreates the panel and both buttons on every company change. It sizes them
        ''' from the control's current Size and the base Style, and the On button starts checked
        ''' until CheckedState is applied.
        ''' </summary>
        Private Sub UpdateComponent()
            Me.SuspendLayout()

            Try


                ' Removal errors, such as on the first call when no panel exists yet, are
                ' swallowed, and the rebuild continues.
                Me.Controls.Remove(Me.Panel1)


                Me.Controls.Remove(Me.rbOnReel)
                Me.Controls.Remove(Me.rbOffReel)
                If Me.Panel1 Is Nothing = False Then Me.Panel1.Dispose()
            Catch

            End Try

            Me.Panel1 = New System.Windows.Forms.Panel
            Me.rbOnReel = New System.Windows.Forms.RadioButton
            Me.rbOffReel = New System.Windows.Forms.RadioButton


            Me.Panel1.Size = Me.Size

            Me.rbOnReel.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbOnReel.Checked = True
            Me.rbOnReel.Name = "rbOn"
            Me.rbOnReel.Text = MyBase.TextButton1
            Me.rbOnReel.TextAlign = ButtonsTextAlignment
            Me.Panel1.Controls.Add(rbOnReel)
            Me.rbOffReel.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbOffReel.Name = "rbOff"
            Me.rbOffReel.Text = MyBase.TextButton2
            Me.rbOffReel.TextAlign = MyBase.ButtonsTextAlignment
            Me.Panel1.Controls.Add(rbOffReel)
            Select Case MyBase.Style
                Case StyleType.Horizontal
                    Me.rbOnReel.Location = New Point(0, 0)
                    ' The On button takes the lower half and the Off button the rest, so
                    ' Width 101 gives 50 and 51 and the buttons fill the control.
                    Me.rbOnReel.Size = New Size(Me.Width \ 2, Me.Height)
                    Me.rbOffReel.Location = New Point(Me.Width \ 2, 0)
                    Me.rbOffReel.Size = New Size(Me.Width - Me.Width \ 2, Me.Height)
                ' The same split applies vertically: Height 31 gives On 15 pixels high at y 0 and
                ' Off 16 pixels high at y 15.
                Case StyleType.Vertical
                    Me.rbOnReel.Location = New Point(0, 0)
                    Me.rbOnReel.Size = New Size(Me.Width, Me.Height \ 2)
                    Me.rbOffReel.Location = New Point(0, Me.Height \ 2)
                    Me.rbOffReel.Size = New Size(Me.Width, Me.Height - Me.Height \ 2)
            End Select
            Me.Controls.Add(Me.Panel1)

            Me.Name = "ToggleButton"

            ' Only the On button's CheckedChanged is hooked. Both buttons sit in one panel, so
            ' checking Off unchecks On and fires this same event, covering both directions.
            AddHandler rbOnReel.CheckedChanged, _
                AddressOf MyClass.Toggle
            ' The buttons cover the control and take its clicks, so they carry the right-click menu.
            AddHandler rbOnReel.MouseDown, AddressOf Me.Control_MouseDown
            AddHandler rbOffReel.MouseDown, AddressOf Me.Control_MouseDown
            ' ResumeLayout(False) skips an immediate layout pass; every position and size was set
            ' explicitly above.
            Me.ResumeLayout(False)
        End Sub

        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, _
                                    ByVal width As Integer, ByVal height As Integer, _
                                     ByVal specified As System.Windows.Forms.BoundsSpecified)
            ' Clamps the size to at least 4x4 pixels so that halving in UpdateComponent leaves
            ' each button at least 2 pixels. Example: a requested width of 1 becomes 4, split 2
            ' and 2.
            If width < 4 Then width = 4
            If height < 4 Then height = 4
            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub

#Region " Register "

        ''' <summary>
        ''' Builds a fresh menu on every right click. e.X and e.Y are relative to the clicked control,
        ''' so the menu is shown on it.
        ''' </summary>
        Private Sub ShowMenu(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            ' The previous menu is disposed before the new one is built, so repeated right-clicks
            ' do not pile up menus.
            If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
            ContextMenu1 = New System.Windows.Forms.ContextMenu
            mnuSep = New System.Windows.Forms.MenuItem
            mnuAbout = New System.Windows.Forms.MenuItem
            mnuManual = New System.Windows.Forms.MenuItem

            ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuManual, mnuSep, mnuAbout})

            ' The indexes match the AddRange order, and the "-" text makes the middle item a
            ' separator line.
            mnuManual.Index = 0
            mnuManual.Text = "User's manual"
            mnuSep.Index = 1
            mnuSep.Text = "-"
            mnuAbout.Index = 2
            mnuAbout.Text = "About..."

            AddHandler mnuManual.Click, AddressOf ShowManual
            AddHandler mnuAbout.Click, AddressOf Register


            ContextMenu1.Show(CType(sender, Control), New Point(e.X, e.Y))

        End Sub

#End Region

#Region " Event handlers "


        Private Sub ShowManual(ByVal sender As Object, _
                                 ByVal e As System.EventArgs)
            Try
                ' Opens the PDF from the application folder with the shell's default handler. Any
                ' failure shows the one generic message.
                Process.Start(cAppPath + "\Manual_GeneralPack2005.pdf")
            Catch ex As Exception
                MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", _
                                    cAppName, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Error)
            End Try

        End Sub


        Private Sub Register(ByVal sender As Object, _
                               ByVal e As System.EventArgs)

            ' The status is filled in lazily, on the first About click.
            If CurrentStatus = Status.NotChecked Then
                CurrentStatus = GetStatus()
            End If

            ' Registration state is captured before the dialog, so the success message appears
            ' only when the dialog turned an unregistered copy into a registered one.
            Dim bReg As Boolean = ExpReg.Registered
            bAlreadyDisplayed = True
            ' The clsLock constructor reads and updates the trial dates in the registry. It throws
            ' RegistrationException when they look tampered with or the clock was set back, and
            ' this method does not catch it.
            Lock = New clsLock(cAppName, cSoftwareCode)


            Dim aboutDialog As FormAboutReg
            ' Days left are the trial length minus the days between the first and last run. With a
            ' 30-day trial and 12 days used this gives 18, and the figure goes negative after
            ' expiry.
            Dim iDaysLeft As Integer = cTrialDays - Lock.UsedDays
            aboutDialog = New FormAboutReg(cAppName, cAppVersion, ExpReg, iDaysLeft)
            Dim result As DialogResult
            result = aboutDialog.ShowDialog()

            If result = DialogResult.OK Then
                If Not bReg Then
                    If ExpReg.Registered = True Then
                        MessageBox.Show("Congratulations. You are now fully registered." & ControlChars.CrLf & "Please restart the program and enjoy it!")
                        ' The code is stored with the user name as the value name, which is where
                        ' GetStatus reads it back on the next check.
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey + "\Registration")

                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)

                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                End If
            End If

        End Sub

#End Region

#Region " registration code "

        ''' <summary>
        ''' Loads the user name and the stored code into ExpReg, then rates the copy OK or NotOK.
        ''' When sDatabasePath is empty, the function ends without a Return, yields NotChecked (0),
        ''' and Register tries again on the next click.
        ''' </summary>
        Private Function GetStatus() As Status
            Initialize_DBData()

            If sDatabasePath <> "" Then

                ExpReg.Username = sCurrentUserName 'User's name

                Key = Registry.CurrentUser.CreateSubKey(cAppKey + "\Registration")
                ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username))


                bRegistered = ExpReg.Registered

                Lock = New clsLock(cAppName, cSoftwareCode)
                Dim iDaysLeft As Integer = cTrialDays - Lock.UsedDays
                ' Zero days left still counts as OK, so the last day of the trial passes; from -1
                ' on, only registration gives OK.
                If bRegistered OrElse iDaysLeft >= 0 Then Return Status.OK Else Return Status.NotOK

            End If

        End Function

#End Region

    End Class

#End Region

End Namespace
