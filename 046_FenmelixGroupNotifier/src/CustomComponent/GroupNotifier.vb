' Provides a layout control that shows an icon picked from the current group's value of one bound
' field, and a designer that asks for that field when the control is placed. When the bound
' GroupListComponent connects, OnConnected takes the CurrencyManager for its GroupList. Each later
' position change goes through Refresh_Icon, as does each one-second timer tick that sees a
' changed value. Refresh_Icon resolves the shared CurrentStatus once through GetStatus, which
' reads the stored registration code and builds a clsLock trial check, and draws icons only while
' that status is OK. A right-click menu opens the manual or the about/registration dialog, and a
' newly valid code is saved under the current user's registry, where GetStatus reads it back.
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Act.Framework.Groups
Imports Act.Framework.Serialization
Imports Act.Framework
Imports Act.Shared.ComponentModel
Imports Act.Shared
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports Act.Application.Interop
Imports Act.Framework.ComponentModel.Core
Imports Microsoft.Win32
Imports System.Xml.XPath

Namespace CustomComponent

    ''' <summary>
    ''' Design-time support: hides properties that do not apply to the notifier and, when the
    ''' control is first placed, asks for a field and can add a caption label beside it.
    ''' </summary>
    Public Class MyControlDesigner
        Inherits LayoutControlDesigner

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub OnSetComponentDefaults()
            MyBase.OnSetComponentDefaults()
            ' The picker opens after the defaults are set, once the control's handle exists.
            AddHandler Control.HandleCreated, AddressOf SelectField
        End Sub

        ''' <summary>
        ''' Removes these property names before the base filter runs, so they are not offered for
        ''' the control; removing a name the dictionary does not hold leaves it unchanged.
        ''' </summary>
        Protected Overrides Sub PreFilterProperties(ByVal properties As IDictionary)
            properties.Remove("ImageList")
            properties.Remove("ImageIndex")
            properties.Remove("AllowDrop")
            properties.Remove("ContextMenu")
            properties.Remove("DialogResult")
            properties.Remove("Modifiers")
            properties.Remove("CausesValidation")
            properties.Remove("Anchor")
            properties.Remove("Dock")
            properties.Remove("GroupListComponent")
            properties.Remove("ImeMode")
            properties.Remove("AutoScroll")
            properties.Remove("AutoScrollMargin")
            properties.Remove("AutoScrollMinSize")
            properties.Remove("DockPadding")
            properties.Remove("Image")
            properties.Remove("ForeColor")
            properties.Remove("Font")
            properties.Remove("BackgroundImage")
            properties.Remove("RightToLeft")
            properties.Remove("Locked")
            MyBase.PreFilterProperties(properties)
        End Sub

        ''' <summary>
        ''' Shows FrmFields and binds the chosen field to the control. When the dialog asks for it,
        ''' it also creates a Label showing the field's display name 20 pixels left of the control.
        ''' The label change is wrapped in OnComponentChanging and OnComponentChanged so the
        ''' designer records it.
        ''' </summary>
        Private Sub SelectField(ByVal sender As Object, ByVal E As EventArgs)
            ' Detached on the first call, so a later recreation of the handle does not open the
            ' picker again.
            RemoveHandler Control.HandleCreated, AddressOf SelectField
            Dim cBinder As IGroupFieldBoundControl = CType(Control, IGroupFieldBoundControl)
            Using FieldChoice As New FrmFields
            ' Loads the database data the picker relies on when sDatabasePath has not been filled
            ' yet.
            If sDatabasePath = "" Then Call Initialize_DBData()
            If FieldChoice.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                cBinder.GroupFieldDescriptor = FieldChoice.ReturnedField

                Dim siteObject As IServiceProvider = Control.Site

                Dim host As IDesignerHost = CType(siteObject.GetService(GetType(IDesignerHost)), IDesignerHost)
                Dim changer As IComponentChangeService = CType(siteObject.GetService(GetType(IComponentChangeService)), IComponentChangeService)

                ' And does not short-circuit, so all three operands are evaluated every time.
                If FieldChoice.ShouldAddLabel And Not cBinder.GroupFieldDescriptor Is Nothing And Not Control.Site Is Nothing Then
                    If Not host Is Nothing Then
                        Dim LabeledField As Act.UI.Designer.Controls.Label
                        Try
                            ' The label type is loaded by its assembly-qualified name; if loading
                            ' or creation fails the exception is swallowed and the next line
                            ' leaves without adding a label.
                            LabeledField = CType(host.CreateComponent(Type.GetType("Act.UI.Designer.Controls.Label, Act.UI.Designer.Controls")), Act.UI.Designer.Controls.Label)
                        Catch
                        End Try
                        If LabeledField Is Nothing Then Exit Sub
                        If changer IsNot Nothing Then
                            changer.OnComponentChanging(LabeledField, Nothing)
                        End If
                        LabeledField.SuspendLayout()
                        LabeledField.Text = cBinder.GroupFieldDescriptor.DisplayName
                        ' Puts the label's right edge 20 pixels left of the control; e.g. a
                        ' control Left of 200 and a label Width of 100 give a label Left of 80.
                        LabeledField.Left = Control.Left - (LabeledField.Width + 20)
                        LabeledField.Top = Control.Top
                        ' Shares the control's parent, so both use the same coordinates and
                        ' container.
                        LabeledField.Parent = Control.Parent
                        LabeledField.BringToFront()
                        LabeledField.ResumeLayout()

                        If Not changer Is Nothing Then
                            changer.OnComponentChanged(LabeledField, Nothing, Nothing, Nothing)
                        End If


                        ' Selects both the control and its new label in the property grid, but
                        ' only when the site offers a PropertyGrid service.
                        Dim gridService As PropertyGrid = CType(siteObject.GetService(GetType(PropertyGrid)), PropertyGrid)
                        If gridService IsNot Nothing Then
                            gridService.SelectedObjects = New Object() {Control, LabeledField}
                        End If
                    End If
                End If


            End If
            End Using
        End Sub
    End Class

    <TabableAttribute(True)> _
    <LayoutToolboxItemFriendlyNameAttribute()> _
    <Designer(GetType(CustomComponent.MyControlDesigner))> _
    <CustomControlAttribute(True)> _
    <ToolboxItemFilterAttribute("Standard")> _
    <ToolboxBitmap("Plugins\Fenmelix\Advanced Layout Tools - Notifier Pack\Notifier.ico")> _
    Partial Public Class GroupNotifier
        Inherits NotifierControl
        Implements IGroupFieldBoundControl
        Implements IUpdateableComponent

        ''' <summary>
        ''' Bound group list; it is only changed through GroupListComponent, so the Connected
        ''' handler always follows the current list.
        ''' </summary>
        Private List As GroupListComponent
        ''' <summary>
        ''' Follows the current group of List's GroupList; it is replaced on each connect, and the
        ''' old PositionChanged handler is removed first.
        ''' </summary>
        Private Manager As CurrencyManager
        Private Field As GroupFieldDescriptor
        Private m_Path As String
        Private m_FileName As String
        Private DBPath As String
        Private DBIndex As Integer

        ''' <summary>
        ''' Result of the registration check made in GetStatus.
        ''' </summary>
        Private bRegistered As Boolean
        Private Lock As clsLock

        Public Enum Status
            NotChecked
            [OK]
            NotOK
        End Enum
        ''' <summary>
        ''' Starts as NotChecked, the enum's zero value. Refresh_Icon and ShowRegWindow call
        ''' GetStatus only while the status is still NotChecked, so once it is OK or NotOK it is
        ''' kept for the life of the control.
        ''' </summary>
        Private CurrentStatus As Status

        Private IsDirty As Boolean = False
        ''' <summary>
        ''' Field value as text from the last Refresh_Icon that read it; Timer1_Tick compares
        ''' against it so the icon is only redrawn on a change.
        ''' </summary>
        Private OldValue As String

