' Shows a contact's age in whole years in a read-only text box on a contact layout, computed from
' a date field the user picks, and supplies the designer that manages the control in the layout
' editor. At design time the designer hides most text box properties. Once the control has a
' handle, the designer shows a field picker and can add a caption label beside the control. At run
' time, assigning ContactListComponent subscribes to the list's Connected event. OnConnected then
' binds a CurrencyManager, and ContactChanged refreshes the text on each record move. The age
' appears only while GetStatus reports a valid registration or trial, and that result is cached in
' CurrentStatus.
Imports System.ComponentModel
Imports Microsoft.Win32

Namespace CustomComponent

    ''' <summary>
    ''' Designer attached to ContactAgeField through its Designer attribute; it adjusts the property
    ''' grid and the placement steps when the control is dropped on a layout.
    ''' </summary>
    Public Class MyControlDesigner
        Inherits Act.Shared.ComponentModel.LayoutControlDesigner

        Public Sub New()
            MyBase.New()
        End Sub

        '=====================================================================================
        'Job: Overridden from LayoutControlDesigner.OnSetComponentDefaults()
        '====================================================================================
        Public Overrides Sub OnSetComponentDefaults()
            ' Base defaults run first, then SelectField is queued on HandleCreated, so the field
            ' picker opens once the newly placed control has a window handle rather than during
            ' default setup.
            MyBase.OnSetComponentDefaults()
            AddHandler Me.Control.HandleCreated, AddressOf SelectField
        End Sub

        '#################################################################

        '=====================================================================================
        'Job: Overridden from ControlDesigner
        '====================================================================================
        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
            ' Each removal hides that property from the property grid for this control, so layout
            ' authors cannot set it; under the IDictionary contract, removing a key that is not
            ' present does nothing.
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

            ' Anchor and Dock are hidden too, so they cannot be set from the grid for this
            ' control.
            properties.Remove("Anchor")
            properties.Remove("Dock")

            ' ContactListComponent is kept out of the grid as well; the base filter is called only
            ' after all removals.
            properties.Remove("ContactListComponent")
            MyBase.PreFilterProperties(properties)
        End Sub
        '#################################################################

        '=====================================================================================
        'Job: Handles the binding of the control with fields, and buttons tags
        '====================================================================================
        Private Sub SelectField(ByVal sender As Object, ByVal E As EventArgs)
            ' Unsubscribing first means the picker appears only on the first handle creation, not
            ' every time the handle is recreated.
            RemoveHandler Me.Control.HandleCreated, AddressOf SelectField
            ' The picker form receives the bound control, and after it closes the code reads the
            ' control's ContactFieldDescriptor to decide whether a label can be made.
            Dim BoundControl As Act.Framework.ComponentModel.IContactFieldBoundControl = _
                                             CType(Me.Control, Act.Framework.ComponentModel.IContactFieldBoundControl)


            Dim mDialogResult As DialogResult
            Dim AddLabel As Boolean

            ' The dialog result and the add-label choice are copied out before Using disposes the
            ' form.
            Using MyForm As New Act.Framework.ComponentModel.ContactFieldDescriptorPickerForm(BoundControl)
                mDialogResult = MyForm.ShowDialog()
                AddLabel = MyForm.ShouldAddLabel
            End Using
            ' Cancelling the picker ends here, with no label created and no change to the
            ' selection.
            If mDialogResult = DialogResult.OK Then

                ' The site supplies the designer services: IDesignerHost to create components that
                ' belong to the layout, and IComponentChangeService to announce edits to them.
                Dim S As IServiceProvider = Me.Control.Site
                Dim DH As System.ComponentModel.Design.IDesignerHost = CType(S.GetService(GetType(System.ComponentModel.Design.IDesignerHost)), System.ComponentModel.Design.IDesignerHost)
                Dim CCS As System.ComponentModel.Design.IComponentChangeService = CType(S.GetService(GetType(System.ComponentModel.Design.IComponentChangeService)), System.ComponentModel.Design.IComponentChangeService)

                Dim uLabel As Act.UI.Designer.Controls.Label

                ' A label is added only when the user asked for one, a field descriptor is set and
                ' the control is sited; And evaluates all three operands.
                If AddLabel = True And BoundControl.ContactFieldDescriptor Is Nothing = False And Me.Control.Site Is Nothing = False Then

                    If Not DH Is Nothing Then
                        Try
                            ' Creating the label through the designer host, from its
                            ' assembly-qualified type name, makes it a component of the design
                            ' host rather than a plain child control; any exception is swallowed
                            ' and leaves uLabel as Nothing.
                            uLabel = CType(DH.CreateComponent(System.Type.GetType("Act.UI.Designer.Controls.Label, Act.UI.Designer.Controls")), Act.UI.Designer.Controls.Label)
                        Catch
                        End Try
                        ' Without a label there is nothing to place, so the method ends quietly.
                        If uLabel Is Nothing Then Exit Sub

                        If CCS Is Nothing = False Then
                            ' OnComponentChanging and OnComponentChanged bracket the edits below,
                            ' so the host is told the label is being modified.
                            CCS.OnComponentChanging(uLabel, Nothing)
                        End If

                        ' Layout is suspended while text, position and parent are set, then
                        ' resumed once at the end.
                        uLabel.SuspendLayout()

                        uLabel.Text = BoundControl.ContactFieldDescriptor.DisplayName
                        ' The label's right edge sits 20 pixels left of the control: with control
                        ' Left 200 and label Width 100, Left becomes 200 - 120 = 80; a control
                        ' close to the left edge can give a negative Left.
                        uLabel.Left = Me.Control.Left - (uLabel.Width + 20)
                        uLabel.Top = Me.Control.Top
                        ' Sharing the control's parent puts the label in the same container, and
                        ' BringToFront keeps it above overlapping controls.
                        uLabel.Parent = Me.Control.Parent
                        uLabel.BringToFront()

                        uLabel.ResumeLayout()

                        If CCS Is Nothing = False Then CCS.OnComponentChanged(uLabel, Nothing, Nothing, Nothing)

                        ' When a PropertyGrid service is available, the field and its new label
                        ' are selected together.
                        Dim pg As PropertyGrid = CType(S.GetService(GetType(PropertyGrid)), PropertyGrid)
                        If pg Is Nothing = False Then
                            pg.SelectedObjects = New Object() {Me.Control, uLabel}
                        End If
                    End If

                End If

            End If
        End Sub
        '##########################################################################################################

    End Class

    ''' <summary>
    ''' Read-only text box bound to a contact list; it holds a chosen date field in DateField and
    ''' displays the current contact's age in whole years computed from it.
    ''' </summary>
    <Act.Shared.ComponentModel.CustomControlAttribute(True), _
                    Designer(GetType(MyControlDesigner)), _
                    ToolboxItemFilterAttribute("Standard"), _
                    ToolboxBitmap("Plugins\Fenmelix\Advanced Layout Tools - General Pack\AgeField.ico"), Act.Shared.ComponentModel.TabableAttribute(True), _
                    Act.Shared.ComponentModel.LayoutToolboxItemFriendlyName()> _
    Public Class ContactAgeField
        Inherits System.Windows.Forms.TextBox
        Implements Act.Framework.ComponentModel.IContactFieldBoundControl
        Implements Act.Framework.ComponentModel.IUpdateableComponent
        Public Sub New()
            MyBase.New()

            InitializeComponent()
        End Sub

        '=====================================================================================
        'Job: Initialize the TextBox control properties
        '====================================================================================
        Private Sub InitializeComponent()
            Me.ReadOnly = True
            Me.Cursor = Cursors.Default
        End Sub
        '#################################################################

