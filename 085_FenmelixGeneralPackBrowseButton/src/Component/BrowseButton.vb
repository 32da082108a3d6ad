' A browse button on a layout, bound to one field of a record list: clicking it opens a file
' dialog and writes the chosen path into that field of the current record, then saves the record.
' A path under the default folder has that folder removed first. Moving to another record loads
' that record's field value back into FileName. Binding runs in order: the designer sets
' FieldDescriptor and ListComponent, the list's Connected event runs OnConnected, and OnConnected
' takes the CurrencyManager and subscribes to PositionChanged. ControlDesigner hides most
' inherited properties, asks for the field when the control is added, and offers a verb to choose
' the default folder.
Option Explicit On

Imports Fenmelix.AlleVo
Imports Act.UI
Imports Act.Framework.ComponentModel
Imports Act.Shared.ComponentModel

Namespace Component

    <System.ComponentModel.Designer(GetType(ControlDesigner)), _
     LayoutToolboxItemFriendlyName(), _
     System.ComponentModel.ToolboxItemFilter("Standard"), _
     Tabable(True), _
     CustomControl(True)> _
    Public Class BrowseButton
        Inherits BrowseButtonCtl
        Implements IMutableEntityFieldBoundControl
        ''' <summary>
        ''' Assigned through ListComponent; its Connected event is what starts the binding.
        ''' </summary>
        Private dataSource As MutableEntityListComponent
        ''' <summary>
        ''' Taken from BindingContext in OnConnected and Nothing until then, so Button_Click does
        ''' nothing before the list connects.
        ''' </summary>
        Private ListManager As CurrencyManager
        ''' <summary>
        ''' The field that is read on each record change and written after a file is chosen.
        ''' </summary>
        Private _Field As DBFieldDescriptor
        Private m_FileName As String
        Private m_Text As String
        Private DBPath As String
        Private DBIndex As Integer
        Private bRegistered As Boolean
        Private IsDirty As Boolean = False
        Private bAlreadyDisplayed As Boolean = False
        Private Table As ACTFunctions.TableType

        Public Sub New()

            MyBase.New()
            ' The inner button's left-click and right-mouse handlers are wired only when
            ' DesignMode is False at construction.
            If Me.DesignMode = False Then
                AddHandler Me.Button1.Click, New EventHandler(AddressOf Button_Click)
                AddHandler Me.Button1.MouseDown, New MouseEventHandler(AddressOf Button_MouseDown)
            End If

        End Sub

        Public Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

            ' Returns without any action when this registration check returns False.
            If ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days() = False Then
                Exit Sub
            End If
            Dim o As Object
            Dim sFileName As String
            If Not (ListManager Is Nothing) Then
                ' Requires a non-empty list and a valid position so that Current refers to a real
                ' record.
                If ListManager.Count > 0 And ListManager.Position > -1 Then
                    o = ListManager.Current
                    If Not (o Is Nothing) Then
                        ' Continues only when OpenIt returns OK; the path is then taken from
                        ' FileName.
                        If OpenIt() = DialogResult.OK Then
                            sFileName = Me.FileName

                            'Trim off the default folder
                            If Me.DefaultFolder <> "" Then
                                ' Makes DefaultFolder end with its separator so the prefix removed
                                ' below ends at a folder boundary; with a backslash separator,
                                ' C:\Docs becomes C:\Docs\ and C:\Docs\a\b.pdf is stored as
                                ' a\b.pdf.
                                If Strings.Right(Me.DefaultFolder, 1) <> CStr(Windows.Windows.GetFolderSeparator(Me.DefaultFolder)) Then
                                    Me.DefaultFolder = Me.DefaultFolder & CStr(Windows.Windows.GetFolderSeparator(Me.DefaultFolder))
                                End If
                                ' The match ignores case, and Replace with a count of -1 removes
                                ' every occurrence of the folder text, not only a leading one.
                                If InStr(sFileName, Me.DefaultFolder, CompareMethod.Text) > 0 Then
                                    sFileName = Replace(sFileName, Me.DefaultFolder, "", 1, -1, CompareMethod.Text)
                                End If
                            End If

                            If Not (Me._Field Is Nothing) Then
                                Try
                                    ' Writes the path into the current record and saves it; any
                                    ' exception is shown in a message box and is not rethrown.
                                    Me._Field.SetValue(o, sFileName)
                                    o.Update()
                                Catch ex As Exception
                                    If ex.GetType.Name = "FieldSizeException" Then
                                        ' For a field-size error, the message loses its last
                                        ' character and gains the path length; for example, a
                                        ' 300-character path reports 300, followed by a hint to
                                        ' enlarge the field.
                                        MessageBox.Show(ex.Message.Substring(0, ex.Message.Length - 1) + vbNewLine + "and the path of the file you selected is " + CStr(sFileName.Length) + " long." + vbNewLine + vbNewLine + "You'll need to increase the size of the field to record this path (See ACT! Tools>Define Fields menu).", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Else
                                        MessageBox.Show(ex.Message, ThisAddon.Name, MessageBoxButtons.OK)
                                    End If
                                End Try
                            End If

                        End If
                    End If
                End If
            End If

        End Sub

        Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
            Get
                Return "BrowseButton"
            End Get
        End Property

        Public ReadOnly Property version() As String
            Get
                Return ThisAddon.Version
            End Get
        End Property

        ''' <summary>
        ''' These three shared functions each return False, so the magic panel treats the control as
        ''' neither label, field nor container.
        ''' </summary>
        Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
            Return False
        End Function

        Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
            Return False
        End Function

        Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Runs on the list component's Connected event; registration is created and initialized
        ''' first if it is still Nothing.
        ''' </summary>
        Private Sub OnConnected()

            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If

            ' Skipped in design mode, without a data source, or without a binding context; any
            ' exception while binding is swallowed.
            If Not (Me.dataSource Is Nothing) And Not (Me.BindingContext Is Nothing) And Not Me.DesignMode Then
                Try
                    If Not (dataSource.MutableEntityList Is Nothing) Then
                        If Not (Me.ListManager Is Nothing) Then
                            ' Detaches from the previous manager so a second connection does not
                            ' leave two PositionChanged subscriptions.
                            RemoveHandler Me.ListManager.PositionChanged, AddressOf RecordChanged
                        End If
                        Me.ListManager = CType(Me.BindingContext.Item(Me.dataSource.MutableEntityList), CurrencyManager)
                        AddHandler Me.ListManager.PositionChanged, AddressOf RecordChanged
                        ' Loads the current record's value at once instead of waiting for the
                        ' first position change.
                        Call Me.RecordChanged(Nothing, Nothing)
                    End If
                Catch
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Copies the bound field of the current record into FileName; it relies on ListManager,
        ''' which OnConnected sets before subscribing.
        ''' </summary>
        Private Sub RecordChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim o As Object
            Dim sFileName As String
            If ListManager.Count > 0 And ListManager.Position > -1 Then
                o = ListManager.Current
                If Not (o Is Nothing) Then
                    If Not (Me._Field Is Nothing) Then
                        sFileName = CStr(Me._Field.GetValue(o))
                        Me.FileName = sFileName
                    End If

                End If
            End If
        End Sub

        Private Sub Button_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Only the right button opens the menu; clicks reach Button_Click through the Click
            ' handler.
            If e.Button = MouseButtons.Right Then
                ShowMenu(sender, e)
            End If
        End Sub
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
            ' Clamps each dimension to at least 4 pixels; for example, a requested width of 0
            ' becomes 4.
            If width < 4 Then width = 4
            If height < 4 Then height = 4

            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub
        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
        Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
        Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
        Private Sub ShowMenu(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            ' The menu is rebuilt on each right-click, and the previous one is disposed first.
            If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
            Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
            Me.mnuSep = New System.Windows.Forms.MenuItem()
            Me.mnuAbout = New System.Windows.Forms.MenuItem()
            Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem()
            '
            'ContextMenu1
            '
            Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.mnuSep, Me.mnuAbout})
            '
            'mnuOnlineHelp
            '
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
            AddHandler mnuOnlineHelp.Click, AddressOf OnlineHelp
            AddHandler mnuAbout.Click, AddressOf Register
            ContextMenu1.Show(Me, New System.Drawing.Point(e.X, e.Y))

        End Sub
        Private Sub OnlineHelp(ByVal sender As Object, ByVal e As System.EventArgs)
            ThisAddon.OpenOnlineManual()
        End Sub
        ''' <summary>
        ''' Handles the About item; registration is created on demand in the same way as in
        ''' OnConnected.
        ''' </summary>
        Private Sub Register(ByVal sender As System.Object, ByVal e As System.EventArgs)

            If ThisAddon.Registration Is Nothing Then
                ThisAddon.InitializeRegistration()
                ThisAddon.Registration.InitializationAfterLogon()
            End If
            ThisAddon.Registration.ShowAboutWindow()

        End Sub

        ''' <summary>
        ''' The setter casts to DBFieldDescriptor, so a descriptor of another type raises
        ''' InvalidCastException.
        ''' </summary>
        Public Property FieldDescriptor As Act.Framework.MutableEntities.MutableEntityFieldDescriptor Implements IMutableEntityFieldBoundControl.FieldDescriptor
            Get
                Return Me._Field
            End Get
            Set(ByVal Value As Act.Framework.MutableEntities.MutableEntityFieldDescriptor)
                Me._Field = CType(Value, DBFieldDescriptor)
            End Set
        End Property

        Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements IMutableEntityFieldBoundControl.GetFieldTypeFilter
            Return Nothing
        End Function


        Public Property ListComponent As Act.Framework.ComponentModel.MutableEntityListComponent Implements IMutableEntityFieldBoundControl.ListComponent
            Get
                Return Me.dataSource
            End Get
            Set(ByVal Value As Act.Framework.ComponentModel.MutableEntityListComponent)
                ' Subscribes to Connected each time a non-Nothing list is assigned; OnConnected
                ' then does the binding.
                Me.dataSource = Value
                If Not (dataSource Is Nothing) Then
                    AddHandler Me.dataSource.Connected, New MutableEntityListComponent.ConnectedHandler(AddressOf OnConnected)
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Design-time support for BrowseButton: it trims the property grid, asks for the bound field
    ''' when the control is added, and adds a Select Default Folder verb.
    ''' </summary>
    Public Class ControlDesigner
        Inherits LayoutControlDesigner
        Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
            MyBase.InitializeNewComponent(defaultValues)
            ' A newly added button is sized and bound straight away.
            SelectField()
        End Sub

        ''' <summary>
        ''' Removing names from the dictionary before the base call hides those properties from the
        ''' property grid.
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

        ''' <summary>
        ''' Gives the button a "..." caption and a 24 by 21 size, works out the layout's table type,
        ''' and then lets the user pick the field.
        ''' </summary>
        Private Sub SelectField()

            Dim ctltb As BrowseButton = CType(Me.Control, BrowseButton)
            Dim TableType As ACTFunctions.TableType
            Dim f As FormFields

            ctltb.ButtonText = "..."
            ctltb.Height = 21
            ctltb.Width = 24

            TableType = Layouts.IdentifyTypeOfLayoutThroughScanning(Me.Component.Site.Container.Components)
            ' When scanning the layout's components yields no type, the user is asked, and
            ' whatever that dialog returns is used.
            If TableType = Nothing Then
                Dim f2 As New FormChooseLayoutType
                f2.ShowDialog()
                TableType = f2.Returned
            End If
            f = New FormFields(ActApplication.Instance, TableType, FormFields.FieldTypes.All, "Select a field", "Field that will hold the path of the document to be open:")
            ' Cancelling leaves FieldDescriptor unset, so the button has no field to read or
            ' write.
            If f.ShowDialog() = DialogResult.OK Then
                Dim ctl As IMutableEntityFieldBoundControl = CType(Me.Control, IMutableEntityFieldBoundControl)
                ctl.FieldDescriptor = f.ReturnedField
            End If


        End Sub

        ''' <summary>
        ''' A new collection is built on each read, holding one verb that runs PickFolder.
        ''' </summary>
        Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
            Get
                Dim verbCollection As New System.ComponentModel.Design.DesignerVerbCollection()
                Dim verb As New System.ComponentModel.Design.DesignerVerb("Select Default Folder", AddressOf PickFolder)

                verbCollection.Add(verb)

                Return verbCollection
            End Get
        End Property

        Private Sub PickFolder(ByVal sender As System.Object, ByVal e As System.EventArgs)

            'Pick a folder where the OpenFiledialog will open
            Dim ctltb As BrowseButton = CType(Me.Control, BrowseButton)
            Dim dI As System.IO.DirectoryInfo

            FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog

            ' The dialog starts at the current default folder only if that directory exists.
            If ctltb.DefaultFolder <> "" Then
                dI = New System.IO.DirectoryInfo(ctltb.DefaultFolder)
                If dI.Exists Then
                    FolderBrowserDialog1.SelectedPath = ctltb.DefaultFolder
                End If
            End If

            If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
                ctltb.DefaultFolder = FolderBrowserDialog1.SelectedPath
                ' Tells the designer the component changed, so the new DefaultFolder counts as an
                ' edit.
                RaiseComponentChanged(Nothing, Nothing, Nothing)
            End If

        End Sub

    End Class

End Namespace