#Region "Designer part"
        Public Sub New()
            InitializeComponent()
            ' Right-clicks on the picture reach the context menu through this handler.
            AddHandler PictureMouseDown, AddressOf Notifier_MouseDown
        End Sub
#End Region

#Region "IGroupFieldBoundControl Members"
        Public Property GroupListComponent() As GroupListComponent Implements IGroupFieldBoundControl.GroupListComponent
            Get
                Return Me.List
            End Get
            Set(ByVal Value As GroupListComponent)
                ' Unhooks the previous list first, so a replaced list no longer triggers
                ' OnConnected.
                If Not List Is Nothing Then
                    RemoveHandler List.Connected, AddressOf Me.OnConnected
                End If

                List = Value

                If Not List Is Nothing Then
                    AddHandler List.Connected, AddressOf Me.OnConnected
                End If

            End Set
        End Property

        Public Property GroupFieldDescriptor() As GroupFieldDescriptor Implements IGroupFieldBoundControl.GroupFieldDescriptor
            Get
                Return Me.Field
            End Get
            Set(ByVal Value As GroupFieldDescriptor)
                Me.Field = Value
            End Set
        End Property

        ''' <summary>
        ''' The body is empty, so it returns Nothing.
        ''' </summary>
        Public Function GetFieldTypeFilter() As FieldDataType() Implements IGroupFieldBoundControl.GetFieldTypeFilter
        End Function

        Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue
        End Sub

        ''' <summary>
        ''' Runs each time the bound list connects, and does nothing at design time. It clears the
        ''' picture, rebinds Manager to the GroupList's CurrencyManager, draws once for the current
        ''' group and, unless DoNotMonitorField is set, starts polling every 1000 ms. Any exception
        ''' is swallowed, which leaves the picture cleared.
        ''' </summary>
        Private Sub OnConnected()
            Me.PictureBox1.Image = Nothing
            If Not Me.List Is Nothing And Not Me.BindingContext Is Nothing And Not MyBase.DesignMode Then
                Try
                    Dim pGroup As GroupList = List.GroupList
                    If Not pGroup Is Nothing Then
                        If Not Manager Is Nothing Then
                            RemoveHandler Manager.PositionChanged, AddressOf GroupChanged
                        End If

                        ' BindingContext returns one manager per data source, so moves of the
                        ' current group through this context reach GroupChanged.
                        Manager = CType(BindingContext.Item(pGroup), CurrencyManager)
                        AddHandler Manager.PositionChanged, AddressOf GroupChanged
                        ' Draws at once for the group already current, since PositionChanged only
                        ' fires on later moves.
                        Call GroupChanged(Nothing, Nothing)
                        If Not DoNotMonitorField Then
                            Timer1.Interval = 1000
                            Timer1.Enabled = True
                        End If
                    End If
                Catch
                End Try
            Else
            End If

        End Sub

        Private Sub GroupChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            ' An empty list or a position of -1 means there is no current group, so nothing is
            ' redrawn.
            If Manager.Count > 0 And Manager.Position > -1 Then
                Dim c As Group
                c = CType(Manager.Current, Group)
                Call Refresh_Icon(c)
            End If
        End Sub
#End Region

#Region "Add menu"
        Friend WithEvents ContextMenu1 As ContextMenu
        Friend WithEvents mnuSep As MenuItem
        Friend WithEvents mnuManual As MenuItem
        Friend WithEvents mnuAbout As MenuItem

        ''' <summary>
        ''' Rebuilds the menu on every right-click and disposes the previous one. Handlers are
        ''' attached only to the new items, so a click is handled once.
        ''' </summary>
        Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            If Not ContextMenu1 Is Nothing Then ContextMenu1.Dispose()
            ContextMenu1 = New ContextMenu
            mnuSep = New MenuItem
            mnuAbout = New MenuItem
            mnuManual = New MenuItem

            ContextMenu1.MenuItems.AddRange(New MenuItem() {mnuManual, mnuSep, mnuAbout})
            mnuManual.Index = 0
            mnuManual.Text = "User's manual"
            mnuSep.Index = 1
            mnuSep.Text = "-"
            mnuAbout.Index = 2
            mnuAbout.Text = "About..."

            AddHandler mnuManual.Click, AddressOf Me.ShowManual
            AddHandler mnuAbout.Click, AddressOf Me.Register

            ' Opens at the click point, which is in this control's coordinates.
            ContextMenu1.Show(Me, New Point(e.X, e.Y))
        End Sub

        Private Sub ShowManual(ByVal sender As Object, ByVal e As EventArgs)
            Try
                ' Opens the PDF with the program the shell associates with it; any failure ends in
                ' the one error message.
                Process.Start(cAppPath & "\Manual_Notifier2005.pdf")
            Catch ex As Exception
                MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Shows the about/registration dialog. The code is checked again only when the product was
        ''' unregistered before and the dialog closes with OK. A valid code is stored under
        ''' cAppKey\Registration as a value named after the user name, which is where GetStatus
        ''' reads it back.
        ''' </summary>
        Private Sub Register(ByVal sender As Object, ByVal e As EventArgs)
            Dim bRegBefore As Boolean = ExpReg.Registered
            Dim frm As New FormAboutReg(cAppName, cAppVersion, ExpReg, cTrialDays)
            If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                'Check the registration key
                If Not bRegBefore Then
                    If ExpReg.Registered = True Then
                        MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart the program and enjoy it!")
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\" & "Registration")
                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Else

                End If
            End If
        End Sub
#End Region

#Region "IActLayoutToolboxItem Members"
        ''' <summary>
        ''' Shared, so the name can be read without creating a control.
        ''' </summary>
        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "Group Notifier"
            End Get
        End Property

        Public ReadOnly Property Version() As String
            Get
                Return cAppVersion
            End Get
        End Property
