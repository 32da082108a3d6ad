' Provides a transparent container control that can lock all its child controls by disabling them.
' An optional small corner button unlocks or relocks them on click, and a right-click on the panel
' or button opens a help/about menu. ReadonlyControls, the toggle button and the record-change
' handlers all funnel into ToggleControlsReadonlyProperty, which records the last enabled state in
' _currentReadonlyState so each button click inverts it. Once ListComponent is set and its source
' connects, the panel listens to the list's CurrencyManager and relocks when the current record
' moves, a row is deleted, or a grid-view list resets. A companion designer hides many properties
' from the property grid and keeps the panel a parent of dropped controls.
Imports System.ComponentModel
Imports Act.Shared.ComponentModel
Imports Act.Framework.ComponentModel
Imports Act.Framework

Namespace Component

    ''' <summary>
    ''' The Designer attribute ties the control to the ControlDesigner below, so at design time it
    ''' acts as a parent for dropped controls and shows a trimmed property grid.
    ''' </summary>
    <Designer(GetType(ControlDesigner)), _
    LayoutToolboxItemFriendlyName(), _
    ToolboxItemFilter("Standard"), _
    CustomControl(True)> _
    Public Class Panel : Inherits System.Windows.Forms.Panel : Implements IMutableEntityFieldBoundControl

        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "Panel"
            End Get
        End Property

        Public ReadOnly Property [version]() As String
            Get

                ' Read from the shared add-on instance in modAddon rather than from this assembly.
                Return modAddon.ThisAddon.Version

            End Get
        End Property


        ''' <summary>
        ''' These three shared functions give fixed answers for this type: not a label, not a field,
        ''' but a container.
        ''' </summary>
        Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
            Return False
        End Function

        Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
            Return False
        End Function

        Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
            Return True
        End Function

        Public Sub New()
            MyBase.New()
            ' Transparent by default so the panel shows whatever lies behind it.
            BackColor = System.Drawing.Color.Transparent
        End Sub

        ''''''''''''''''''''''''''''''''''''''''''''''''''
        '' on peut bloquer les champs éditables
        ' 
        Private _ReadonlyControls As Boolean
        Private _ChangeReadOnlyOnClick As Boolean

        ''' <summary>
        ''' Holds the enabled flag last applied to the children, not the read-only flag: False means
        ''' locked, and the toggle button click inverts it.
        ''' </summary>
        Private _currentReadonlyState As Boolean
        <System.ComponentModel.Description("If set to true, all controls in the panel are read-only."), _
        System.ComponentModel.Category("Behavior")> _
        Public Property ReadonlyControls() As Boolean
            Get
                Return _ReadonlyControls
            End Get
            Set(ByVal Value As Boolean)
                _ReadonlyControls = Value
                ' Read-only is expressed by disabling children, so the flag is negated: setting
                ' True calls the toggle with enable = False.
                ToggleControlsReadonlyProperty(Not Value)
            End Set
        End Property


        Private Sub ToggleControlsReadonlyProperty(ByVal enable As Boolean)

            ' At design time children stay enabled so they can still be edited in the designer;
            ' _currentReadonlyState and the button colour are left unchanged as well.
            If Me.DesignMode Then Exit Sub ' on ne met pas en lecture seule à la conception

            For Each Ctrl As System.Windows.Forms.Control In Me.Controls
                ' Children are matched by their full type name as a string, so a tab control of
                ' that type is skipped and keeps its own enabled state.
                If Ctrl.GetType().ToString() = "Fenmelix.GeneralPack.Tab.Component.Tab" Then Continue For ' on n'applique pas le readonly sur les onglets d'un sous-Panel
                ' The toggle button itself is never disabled, otherwise the user could not unlock
                ' the panel.
                If Not Ctrl Is btnToggle Then
                    If enable Then
                        ' When unlocking, the guard handler is detached so children can then be
                        ' enabled freely.
                        RemoveHandler Ctrl.EnabledChanged, AddressOf Ctrl_EnabledChanged
                    Else
                        ' Removing before adding keeps exactly one guard attached even when the
                        ' panel is locked repeatedly, for example on every record change.
                        RemoveHandler Ctrl.EnabledChanged, AddressOf Ctrl_EnabledChanged : AddHandler Ctrl.EnabledChanged, AddressOf Ctrl_EnabledChanged
                    End If
                    Ctrl.Enabled = enable
                End If
            Next

            _currentReadonlyState = enable

            '' désactivation du bouton invisible
            If Not btnToggle Is Nothing Then
                If enable Then
                    ' Green marks unlocked (children enabled), red marks locked.
                    btnToggle.BackColor = System.Drawing.Color.Green
                Else
                    btnToggle.BackColor = System.Drawing.Color.Red
                End If
            End If

        End Sub

        Private Sub Ctrl_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Only re-enabling is countered: the child is set back to Not ReadonlyControls, so
            ' with ReadonlyControls True it is disabled again. Setting Enabled to False raises
            ' this event once more, but the Enabled = True test then fails, so it does not
            ' recurse.
            If DirectCast(sender, System.Windows.Forms.Control).Enabled = True Then
                DirectCast(sender, System.Windows.Forms.Control).Enabled = Not ReadonlyControls
            End If
        End Sub

        Private Sub Panel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ToggleControlsReadonlyProperty(Not _currentReadonlyState)
        End Sub

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' 2006/04/14 Implémentation d'un bouton d'annulation pour le panel mode Readonly
        ''

        Private _bResetButton As Boolean
        <System.ComponentModel.Category("Behavior")> _
        Public Property ShowToogleButton() As Boolean
            Get
                Return _bResetButton
            End Get
            Set(ByVal bvalue As Boolean)
                _bResetButton = bvalue
                ' bButtonAlreadyDisplayed stops a second button being created when the property is
                ' set True more than once; setting False removes the button from Controls but
                ' keeps the btnToggle reference.
                If bvalue And Not bButtonAlreadyDisplayed Then
                    ' ajout d'un bouton invisible pour pouvoir passer en mode entrée
                    btnToggle = New System.Windows.Forms.Button
                    btnToggle.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    btnToggle.Width = 16
                    btnToggle.Height = 14
                    ' A single space keeps the button blank; its state is shown only by the colour
                    ' set in ToggleControlsReadonlyProperty.
                    btnToggle.Text = " "
                    btnToggle.Cursor = System.Windows.Forms.Cursors.Hand

                    '' EVENTS
                    AddHandler btnToggle.Click, AddressOf ToggleButton_Click
                    ' TEST 2010/04/07
                    AddHandler btnToggle.MouseDown, AddressOf ToggleButton_MouseDown
                    ' fin test
                    Controls.Add(btnToggle)
                    bButtonAlreadyDisplayed = True
                ElseIf Not bvalue And bButtonAlreadyDisplayed Then
                    Me.Controls.Remove(btnToggle)
                    bButtonAlreadyDisplayed = False
                End If
            End Set
        End Property

        ' 2007/10/31-> pour eviter d'ajouter dix fois le bouton....
        Private bButtonAlreadyDisplayed As Boolean

        Private btnToggle As System.Windows.Forms.Button

        Private Sub Panel_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
            If Not btnToggle Is Nothing Then
                ' Adding any child, including the button itself, brings the button to the top of
                ' the z-order so later controls cannot cover it.
                If btnToggle.Visible Then btnToggle.BringToFront()
            End If
        End Sub

        Private Sub Panel_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
            If Not btnToggle Is Nothing Then
                ' Pinned 24 pixels from the right edge and 4 from the top: on a 200-wide panel it
                ' sits at x = 176 and, being 16 wide, ends at 192, leaving an 8-pixel margin. It
                ' is placed only here, so it keeps its default location until the first resize.
                btnToggle.Location = New System.Drawing.Point(Width - 24, 4)
                btnToggle.FlatStyle = System.Windows.Forms.FlatStyle.Standard
            End If

        End Sub

        ' ajout du lien vers le menu d'aide/register
        ' 2010/04/07->
        Private Sub ToggleButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
            ' This handler is wired both to the panel's own MouseDown and to the button's, so a
            ' right-click on either opens the menu; sender is whichever control was clicked.
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                ShowMenu(sender, e)
            End If
        End Sub
        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
        Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
        Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

        Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            ' A fresh menu and fresh items are built on every right-click, so the handlers
            ' attached below never pile up on old items; the previous menu is disposed first.
            If ContextMenu1 IsNot Nothing Then ContextMenu1.Dispose()
            ContextMenu1 = New System.Windows.Forms.ContextMenu
            mnuSep = New System.Windows.Forms.MenuItem
            mnuAbout = New System.Windows.Forms.MenuItem
            mnuOnlineHelp = New System.Windows.Forms.MenuItem
            mnuSep = New System.Windows.Forms.MenuItem

            ' Items are added in help, separator, About order, matching the Index values set
            ' below.
            ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.mnuSep, Me.mnuAbout})

            '
            'mnuOnlineHelp
            '
            Me.mnuOnlineHelp.Index = 0
            Me.mnuOnlineHelp.Text = "Online help"
            '
            'mnuSep
            '
            Me.mnuSep.Index = 1
            ' A text of a single hyphen makes WinForms draw this item as a separator line.
            Me.mnuSep.Text = "-"
            '
            'mnuAbout
            '
            Me.mnuAbout.Index = 2
            Me.mnuAbout.Text = "About..."

            AddHandler Me.mnuOnlineHelp.Click, AddressOf OnlineHelp
            AddHandler Me.mnuAbout.Click, AddressOf Register

            ' e.X and e.Y are relative to the control that received the click, which is why the
            ' menu is shown relative to sender.
            ContextMenu1.Show(DirectCast(sender, System.Windows.Forms.Control), New Drawing.Point(e.X, e.Y))

        End Sub

        Private Sub OnlineHelp(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ThisAddon.OpenOnlineManual()
        End Sub

        Private Sub Register(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Registration is created lazily; InitializeRegistration and then
            ' InitializationAfterLogon run only when no registration exists yet.
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If

            ThisAddon.Registration.ShowAboutWindow()
        End Sub


        Private Sub ToggleButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)

            ' Same lazy registration setup as Register, needed before the check below can be
            ' called.
            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If

            ' The toggle only proceeds when HasUserClearedAccessShowNagScreenOnlyLast3Days returns
            ' True; otherwise the click does nothing.
            If ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days() = False Then
                Exit Sub
            End If

            ' le bouton a été cliqué, on bascule en entrée
            ToggleControlsReadonlyProperty(Not _currentReadonlyState)
            ' After the lock state flips, the current record obtained through ACTExpo.ACTFunctions
            ' is updated.
            ACTExpo.ACTFunctions.GetCurrentRecord(Act.UI.ActApplication.Instance).Update()

        End Sub

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''


        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''                   PARTIE IMPLEMENTATION DU BINDING              ''
        ''
        ''
        '' MISE A JOUR COMPLETE - 2005/02/22 -
        ''
        Public Property FieldDescriptor() As Act.Framework.MutableEntities.MutableEntityFieldDescriptor Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.FieldDescriptor

        Dim dSource As MutableEntityListComponent
        ''' <summary>
        ''' Each assignment of a non-null source attaches OnConnected to its Connected event;
        ''' binding to the list waits until that event fires.
        ''' </summary>
        Public Property ListComponent() As MutableEntityListComponent Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.ListComponent
            Get
                Return dSource
            End Get
            Set(ByVal Value As MutableEntityListComponent)
                dSource = Value
                '# When dSource is connected to an entity, we get its notification and,
                '  passing by it, we get the DataSource we'll use ;-)
                If Not dSource Is Nothing Then
                    AddHandler dSource.Connected, AddressOf OnConnected
                End If
            End Set
        End Property

        ''' <summary>
        ''' CurrencyManager for the bound list; its position and list events drive relocking through
        ''' RecordChanged.
        ''' </summary>
        Private ListManager As CurrencyManager

        Private Sub OnConnected()
            ' Binding needs a source, a BindingContext to resolve the manager from, and a running
            ' form; in the designer nothing is wired.
            If ((Not dSource Is Nothing) And (Not BindingContext Is Nothing) And (Not DesignMode)) Then
                Try
                    If ((Not dSource.MutableEntityList Is Nothing)) Then
                        ' The old handlers are detached before ListManager is replaced, so an
                        ' earlier manager no longer relocks the panel.
                        If Not ListManager Is Nothing Then
                            RemoveHandler ListManager.PositionChanged, AddressOf RecordChanged
                            RemoveHandler ListManager.ListChanged, AddressOf ListChanged
                        End If
                        Try
                            ' The manager is looked up in the BindingContext by the entity list;
                            ' if the lookup throws, ListManager keeps its previous value and the
                            ' handlers are reattached to it.
                            ListManager = DirectCast(BindingContext(dSource.MutableEntityList), CurrencyManager)
                        Catch ex As Exception
                        End Try
                        If Not ListManager Is Nothing Then
                            AddHandler ListManager.PositionChanged, AddressOf RecordChanged
                            AddHandler ListManager.ListChanged, AddressOf ListChanged
                        End If
                        ' Called once right away so the panel relocks for the record current at
                        ' connection time, without waiting for a position change.
                        RecordChanged(Nothing, Nothing)
                    End If
                Catch
                End Try
            End If
        End Sub

        Private Sub ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
            ' Deleting a row always relocks; other list changes relock only for a Reset while the
            ' application shows a grid view, and are ignored otherwise.
            If e.ListChangedType = System.ComponentModel.ListChangedType.ItemDeleted Then
                RecordChanged(Nothing, Nothing)
            Else
                If ACTExpo.ACTFunctions.GetCurrentViewType(Act.UI.ActApplication.Instance) = ACTExpo.ACTFunctions.ViewType.Grid Then
                    If e.ListChangedType = System.ComponentModel.ListChangedType.Reset Then
                        RecordChanged(Nothing, Nothing)
                    End If
                End If
            End If
        End Sub

        Private Sub RecordChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Relocking happens only when the panel is meant to be read-only and the toggle button
            ' exists, so the user may have unlocked it: after unlocking record A, moving to record
            ' B disables the children again. Without the button nothing changes here, since
            ' ReadonlyControls already keeps them locked.
            If ReadonlyControls AndAlso ShowToogleButton Then ToggleControlsReadonlyProperty(False)
        End Sub

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    End Class

    ' a Designer Class for Panels
    Public Class ControlDesigner
        Inherits System.Windows.Forms.Design.ParentControlDesigner

        Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)

            MyBase.InitializeNewComponent(defaultValues)

        End Sub

        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)

            ' The base call builds the property set first; the removals below only hide entries
            ' from the property grid, and a name that is absent is simply ignored by
            ' IDictionary.Remove.
            MyBase.PreFilterProperties(properties)

            ' remove unused properties
            properties.Remove("ImageList")
            properties.Remove("ImageIndex")
            properties.Remove("AllowDrop")
            properties.Remove("ContextMenu")
            properties.Remove("DialogResult")
            properties.Remove("Modifiers")  ' followed doesn't exist
            properties.Remove("CausesValidation")
            properties.Remove("Anchor")  ' HOTFIX4 - if a control is anchored, then its "x/y position" can be incoherent. To avoid that, the property is ignored on the designer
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
            properties.Remove("Cursor")
            properties.Remove("AcceptsReturn")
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
            properties.Remove("AutoEllipsis")
            properties.Remove("UseMnemonic")
            properties.Remove("UseCompatibleTextRendering")

        End Sub


        ''' <summary>
        ''' With no return statement the function yields False, so at design time mouse input over
        ''' the panel is handled by the designer rather than passed to the control.
        ''' </summary>
        Protected Overrides Function GetHitTest(ByVal point As System.Drawing.Point) As Boolean
        End Function

    End Class

End Namespace