#Region "list"

        ''' <summary>
        ''' Contact list component whose Connected event triggers binding; it is changed only
        ''' through the property below, which keeps the event subscription balanced.
        ''' </summary>
        Dim List As Act.Framework.ComponentModel.ContactListComponent

        Public Property ContactListComponent() As Act.Framework.ComponentModel.ContactListComponent Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactListComponent
            Get
                Return List
            End Get
            Set(ByVal Value As Act.Framework.ComponentModel.ContactListComponent)
                ' Detaching from the previous list first stops an old list from calling
                ' OnConnected and keeps a reassigned list from being subscribed twice.
                If List Is Nothing = False Then
                    RemoveHandler List.Connected, AddressOf OnConnected
                End If

                List = Value

                If List Is Nothing = False Then
                    AddHandler List.Connected, AddressOf OnConnected
                End If
            End Set
        End Property
#End Region

#Region "field"

        Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IContactFieldBoundControl.GetFieldTypeFilter
            Return Nothing
        End Function

        ''' <summary>
        ''' Currency manager for the connected contact list; its Current is the contact on display,
        ''' and it stays Nothing until OnConnected succeeds.
        ''' </summary>
        Dim Manager As CurrencyManager
        ''' <summary>
        ''' Descriptor chosen in the designer picker; UpdateValue writes the text back through it.
        ''' </summary>
        Dim Field As Act.Framework.Contacts.ContactFieldDescriptor
        ''' <summary>
        ''' Source date for the age; while it is Nothing, ContactChanged leaves the text unchanged
        ''' and the handle-created handler asks for a field.
        ''' </summary>
        Dim DateField As Act.Framework.Contacts.ContactFieldDescriptor

        Public Property ContactFieldDescriptor() As Act.Framework.Contacts.ContactFieldDescriptor Implements Act.Framework.ComponentModel.IContactFieldBoundControl.ContactFieldDescriptor
            Get
                Return Field
            End Get
            Set(ByVal Value As Act.Framework.Contacts.ContactFieldDescriptor)
                ' The descriptor's string form goes into Text, so the control shows which field it
                ' holds until ContactChanged replaces it with an age.
                Me.Text = Value.ToString
                Field = Value
            End Set
        End Property

        ''' <summary>
        ''' Identifies the Date field to be used
        ''' </summary>
        ''' <remarks></remarks>
        Public Property DateFieldDescriptor() As Act.Framework.Contacts.ContactFieldDescriptor
            Get
                Return DateField
            End Get
            Set(ByVal value As Act.Framework.Contacts.ContactFieldDescriptor)
                DateField = value
            End Set
        End Property

        ''' <summary>
        ''' Writes the displayed text back through Field for the current contact, converted with
        ''' CInt, only when it differs from the stored value's string form; a failed conversion or
        ''' write, including empty text, is swallowed and nothing is saved.
        ''' </summary>
        Public Sub UpdateValue() Implements Act.Framework.ComponentModel.IUpdateableComponent.UpdateValue
            If Manager Is Nothing = False Then
                Try
                    Dim C As Act.Framework.Contacts.Contact = CType(Manager.Current, Act.Framework.Contacts.Contact)
                    Dim str As String = CStr(Field.GetValue(C))
                    If str <> Me.Text Then Field.SetValue(C, CInt(Me.Text))
                Catch
                End Try
            End If
        End Sub

        Private Sub ContactChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Current cannot be read without a valid position, so an empty list or position -1
            ' skips the update and keeps the old text.
            If Manager.Count > 0 And Manager.Position > -1 Then
                Dim C As Act.Framework.Contacts.Contact = CType(Manager.Current, Act.Framework.Contacts.Contact)
                If C Is Nothing = False AndAlso DateField Is Nothing = False Then
                    ' A non-date or empty value clears the text rather than leaving a stale age
                    ' from the previous contact.
                    If IsDate(DateField.GetValue(C)) Then
                        Me.Text = GetAge(CType(DateField.GetValue(C), Date))
                    Else
                        Me.Text = Nothing
                    End If
                End If
            End If

        End Sub

        Private Sub OnConnected()
            InitializeComponent()
            ' Binding happens only at run time and only once the control has a BindingContext; the
            ' InitializeComponent call above re-applies ReadOnly and the default cursor each time
            ' the list connects.
            If List Is Nothing = False And BindingContext Is Nothing = False And Me.DesignMode = False Then
                Try
                    Dim L As Act.Framework.Contacts.ContactList = List.ContactList
                    If L Is Nothing = False Then
                        ' The handler on any earlier manager is removed before the manager is
                        ' replaced, so repeated connects do not stack PositionChanged handlers.
                        If Manager Is Nothing = False Then
                            RemoveHandler Manager.PositionChanged, AddressOf ContactChanged
                        End If
                        ' BindingContext hands out one CurrencyManager per data source, so this
                        ' control follows the same current record as other controls bound to the
                        ' same list.
                        Manager = CType(Me.BindingContext(L), CurrencyManager)
                        AddHandler Manager.PositionChanged, AddressOf ContactChanged
                        ' An immediate refresh shows the current contact's age without waiting for
                        ' the first position change.
                        ContactChanged(Nothing, Nothing)
                    End If
                Catch
                End Try
            End If
        End Sub