#End Region

#Region "PS"
        ''' <summary>
        ''' Keeps width and height at 4 pixels or more, whoever sets the bounds; e.g. a request for
        ''' 0 x 10 becomes 4 x 10.
        ''' </summary>
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
            If width < 4 Then width = 4
            If height < 4 Then height = 4

            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub

        ''' <summary>
        ''' Picks the icon for the first of Condition1 to Condition10 that matches the field's text
        ''' value, and falls back to ImageNoConditionMet. The slot number goes to GetImage, with 0
        ''' for the fallback. The control takes the image's size, and a slot set to
        ''' NotifierIcon.None clears the image. Nothing changes when the status is not OK, the group
        ''' is Nothing or no field is bound.
        ''' </summary>
        Private Sub Refresh_Icon(ByVal c As Group)
            'Check the registration and set the current status
            If CurrentStatus = Status.NotChecked Then
                CurrentStatus = GetStatus()
            End If

            'If it is Ok then display a precise ICON
            If CurrentStatus = Status.OK Then
                If Not c Is Nothing And Not Me.Field Is Nothing Then

                    'Use the display field to display the associated icon.
                    OldValue = CStr(Me.Field.GetValue(c))

                    ' Order matters: a value that meets several conditions gets the icon of the
                    ' lowest-numbered one.
                    If ConditionIsMet(Condition1, OldValue) Then
                        If ImageCondition1Met <> NotifierIcon.None Then
                            Image = GetImage(ImageCondition1Met, 1)
                            ' When GetImage returns Nothing, the control keeps its current size.
                            If Image IsNot Nothing Then Me.Size = Image.Size
                        Else
                            Image = Nothing
                        End If
                        Exit Sub
                    End If
                    If ConditionIsMet(Condition2, OldValue) Then
                        If ImageCondition2Met <> NotifierIcon.None Then
                            Image = GetImage(ImageCondition2Met, 2)
                            If Image IsNot Nothing Then Me.Size = Image.Size
                        Else
                            Image = Nothing
                        End If
                        Exit Sub
                    End If
                    If ConditionIsMet(Condition3, OldValue) Then
                        If ImageCondition3Met <> NotifierIcon.None Then
                            Image = GetImage(ImageCondition3Met, 3)
                            If Image IsNot Nothing Then Me.Size = Image.Size
                        Else
                            Image = Nothing
                        End If
                        Exit Sub
                    End If
                    If ConditionIsMet(Condition4, OldValue) Then
                        If ImageCondition4Met <> NotifierIcon.None Then
                            Image = GetImage(ImageCondition4Met, 4)
                            If Image IsNot Nothing Then Me.Size = Image.Size
                        Else
                            Image = Nothing
                        End If
                        Exit Sub
                    End If
                    If ConditionIsMet(Condition5, OldValue) Then
                        If ImageCondition5Met <> NotifierIcon.None Then
                            Image = GetImage(ImageCondition5Met, 5)
                            If Image IsNot Nothing Then Me.Size = Image.Size
                        Else
                            Image = Nothing
                        End If
                        Exit Sub
                    End If
                    If ConditionIsMet(Condition6, OldValue) Then
                        If ImageCondition6Met <> NotifierIcon.None Then
                            Image = GetImage(ImageCondition6Met, 6)
                            If Image IsNot Nothing Then Me.Size = Image.Size
                        Else
                            Image = Nothing
                        End If
                        Exit Sub
                    End If
                    If ConditionIsMet(Condition7, OldValue) Then
                        If ImageCondition7Met <> NotifierIcon.None Then
                            Image = GetImage(ImageCondition7Met, 7)
                            If Image IsNot Nothing Then Me.Size = Image.Size
                        Else
                            Image = Nothing
                        End If
                        Exit Sub
                    End If
                    If ConditionIsMet(Condition8, OldValue) Then
                        If ImageCondition8Met <> NotifierIcon.None Then
                            Image = GetImage(ImageCondition8Met, 8)
                            If Image IsNot Nothing Then Me.Size = Image.Size
                        Else
                            Image = Nothing
                        End If
                        Exit Sub
                    End If
                    If ConditionIsMet(Condition9, OldValue) Then
                        If ImageCondition9Met <> NotifierIcon.None Then
                            Image = GetImage(ImageCondition9Met, 9)
                            If Image IsNot Nothing Then Me.Size = Image.Size
                        Else
                            Image = Nothing
                        End If
                        Exit Sub
                    End If
                    If ConditionIsMet(Condition10, OldValue) Then
                        If ImageCondition10Met <> NotifierIcon.None Then
                            Image = GetImage(ImageCondition10Met, 10)
                            If Image IsNot Nothing Then Me.Size = Image.Size
                        Else
                            Image = Nothing
                        End If
                        Exit Sub
                    End If

                    'If there is not state recognized, default case.
                    If ImageNoConditionMet <> NotifierIcon.None Then
                        ' Passes 0 as the slot number for the no-match image.
                        Image = GetImage(ImageNoConditionMet, 0)
                        If Image IsNot Nothing Then Me.Size = Image.Size
                    Else
                        Image = Nothing
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Polls at the interval OnConnected sets, so edits to the current group that do not move
        ''' its position still update the icon. Any exception in a tick is ignored and the next tick
        ''' tries again.
        ''' </summary>
        Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

            Try
                Dim c As Group
                c = CType(Manager.Current, Group)
                If Manager.Count > 0 And Manager.Position > -1 Then
                    ' Compared as text with VB's <> against the value the icon was last drawn for;
                    ' an equal value skips the redraw.
                    If Field.GetValue(c) <> Me.OldValue Then
                        Call Refresh_Icon(c)
                    End If
                End If
            Catch ex As Exception
                'Some problem, don't care

            End Try

        End Sub


        ''' <summary>
        ''' Same registration flow as Register, except that it resolves CurrentStatus first when it
        ''' has not been checked, and it reads the outcome from frm.DialogResult after ShowDialog
        ''' returns.
        ''' </summary>
        Private Sub ShowRegWindow()
            'Check the registration and set the current status
            If CurrentStatus = Status.NotChecked Then
                CurrentStatus = GetStatus()
            End If

            'Check the registration key
            Dim bRegBefore As Boolean = ExpReg.Registered
            Dim frm As New FormAboutReg(cAppName, cAppVersion, ExpReg, cTrialDays)
            frm.ShowDialog()
            If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                If Not bRegBefore Then
                    If ExpReg.Registered = True Then
                        MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart the program and enjoy it!")
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\" & "Registration")
                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Else

                End If
            End If

        End Sub

        ''' <summary>
        ''' Returns OK when the stored code for sCurrentUserName is valid or the trial still has
        ''' days left, and NotOK otherwise. Creating clsLock also records this run and can throw
        ''' RegistrationException, which reaches the caller. If sDatabasePath is still empty after
        ''' Initialize_DBData, no branch returns, so the result is Status.NotChecked and the next
        ''' caller checks again.
        ''' </summary>
        Public Function GetStatus() As Status
            'Try to get the basic information from the registry
            Initialize_DBData()

            If sDatabasePath <> "" Then

                ExpReg.Username = sCurrentUserName
                Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\" & "Registration")
                ' A missing value reads back as Nothing, and CheckRegistration returns False for a
                ' Nothing code.
                ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username))
                bRegistered = ExpReg.Registered

                'Check for the validity of the timeframe
                Lock = New clsLock(cAppName, cSoftwareCode)

                ' e.g. with cTrialDays of 30 and 12 used days this is 18. Zero still counts as OK,
                ' so 31 used days is the first NotOK.
                Dim iRemainingDays As Integer = cTrialDays - Lock.UsedDays

                If bRegistered Then
                    Return Status.OK
                ElseIf iRemainingDays >= 0 Then
                    Return Status.OK
                Else
                    Return Status.NotOK
                End If
            Else
            End If

        End Function

        ''' <summary>
        ''' Only the right button opens the menu; other buttons are ignored.
        ''' </summary>
        Private Sub Notifier_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            Select Case e.Button
                Case System.Windows.Forms.MouseButtons.Right
                    Call ShowMenu(sender, e)
            End Select
        End Sub
#End Region

    End Class
End Namespace
