' Records a history for the record at the current position of a bound list, from a button placed
' on a layout. Binding happens when the list component raises Connected: OnConnected takes a
' CurrencyManager from the BindingContext, and Button_Click reads that manager's Current item.
' With SkipHistoryWindow set, a click saves a history of the chosen type at once. Otherwise it
' opens the record history dialog, fills its fields, and two chained timers finish the setup while
' the dialog is modal. A right-click shows a help and about menu, and ControlDesigner trims the
' properties shown at design time.
Imports Act.Framework.ComponentModel
Imports Act.UI
Imports Act.Framework
Imports Act.Framework.Views
Imports Act.Framework.Groups
Imports Act.Framework.Companies
Imports Act.Framework.Opportunities
Imports Act.Framework.ACTEntities
Imports Act.Framework.EntityListProviders
Imports Act.Framework.ACTCoreEntities
Imports Act.Framework.Contacts
Imports Act.Framework.Histories
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Act.Shared.ComponentModel
Imports Act.Shared.Windows.Forms
Imports Act.Framework.ComponentModel.Core

Namespace Component

''' <summary>
''' The button binds to a list component rather than to a field value; FieldDescriptor is only
''' stored, and the click acts on the whole current record.
''' </summary>
<Designer(GetType(ControlDesigner)), LayoutToolboxItemFriendlyNameAttribute(), ToolboxItemFilter("Standard"), _
TabableAttribute(True), CustomControlAttribute(True)> _
    Public Class HistoryButton
        Inherits Button
        Implements IMutableEntityFieldBoundControl

        ''' <summary>
        ''' Set through ListComponent; OnConnected needs it before it can bind ListManager.
        ''' </summary>
        Private dataSource As MutableEntityListComponent
        ''' <summary>
        ''' Stays Nothing until OnConnected has run, and while it is Nothing a click does nothing.
        ''' </summary>
        Private ListManager As CurrencyManager
        Private _Field As DBFieldDescriptor

        Private m_FileName As String
        Private m_Text As String

        Private DBPath As String
        Private DBIndex As Integer
        Private bRegistered As Boolean

        Private IsDirty As Boolean = False
        Private bAlreadyDisplayed As Boolean = False

        Private Table As ACTExpo.ACTFunctions.TableType
        Private cboActivityType As ComboBox = Nothing
        Private cboResult As ComboBox = Nothing
        ''' <summary>
        ''' Field initializers run before New, so an application instance must already exist when
        ''' the button is constructed. Button_Click replaces this value whenever Type is non-empty.
        ''' </summary>
        Private ht As HistoryType = ActApplication.Instance.ActFramework.Histories.GetHistoryType("Call Attempted")
        ''' <summary>
        ''' These dialog controls are kept in fields so the timer handlers, which run after the
        ''' click returns, can still reach them.
        ''' </summary>
        Private cboDuration As ComboBox = Nothing
        Private regPickList As Control = Nothing
        Private txtRegarding As ActTextBox = Nothing

        Public Sub New()
            ' Going through the property, not _type, lets the setter replace a caption that starts
            ' with "New History".
            Type = "Call Left Message"
        End Sub

        Public Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click

            ' The dialog path uses the application's current contact, not the bound record that
            ' the direct path uses.
            Dim listContact As ContactList = ActApplication.Instance.ActFramework.Contacts.GetContactAsContactList(ActApplication.Instance.ApplicationState.CurrentContact)

            If Not Me.ListManager Is Nothing Then 'DOES THE ACTUAL RECORD NEED TO BE SELECTED?
                ' Position -1 means the list has no current item, so Current cannot be read.
                If Me.ListManager.Count > 0 And Me.ListManager.Position > -1 Then

                    Dim objAttachedContact = ListManager.Current
                    If Type <> String.Empty Then ht = ActApplication.Instance.ActFramework.Histories.GetHistoryType(Type)
                    If Not objAttachedContact Is Nothing Then
                        If SkipHistoryWindow Then
                            Dim h As History = ActApplication.Instance.ActFramework.Histories.CreateHistory()
                            ' The bound list may hold contacts, companies, groups or
                            ' opportunities, so the history is attached to whichever list matches
                            ' the item's runtime type. An item of any other type leaves the
                            ' history with no link.
                            If TypeOf objAttachedContact Is Contact Then
                                h.ContactList = ActApplication.Instance.ActFramework.Contacts.GetContactAsContactList(DirectCast(objAttachedContact, Contact))
                            ElseIf TypeOf objAttachedContact Is Company Then
                                h.CompanyList = ActApplication.Instance.ActFramework.Companies.GetCompanyAsCompanyList(DirectCast(objAttachedContact, Company))
                            ElseIf TypeOf objAttachedContact Is Group Then
                                h.GroupList = ActApplication.Instance.ActFramework.Groups.GetGroupAsGroupList(DirectCast(objAttachedContact, Group))
                            ElseIf TypeOf objAttachedContact Is Opportunity Then
                                h.OpportunityList = ActApplication.Instance.ActFramework.Opportunities.GetOpportunityAsOpportunityList(DirectCast(objAttachedContact, Opportunity))
                            End If
                            h.HistoryType = ht
                            h.StartTime = Now
                            ' Duration is in minutes, so a value of 30 gives a 30-minute span that
                            ' starts at the click.
                            h.EndTime = Now.AddMinutes(Duration)
                            h.ManageUserID = ActApplication.Instance.ActFramework.CurrentUser.ID
                            h.CreateUserID = ActApplication.Instance.ActFramework.CurrentUser.ID
                            h.Regarding = Regarding
                            h.Update()

                            Try
                                Dim snd As System.IO.Stream
                                ' Looks up the embedded resource named after the assembly's simple
                                ' name, which is the text before the first comma of FullName, plus
                                ' ".radar.wav". The history is already saved at this point, so a
                                ' missing sound only skips the feedback.
                                snd = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".radar.wav")
                                Fenmelix.ACTExpo.Sounds.PlaySound(snd)
                            Catch ex As Exception

                            End Try
                        Else
                            Dim sfm As Act.Framework.SupplementalFiles.SupplementalFileManager = Act.UI.ActApplication.Instance.ActFramework.SupplementalFileManager
                            Dim formCallAttempted As New Act.UI.History.NuRecordHistoryDialog(listContact, ActApplication.Instance, ActApplication.Instance.ActFramework.CurrentUser.ID, _
                                                                                              sfm, Now, New TimeSpan(0, 0, 0), False)
                            Try
                                ' Find searches all nested controls. When no match exists it
                                ' returns an empty array, and the (0) index throws, so each lookup
                                ' is wrapped on its own to let the other controls still be found.
                                cboActivityType = DirectCast(DirectCast(formCallAttempted, Control).Controls.Find("activityTypeComboBox", True)(0), ComboBox)
                            Catch ex As Exception

                            End Try

                            Try
                                cboResult = DirectCast(DirectCast(formCallAttempted, Control).Controls.Find("typeComboBox", True)(0), ComboBox)
                            Catch ex As Exception
                            End Try

                            Try
                                cboDuration = DirectCast(DirectCast(formCallAttempted, Control).Controls.Find("durationCombo", True)(0), ComboBox)
                            Catch ex As Exception
                            End Try
                            Try
                                ' The regarding field is a composite control, so its inner text
                                ' box is found inside it.
                                regPickList = DirectCast(formCallAttempted, Control).Controls.Find("regardingTextBox", True)(0)
                                If Not regPickList Is Nothing Then
                                    txtRegarding = DirectCast(regPickList.Controls.Find("textBox", True)(0), ActTextBox)
                                End If
                            Catch ex As Exception
                            End Try
                            If Not cboDuration Is Nothing Then
                                cboDuration.Text = String.Format("{0} minutes", Duration)
                            End If
                            If Not cboActivityType Is Nothing Then
                                For index As Integer = 0 To cboActivityType.Items.Count - 1
                                    If cboActivityType.Items(index).Name = ht.ActivityTypeName Then
                                        ' The selection is set one item above the match. The Down
                                        ' key sent by tmr1_tick then moves it onto the match, so
                                        ' the change arrives as a keyboard selection. At index 0
                                        ' this sets -1, which clears the selection.
                                        cboActivityType.SelectedIndex = index - 1
                                        Debug.Print(index)
                                        Exit For
                                    End If
                                Next

                            End If
                            If Not txtRegarding Is Nothing Then
                                txtRegarding.Text = Regarding
                            End If

                            ' The timer is started before ShowDialog. A Windows Forms timer ticks
                            ' through the message loop that the modal dialog runs, so its handlers
                            ' act on the open dialog.
                            Dim tmr1 As New Timer
                            tmr1.Interval = Timer
                            tmr1.Enabled = True
                            AddHandler tmr1.Tick, AddressOf tmr1_tick
                            formCallAttempted.ShowDialog(ActApplication.Instance)
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' First tick. It stops its own timer so it runs once, then, when the activity type box was
        ''' found, moves its selection by a Down key as a user would. It then schedules tmr_tick
        ''' after the same delay, so the whole sequence takes about twice Timer.
        ''' </summary>
        Private Sub tmr1_tick(ByVal sender As Object, ByVal e As EventArgs)
            Dim tmr As Timer = DirectCast(sender, Timer)
            tmr.Enabled = False

            If Not cboActivityType Is Nothing Then
                cboActivityType.Focus()
                SendKeys.Send("{DOWN}")
            End If

            Dim tmr1 As New Timer
            tmr1.Interval = Timer
            tmr1.Enabled = True
            AddHandler tmr1.Tick, AddressOf tmr_tick
        End Sub

        ''' <summary>
        ''' Second tick, and the last one. It stops its timer, selects the result, and then sets the
        ''' duration and focus last, after the earlier steps have changed the dialog.
        ''' </summary>
        Private Sub tmr_tick(ByVal sender As Object, ByVal e As EventArgs)
            Dim tmr As Timer = DirectCast(sender, Timer)
            tmr.Enabled = False

            SetResult()
            If Not cboDuration Is Nothing Then
                cboDuration.Text = String.Format("{0} minutes", Duration)
                cboDuration.Focus()
                If Not regPickList Is Nothing Then
                    regPickList.Focus()
                    If Regarding <> String.Empty AndAlso Not txtRegarding Is Nothing Then
                        ' Places the caret after the prefilled regarding text, so typing adds to
                        ' it.
                        txtRegarding.SelectionStart = Regarding.Length
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Formats minutes as the text of a duration. For example, 135 gives "2 hours 15 minutes",
        ''' 90 gives "1 hour 30 minutes", 60 gives "1 hour", and 45 gives "45 minutes". Values from
        ''' 120 upward use the hours form, so 120 gives "2 hours 0 minutes".
        ''' </summary>
        Private Function GetDuration() As String
            Dim result As String = String.Format("{0} minutes", Duration)
            If Duration > 119 Then
                Dim p1 As Integer = Duration \ 60
                Dim p2 As Integer = Duration Mod 60
                result = String.Format("{0} hours {1} minutes", p1, p2)
            ElseIf Duration > 60 Then
                result = String.Format("1 hour {0} minutes", Duration - 60)
            ElseIf Duration = 60 Then
                result = "1 hour"
            End If
            Return result
        End Function

        ''' <summary>
        ''' Selects the first result item whose Name equals the history type's name, compared
        ''' exactly and looked up late-bound on the item. If nothing matches, the selection is left
        ''' as it was.
        ''' </summary>
        Private Sub SetResult()
            If Not cboResult Is Nothing Then
                For index As Integer = 0 To cboResult.Items.Count - 1
                    If cboResult.Items(index).Name = ht.Name Then
                        cboResult.SelectedIndex = index
                        Exit For

                    End If
                Next

            End If
        End Sub

        ''' <summary>
        ''' Reapplies the result selection from ht when the activity type changes.
        ''' </summary>
        Private Sub cboActivityType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            SetResult()
        End Sub
        'Define the friendly name for the Toolbox for this component.
        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "HistoryButton"
            End Get
        End Property

        Public ReadOnly Property version() As String
            Get
                Return ThisAddon.Version
            End Get
        End Property

        'Determine whether the control should be treated as a Field when being magic panelized.
        Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
            Return False
        End Function

        'Determine whether the control should be treated as a Label when being magic panelized.
        Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
            Return False
        End Function

        'Determine whether the control should be treated as a Container when being magic panelized.
        Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
            Return False
        End Function
        ''' <summary>
        ''' Measured in minutes; it sets the history's end time and the duration text in the dialog.
        ''' </summary>
        <CategoryAttribute("Activity"), DescriptionAttribute("The duration of the history to create.")> _
        Public Property Duration As Integer

        <CategoryAttribute("Activity"), DescriptionAttribute("The type of history to create.")> _
        <Editor(GetType(HistoryTypesEditor), GetType(System.Drawing.Design.UITypeEditor))> _
        Public Property Type() As String
            Get
                Return _type
            End Get
            Set(ByVal value As String)
                _type = value
                ' Replaces only a caption that still starts with "New History", so a caption the
                ' user has typed stays as it is.
                If Me.Text.StartsWith("New History") Then
                    Me.Text = value
                End If
            End Set
        End Property
        Dim _type As String

        <CategoryAttribute("Activity"), DescriptionAttribute("The regarding of the history to create.")> _
        Public Property Regarding As String


        <CategoryAttribute("Activity"), DescriptionAttribute("Whether you want to skip the opening of the Schedule Activity window (if you skip the activity will be created immediately without user input.")> _
        Public Property SkipHistoryWindow As Boolean

        ''' <summary>
        ''' The delay in milliseconds between the click and the first timer step, and again before
        ''' the second step.
        ''' </summary>
        <DescriptionAttribute("Time in ms before the activity type is set")> _
        Public Property Timer As Integer = 500

        Private Sub OnConnected()
            ' The registration is created on first use, both here and from the About menu.
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If
            ' Binding is skipped in the designer and until both a data source and a BindingContext
            ' exist.
            If Not dataSource Is Nothing And Not BindingContext Is Nothing And Not DesignMode Then
                Try
                    'FORM
                    If Not dataSource.MutableEntityList Is Nothing Then
                        ' The old handler is removed before rebinding, so repeated Connected
                        ' events do not stack up PositionChanged handlers.
                        If Not ListManager Is Nothing Then
                            RemoveHandler ListManager.PositionChanged, AddressOf RecordChanged
                        End If

                        ' The manager comes from the control's BindingContext. It therefore shares
                        ' its position with other controls bound to the same list in that context,
                        ' and that shared position is what a click reads.
                        ListManager = DirectCast(BindingContext(CType(dataSource.MutableEntityList, IList)), CurrencyManager)
                        AddHandler ListManager.PositionChanged, AddressOf RecordChanged
                        RecordChanged(Nothing, Nothing)
                    End If
                Catch
                End Try

            End If
        End Sub


        Private Sub RecordChanged(ByVal sender As Object, ByVal e As EventArgs)
        End Sub

        Private Sub Button_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                Me.ShowMenu(sender, e)
            End If
        End Sub

        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
            ' Keeps the size at least 4 by 4 pixels. For example, a requested width of 2 becomes
            ' 4.
            If width < 4 Then width = 4
            If height < 4 Then height = 4
            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub

#Region "Context menu"

        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
        Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
        Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

        Private Sub ShowMenu(ByVal sender As Object, ByVal e As MouseEventArgs)
            ' The menu is rebuilt on every right-click, and the previous one is disposed so its
            ' items and handlers are released.
            If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
            Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
            Me.mnuSep = New System.Windows.Forms.MenuItem
            Me.mnuAbout = New System.Windows.Forms.MenuItem
            Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem

            '
            'ContextMenu1
            '
            Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.mnuSep, Me.mnuAbout})
            Me.mnuOnlineHelp.Index = 0
            Me.mnuOnlineHelp.Text = "Online help"
            '
            'mnuSep
            '
            Me.mnuSep.Index = 1
            Me.mnuSep.Text = "-"
            '
            'mnuAbout
            '
            Me.mnuAbout.Index = 2
            Me.mnuAbout.Text = "About..."
            AddHandler Me.mnuOnlineHelp.Click, New EventHandler(AddressOf OnlineHelp)
            AddHandler Me.mnuAbout.Click, New EventHandler(AddressOf Register)
            ' The menu opens at the mouse position, in the button's own coordinates.
            Me.ContextMenu1.Show(Me, New Point(e.X, e.Y))
        End Sub

        Private Sub OnlineHelp(ByVal sender As Object, ByVal e As EventArgs)
            ThisAddon.OpenOnlineManual()
        End Sub
        Private Sub Register(ByVal sender As Object, ByVal e As EventArgs)
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If
            ' Shows the about window from the add-in's registration, creating that registration
            ' first if it does not exist yet.
            ThisAddon.Registration.ShowAboutWindow()
        End Sub


#End Region


#Region "IMutableEntityFieldBoundControl Members"
        Public Property FieldDescriptor() As Act.Framework.MutableEntities.MutableEntityFieldDescriptor Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.FieldDescriptor
            Get
                Return _Field
            End Get
            Set(ByVal Value As Act.Framework.MutableEntities.MutableEntityFieldDescriptor)
                _Field = Value
            End Set
        End Property

        Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.GetFieldTypeFilter
            Return Nothing
        End Function

        Property ListComponent() As MutableEntityListComponent Implements IMutableEntityFieldBoundControl.ListComponent
            Get
                Return dataSource
            End Get
            Set(ByVal Value As MutableEntityListComponent)
                ' The Connected handler is where ListManager gets bound, so until this component
                ' connects, clicks are ignored.
                Me.dataSource = Value
                'Wire up the handler to the ListComponent.Connected event
                'That way the component can work on being "Connected"...
                If Not dataSource Is Nothing Then
                    AddHandler dataSource.Connected, AddressOf OnConnected
                End If

            End Set

        End Property

#End Region


    End Class

    ''' <summary>
    ''' Design-time support for HistoryButton: it hides most inherited and binding properties from
    ''' the property grid and offers a field picker.
    ''' </summary>
    Public Class ControlDesigner
        Inherits LayoutControlDesigner

        Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

        Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
            MyBase.InitializeNewComponent(defaultValues)

        End Sub

        ''' <summary>
        ''' Removes the listed names from the property grid before the base filter runs; names the
        ''' control does not have are ignored by Remove.
        ''' </summary>
        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
            properties.Remove("ImageList")
            properties.Remove("ImageIndex")
            properties.Remove("AllowDrop")
            properties.Remove("ContextMenu")
            properties.Remove("DialogResult")
            properties.Remove("Modifiers")
            properties.Remove("CausesValidation")
            properties.Remove("Anchor")
            properties.Remove("Dock")
            properties.Remove("Messenger")
            properties.Remove("ValueMember")
            properties.Remove("DisplayMember")
            properties.Remove("DataSource")
            properties.Remove("ListComponent")
            properties.Remove("ACTAPPL")
            properties.Remove("FormattingEnabled")
            properties.Remove("FormatString")

            properties.Remove("ContextMenuStrip")
            properties.Remove("(DataBindings)")
            properties.Remove("BackgroundImage")
            properties.Remove("BackgroundImageLayout")
            properties.Remove("Cursor")

            properties.Remove("AcceptsReturn")
            properties.Remove("ScrollBars")
            properties.Remove("Lines")
            properties.Remove("RightToLeft")
            properties.Remove("AcceptsTab")
            properties.Remove("Enabled")
            properties.Remove("HideSelection")
            properties.Remove("ImeMode")

            properties.Remove("MaxLength")
            properties.Remove("Multiline")
            properties.Remove("PasswordChar")
            properties.Remove("ReadOnly")
            properties.Remove("ShortcutsEnabled")
            properties.Remove("UseSystemPasswordChar")
            properties.Remove("Visible")
            properties.Remove("WordWrap")

            properties.Remove("DataBindings")
            properties.Remove("Tag")
            properties.Remove("MinimumSize")
            properties.Remove("MaximumSize")
            properties.Remove("Margin")
            properties.Remove("AutoCompleteCustomSource")
            properties.Remove("AutoCompleteMode")
            properties.Remove("AutoCompleteSource")
            properties.Remove("AutoScroll")
            properties.Remove("AutoScrollMargin")
            properties.Remove("AutoScrollMinSize")
            properties.Remove("AutoSize")
            properties.Remove("AutoSizeMode")

            properties.Remove("Padding")
            properties.Remove("AutoValidate")
            properties.Remove("UseWaitCursor")
            properties.Remove("Caption")

            MyBase.PreFilterProperties(properties)
        End Sub

        Private Sub SelectField()
            'Show the Field Picker dialog, as a field-picking control would do.
            'Store the field selected by the user.

            Dim ThisControl As HistoryButton = CType(Me.Control, HistoryButton)
            ThisControl.Height = 21
            ThisControl.Width = 24

            ' A result of 0 means the scan of the layout's components could not tell the layout
            ' type, so the user is asked to choose one.
            Dim Table As ACTExpo.ACTFunctions.TableType
            Table = AlleVo.Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Component.Site.Container.Components)
            If Table = 0 Then
                Dim frm As New ACTExpo.FormChooseLayoutType
                frm.ShowDialog()
                Table = frm.Returned
            End If

            ' Only date fields are offered, and the chosen descriptor is stored on the control
            ' through the interface.
            Dim fieldsToPick As New AlleVo.FormFields(ActApplication.Instance, Table, AlleVo.FormFields.FieldTypes.DateOnlyField, "Select a field", "Field that contains the date of the activity:")
            If fieldsToPick.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim ThisElement As IMutableEntityFieldBoundControl = Me.Control
                ThisElement.FieldDescriptor = fieldsToPick.ReturnedField
            End If
        End Sub
    End Class

End Namespace