#End Region

        '==============================
        'Handle mouse down event to show the contextmenu
        '==============================
        Private Sub ContactAgeField_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

            ' Only the right button opens the custom menu; other buttons keep the normal text box
            ' behaviour.
            If e.Button = MouseButtons.Right Then
                Call ShowMenu(sender, e)
            End If
        End Sub


#Region "Properties Layout"
        '=====================================================================================
        'Job: OBtains the name to be displayed in the toolbox.
        '====================================================================================
        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "Contact AgeField"
            End Get
        End Property
        '#################################################################

        Public ReadOnly Property version() As String
            Get
                Return cAppVersion
            End Get
        End Property
#End Region

        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
            ' Width and height are each clamped to at least 4 pixels: a requested 2 by 0 becomes 4
            ' by 4, so the control cannot shrink to nothing on the layout.
            If width < 4 Then width = 4
            If height < 4 Then height = 4
            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub

#Region "Trial period"
        ''' <summary>
        ''' Cached result of GetStatus; a new control starts at NotChecked, the enum's zero value,
        ''' so the first GetAge or Register call runs the check and later calls reuse it.
        ''' </summary>
        Private CurrentStatus As Status

        Private Function GetAge(ByVal Value As Date) As String
            If CurrentStatus = Status.NotChecked Then
                CurrentStatus = GetStatus()
            End If
            ' When the status is not OK the function leaves the If without a Return, so it yields
            ' Nothing and the text box shows nothing.
            If CurrentStatus = Status.OK Then

                ' The age is the difference in years, less one while this year's anniversary has
                ' not come: today month 6 day 10 against a value of month 6 day 15 takes the
                ' equal-month branch, 10 < 15, so a year difference of 40 gives 39; from month 6
                ' day 15 onward it gives 40.
                If DateAndTime.Month(Now) < DateAndTime.Month(Value) _
                    OrElse (DateAndTime.Month(Now) = DateAndTime.Month(Value) AndAlso _
                            DateAndTime.Day(Now) < DateAndTime.Day(Value)) Then

                    Return CStr(DateAndTime.Year(Now) - DateAndTime.Year(Value) - 1)
                Else
                    Return CStr(DateAndTime.Year(Now) - DateAndTime.Year(Value))
                End If
            Else

            End If
        End Function

        ''' <summary>
        ''' NotChecked must stay 0, the default of an unset field, for the caching in GetAge and
        ''' Register to work.
        ''' </summary>
        Private Enum Status
            NotChecked = 0
            OK = 1
            NotOK = 2
        End Enum
#End Region

        Private Sub AgeTextBox_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
            ' A date field is requested only while none is set; cancelling the dialog leaves
            ' DateField as Nothing, so the request comes back the next time the handle is created.
            If DateField Is Nothing Then
                ' Database data are loaded first when the path is still empty, before FrmFields is
                ' opened.
                If sDatabasePath = "" Then
                    Initialize_DBData()
                End If
                'Here, Age is a limited field
                'First, let's set it to the Date of birth data
                Using MyForm As New FrmFields
                    If MyForm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        DateField = MyForm.ReturnedField
                    End If
                End Using
            End If

        End Sub

        '============
        '= Context Menu
        '============
        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        ''' <summary>
        ''' ShowMenu recreates these items on every right-click and wires their Click events with
        ''' AddHandler.
        ''' </summary>
        Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
        Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
        Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

        Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            ' The previous menu is disposed before a new one is built, so repeated right-clicks do
            ' not pile up undisposed menus.
            If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
            ContextMenu1 = New System.Windows.Forms.ContextMenu
            mnuSep = New System.Windows.Forms.MenuItem
            mnuAbout = New System.Windows.Forms.MenuItem
            mnuManual = New System.Windows.Forms.MenuItem

            ' Items are added in display order, and the Index assignments below set the same
            ' order, 0 to 2.
            ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuManual, mnuSep, mnuAbout})

            mnuManual.Index = 0
            mnuManual.Text = "User's manual"

            mnuSep.Index = 1
            ' A MenuItem whose text is a single hyphen is drawn as a separator line.
            mnuSep.Text = "-"

            mnuAbout.Index = 2
            mnuAbout.Text = "About..."

            AddHandler mnuManual.Click, AddressOf ShowManual
            AddHandler mnuAbout.Click, AddressOf Register

            ' The mouse coordinates are relative to this control, which is passed as the menu's
            ' owner.
            ContextMenu1.Show(Me, New Point(e.X, e.Y))
        End Sub

        Private Sub ShowManual(ByVal sender As Object, ByVal e As System.EventArgs)
            Try

                ' Process.Start opens the PDF with the application associated with that file type;
                ' a missing file or missing handler raises an exception, and the message below is
                ' shown instead.
                System.Diagnostics.Process.Start(cAppPath & "\Manual_GeneralPack2005.pdf")

            Catch ex As Exception
                MessageBox.Show("Unable to locate the User's manual or Adobe Reader is not installed on this machine.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' bRegistered is set by GetStatus from the registration check; Lock holds the most
        ''' recently created trial lock.
        ''' </summary>
        Private bRegistered As Boolean
        Private Lock As clsLock

        Private Sub Register(ByVal sender As Object, ByVal e As EventArgs)
            ' Status is computed first, so GetStatus has filled ExpReg with the saved user name
            ' and code before the dialog uses it.
            If CurrentStatus = Status.NotChecked Then
                CurrentStatus = GetStatus()
            End If

            ' The state before the dialog is kept, so the message and registry write happen only
            ' on a change from unregistered to registered.
            Dim bPreviousRegistered As Boolean = ExpReg.Registered
            bAlreadyDisplayed = True

            ' Constructing clsLock reads and updates the trial dates in the registry and throws
            ' RegistrationException when they look altered; iRest is the days left and turns
            ' negative once the trial is exceeded.
            Lock = New clsLock(cAppName, cSoftwareCode)
            Dim iRest As Integer = cTrialDays - Lock.UsedDays

            Dim myForm As New FormAboutReg(cAppName, cAppVersion, ExpReg, iRest)
            Dim myResult As DialogResult = myForm.ShowDialog()

            If myResult = DialogResult.OK Then
                If bPreviousRegistered = False Then
                    If ExpReg.Registered = True Then
                        MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart the program and enjoy it!")
                        ' Make the required registry entry in the local user's key.
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                        ' The code is stored with the user name as the value name in the current
                        ' user's Registration key, which is where GetStatus reads it back.
                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
        End Sub

        Private bAlreadyDisplayed As Boolean = False

        Private Function GetStatus() As Status
            Initialize_DBData()

            ' With an empty database path nothing is checked and the function reaches its end
            ' without a Return, giving NotChecked, so the next call checks again.
            If sDatabasePath = "" Then
                'Error in the database

            Else
                ' The saved code is looked up by the current user's name, so codes stored under
                ' another name are not found.
                ExpReg.Username = sCurrentUserName
                Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username))
                bRegistered = ExpReg.Registered

                Lock = New clsLock(cAppName, cSoftwareCode)
                Dim iRest As Integer = cTrialDays - Lock.UsedDays

                ' A valid registration or trial days not yet exhausted both give OK: with a trial
                ' length of 30, 30 used days leaves 0 and is OK, while 31 leaves -1 and is NotOK
                ' unless registered.
                If bRegistered = True OrElse iRest >= 0 Then
                    Return Status.OK
                Else
                    Return Status.NotOK
                End If

            End If
        End Function


    End Class

End Namespace
