' Adds a saved-view picker to the host application's list views and to its opportunity filter
' panel. OnLoad only records the application object and error handlers; the after-logon handler
' builds the command, picks the views that show it, reads the data folder and starts the log. Each
' ViewLoaded then injects a combo box and a "Default View" button. The combo is filled from ".lvw"
' files that match the current table and database. Choosing an entry or pressing the button has an
' off-screen interface form load the view. Shared arrays indexed by table type hold the
' toolstrips, combos and grids, and logoff clears the toolstrips and filter panel so the next
' logon rebuilds them.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.GlobalError

Friend Class Plugin
    Implements Act.UI.IPlugin

    ''' <summary>
    ''' Host application object, set in OnLoad before any handler runs; every view lookup below goes
    ''' through it.
    ''' </summary>
    Friend Shared WithEvents ACTAPPL As Act.UI.ActApplication ''MULTITHREADED: SHARED
    ''' <summary>
    ''' Created after logon with ShowInterface as its callback, so the command's menu item and
    ''' toolbar button open the interface form.
    ''' </summary>
    Friend Shared AddonCommandInterface As Fenmelix.ACTExpo.Command ''MULTITHREADED: SHARED
    ''' <summary>
    ''' LoadFiles compares this against FileInfo.Extension, which includes the leading dot, so only
    ''' files ending exactly in ".lvw" are listed.
    ''' </summary>
    Friend Const DATAFILE_EXT As String = ".lvw" ''MULTITHREADED: CONSTANT
    ''' <summary>
    ''' Read from settings after logon; both LoadFiles overloads build their directory from it and
    ''' show an error box when it does not exist.
    ''' </summary>
    Friend Shared DataFolder As String ''MULTITHREADED: SHARED
    ''' <summary>
    ''' Held as Object so members such as UserChoice, Users, Controls and refresh are called
    ''' late-bound. It is set on the first Sales view load and reset on logoff, so the panel is
    ''' decorated once per session.
    ''' </summary>
    Friend Shared FilterArenaControl As Object
    ''' <summary>
    ''' Label placed beside the panel's user-select button; OppGrid_AfterDataRefresh writes the
    ''' selected user names into it.
    ''' </summary>
    Friend Shared ExpoLabelUsers As Label ''MULTITHREADED: SHARED
    ''' <summary>
    ''' Saved-view combo inside the opportunity filter panel; its Tag holds the ListviewSettings of
    ''' the applied view, or Nothing once the layout no longer matches.
    ''' </summary>
    Friend Shared OppCombobox As ComboBox ''MULTITHREADED: SHARED
    ''' <summary>
    ''' The resource name is the assembly's simple name plus ".Icon.ico": FullName is split at its
    ''' first comma, so "MyAddon, Version=…" yields "MyAddon.Icon.ico".
    ''' </summary>
    Private Icon As New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(",")(0) & ".Icon.ico"))
    ''' <summary>
    ''' Shared add-on descriptor handed to the error handler, registration, command, settings and
    ''' trace log.
    ''' </summary>
    Friend Shared ThisAddon As New FenmelixAddon("ACT! Listview Manager", 281, FenmelixAddon.ActVersion.ACT17, "", "") ''MULTITHREADED: SHARED
    ''' <summary>
    ''' Per-table flags marking that the default view was already considered for auto-loading; index
    ''' 4 is used for the opportunity filter panel. Logoff does not clear them, so "load once" holds
    ''' for the whole add-on lifetime.
    ''' </summary>
    Friend bInitialized(4) As Boolean
    Friend Shared AppSettingsLocation As ApplicationSettings.Location
    ''' <summary>
    ''' Indexed by table type (0 to 3); a Nothing entry means that list view's toolstrip has not
    ''' been decorated yet.
    ''' </summary>
    Friend Shared TopToolStrip(3) As ToolStrip ''THREADSENSITIVE: Read Mainly
    ''' <summary>
    ''' Opportunity grid captured in the Sales branch, indexed by table type.
    ''' </summary>
    Friend Shared Grid(4) As Act.Shared.Windows.Forms.ActFlexGrid ''THREADSENSITIVE: Read Mainly

    Friend Shared Log As Files.TraceLog
    ''' <summary>
    ''' Saved view that was selected in a toolstrip combo the host removed; tmrRefreshBar_Tick uses
    ''' it to preselect the rebuilt combo.
    ''' </summary>
    Private curSelectedViewFile As SavedFile = Nothing
    ''' <summary>
    ''' Tag (ListviewSettings) of the removed combo, carried over to the rebuilt one so width
    ''' refreshes and change detection keep working.
    ''' </summary>
    Private curTag As Object = Nothing
    ''' <summary>
    ''' Nothing when no rebuild is pending; ts_ItemRemoved creates it only in that state, so a burst
    ''' of removals causes a single rebuild.
    ''' </summary>
    Private tmr_RefreshBar As Timer = Nothing

    ''' <summary>
    ''' One combo per table type; its Tag holds the ListviewSettings of the view last applied, or
    ''' Nothing when the layout is not a saved view.
    ''' </summary>
    Friend Shared ToolStripComboBox(3) As ToolStripComboBox

    ''' <summary>
    ''' Only wires logon and error handling here; everything that needs a logged-on user waits for
    ''' AfterLogon. Any failure is shown through ShowError instead of propagating into the host.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad
        Try
            ACTAPPL = actApp
            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
            Dim oErrorHandler As New ErrorHandler(ThisAddon)
            ' Exceptions on non-UI threads and on the UI thread are both routed to the same
            ' handler object.
            AddHandler System.AppDomain.CurrentDomain.UnhandledException, AddressOf oErrorHandler.UnhandledException
            AddHandler Application.ThreadException, AddressOf oErrorHandler.GlobalExceptionControl
            ThisAddon.Registration = New Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, True)
        Catch ex As Exception
            ShowError(ThisAddon, ex)
        End Try
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' The registration's after-logon step runs before the command exists; the access checks in
        ' ViewLoaded and ShowInterface read this registration.
        ThisAddon.Registration.InitializationAfterLogon()

        AddonCommandInterface = New Command(ACTAPPL, ThisAddon, Icon, AddressOf ShowInterface)

        ' The command is hidden on the list views (these get the injected combo instead), shown on
        ' activity, history, to-do and sales views, and hidden on detail views and MyPage.
        AddonCommandInterface.ShouldShowMenuItem(ViewType.ContactList) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.CompanyList) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.GroupList) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.OpportunityList) = False

        AddonCommandInterface.ShouldShowToolbarButton(ViewType.ContactList) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.CompanyList) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.GroupList) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.OpportunityList) = False


        AddonCommandInterface.ShouldShowMenuItem(ViewType.Activity) = True
        AddonCommandInterface.ShouldShowMenuItem(ViewType.History) = True
        AddonCommandInterface.ShouldShowMenuItem(ViewType.ToDo) = True
        AddonCommandInterface.ShouldShowMenuItem(ViewType.Sales) = True

        AddonCommandInterface.ShouldShowToolbarButton(ViewType.Activity) = True
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.History) = True
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.ToDo) = True
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.Sales) = True

        AddonCommandInterface.ShouldShowMenuItem(ViewType.Contact) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.Company) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.Group) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.Opportunity) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.MyPage) = False

        AddonCommandInterface.ShouldShowToolbarButton(ViewType.Contact) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.Company) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.Group) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.Opportunity) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.MyPage) = False

        ' View handlers are attached only after logon and removed in BeforeLogoff, so each session
        ' attaches them once.
        AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        AddHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing

        ' Must be set before any view loads, because LoadFiles reads DataFolder on the first list
        ' or Sales view.
        DataFolder = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAFOLDER, AppsettingsLocation)
        Log = New Files.TraceLog(ThisAddon, "log.txt", True)
    End Sub

    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As Act.UI.ViewEventArgs)
        ' Runs for every view type; the command's visibility flags above decide whether anything
        ' shows.
        AddonCommandInterface.AddToolbarButtonAndMenuItem(GetCurrentViewType(ACTAPPL))
        Dim CurTable = GetMainEntityTypeFromView(ACTAPPL)
        Dim curViewType = GetCurrentViewType(ACTAPPL)
        If curViewType = ViewType.Sales Then
            ' Skipped when the panel was already decorated; BeforeLogoff resets FilterArenaControl
            ' to Nothing, so the controls are rebuilt only after a new logon.
            If FilterArenaControl Is Nothing Then
                FilterArenaControl = SearchLayout.ControlByType("Act.UI.OpportunityView.FilterArenaControl", ACTAPPL.CurrentView)
                If FilterArenaControl Is Nothing = False Then
                    If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.MOVEUP_OPPVIEW) = True Then
                        RemoveTitleFromOppFilterBar()
                    End If
                    Dim tmpGrid = SearchLayout.ControlByName("oppGrid", ACTAPPL.CurrentView)
                    If tmpGrid Is Nothing = False Then
                        Grid(CurTable) = CType(tmpGrid, Act.Shared.Windows.Forms.ActFlexGrid)
                        ' The grid's refresh event drives both the user label and the check
                        ' whether the applied saved view still matches.
                        AddHandler Grid(CurTable).AfterDataRefresh, AddressOf OppGrid_AfterDataRefresh
                    End If
                    ExpoLabelUsers = New Label
                    ExpoLabelUsers.Name = "FenmelixUserLabel"
                    Dim btnSelectUser = SearchLayout.ControlByName("selectUserButton", FilterArenaControl)
                    If btnSelectUser Is Nothing = False Then
                        Dim tmpButton = CType(btnSelectUser, Button)
                        ' Placed 6 px right of and 6 px below the top of the select-user button;
                        ' AutoSize lets the user list widen it.
                        ExpoLabelUsers.Left = tmpButton.Right + 6
                        ExpoLabelUsers.Top = tmpButton.Top + 6
                        ExpoLabelUsers.AutoSize = True
                        FilterArenaControl.Controls.Add(ExpoLabelUsers)
                        ExpoLabelUsers.BringToFront()

                        Dim btnfenmelixDefautViewButton As New Button
                        btnfenmelixDefautViewButton.Name = "FenmelixDefaultViewButton"
                        btnfenmelixDefautViewButton.Text = "Default View"
                        btnfenmelixDefautViewButton.Size = tmpButton.Size
                        btnfenmelixDefautViewButton.Left = tmpButton.Left
                        ' Same size as the select-user button and 80 px lower; the panel is grown
                        ' by 100 px further down to fit it.
                        btnfenmelixDefautViewButton.Top = tmpButton.Top + 80

                        FilterArenaControl.Controls.Add(btnfenmelixDefautViewButton)
                        btnfenmelixDefautViewButton.BringToFront()
                        AddHandler btnfenmelixDefautViewButton.Click, AddressOf FenmelixDefaultViewButton_Click

                        OppCombobox = New ComboBox
                        OppCombobox.Name = "FenmelixCombobox"
                        ' Lists the opportunity saved views and preselects the one whose file name
                        ' equals the stored default-view setting. The change handler is attached
                        ' only afterwards, so this preselection does not load the view.
                        LoadFiles(OppCombobox, CurTable, ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DEFAULT_VIEW(CurTable)))
                        ' Before version 21 the combo sits 6 px right of the button and is 160 px
                        ' wide; from 21 on it sits 3 px below the button with the button's width.
                        If GetCurrentVersionOfACT(ACTAPPL) < 21 Then
                            OppCombobox.Left = btnfenmelixDefautViewButton.Right + 6
                            OppCombobox.Top = btnfenmelixDefautViewButton.Top + 3
                            OppCombobox.Width = 160
                        Else
                            OppCombobox.Left = btnfenmelixDefautViewButton.Left
                            OppCombobox.Top = btnfenmelixDefautViewButton.Top + btnfenmelixDefautViewButton.Height + 3
                            OppCombobox.Width = btnfenmelixDefautViewButton.Width
                        End If

                        AddHandler OppCombobox.SelectedIndexChanged, AddressOf Cbo_SelectedIndexChanged
                        FilterArenaControl.Controls.Add(OppCombobox)
                        CType(FilterArenaControl, Control).Height += 100
                        OppCombobox.BringToFront()
                        FilterArenaControl.refresh()
                        ' Index 4 stands for the opportunity panel; the default view is
                        ' auto-applied at most once, and only when LOAD_DEFAULT_VIEW_ONCE is set.
                        If bInitialized(4) = False Then
                            If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOAD_DEFAULT_VIEW_ONCE) = True Then
                                DisplayDefaultView(False)
                            End If
                            bInitialized(4) = True


                        End If
                        ' Called directly with Nothing arguments so the user label is filled
                        ' immediately instead of waiting for the first grid refresh.
                        OppGrid_AfterDataRefresh(Nothing, Nothing)
                    End If
                End If
            End If
        Else
            ' All non-Sales branches act only on list views; detail views and others are left
            ' alone.
            If GetCurrentViewGenericMainEntitiesOnlyType(ACTAPPL) = GenericViewType.ListView Then
                If ThisAddon.Registration.HasUserClearedAccess = False Then
                    Exit Sub
                End If
                ' The toolstrip is looked up and decorated once per table; later loads of the same
                ' view reuse it until logoff clears the array.
                If TopToolstrip(CurTable) Is Nothing Then
                    TopToolStrip(CurTable) = CType(SearchLayout.ControlByNameAndType("toolStrip", "System.Windows.Forms.ToolStrip", ACTAPPL.CurrentView), ToolStrip)
                    If TopToolStrip(CurTable) Is Nothing = False Then
                        AddToolbarControls(CurTable, Nothing, Nothing)
                    End If
                End If
                Dim curTableView = GetTableFromView(ACTAPPL)    ' We are only interested in the table behind the view - NOT the entity itself!
                ' With LOAD_DEFAULT_ALL_THE_TIME the default view is applied on every load of the
                ' view; otherwise at most once per table, and only if LOAD_DEFAULT_VIEW_ONCE is
                ' set.
                If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOAD_DEFAULT_ALL_THE_TIME) = True Then
                    DisplayDefaultView(False)
                    bInitialized(curTableView) = True
                Else
                    If bInitialized(curTableView) = False Then
                        If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOAD_DEFAULT_VIEW_ONCE) = True Then
                            DisplayDefaultView(False)
                        End If
                        bInitialized(curTableView) = True
                    End If
                End If
                ' A non-Nothing Tag means a saved view is applied, so its stored column widths are
                ' reapplied after the view reloads.
                If ToolStripComboBox(CurTable) Is Nothing = False Then
                    If ToolStripComboBox(CurTable).Tag Is Nothing = False Then
                        RefreshColWidthsProxy(CurTable)
                    End If
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' Precondition: FilterArenaControl must already be set. The header is only hidden while
    ''' visible, so repeated calls do not shift the panel up by 25 px more than once.
    ''' </summary>
    Friend Shared Sub RemoveTitleFromOppFilterBar()
        Dim par = CType(FilterArenaControl, Control).Parent
        For Each ctl As Control In (par.Controls)
            If ctl.Name = "lblFilterHeader" Then
                If ctl.Visible Then
                    ctl.Visible = False
                    FilterArenaControl.Top = FilterArenaControl.Top - 25
                    par.Refresh()
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirror of RemoveTitleFromOppFilterBar: shows the header and moves the panel down 25 px,
    ''' acting only when the header is hidden.
    ''' </summary>
    Friend Shared Sub AddTitleBackToOppFilterBar()
        Dim par = CType(FilterArenaControl, Control).Parent
        For Each ctl As Control In (par.Controls)
            If ctl.Name = "lblFilterHeader" Then
                If ctl.Visible = False Then
                    ctl.Visible = True
                    FilterArenaControl.Top = FilterArenaControl.Top + 25
                    par.Refresh()
                    Exit For
                End If


            End If
        Next
    End Sub

    ''' <summary>
    ''' REFRESH_TIMER is a delay in milliseconds. With 0 the widths are applied at once; with, say,
    ''' 300 a one-shot timer carries the table type in its Tag and applies them 300 ms later. Each
    ''' call creates its own timer.
    ''' </summary>
    Private Sub RefreshColWidthsProxy(ByVal curTable As ACTFunctions.TableType)
        Dim RefreshValue As Integer = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.REFRESH_TIMER)
        If RefreshValue = "0" Then
            RefreshColWidths(curTable)
        Else
            Dim tmr As New Timer()
            tmr.Interval = RefreshValue
            tmr.Tag = curTable
            AddHandler tmr.Tick, AddressOf timer_tick
            tmr.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' One-shot timer: the handler is detached and the timer stopped and disposed before the widths
    ''' are applied, so it cannot fire twice.
    ''' </summary>
    Private Sub timer_tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim tmr As Timer = CType(sender, Timer)
        RemoveHandler tmr.Tick, AddressOf timer_tick
        tmr.Stop()
        tmr.Dispose()
        RefreshColWidths(CType(tmr.Tag, ACTFunctions.TableType))
    End Sub

    ''' <summary>
    ''' Uses the first ActFlexGrid found in the current view and copies the stored widths by column
    ''' index only when areColumnWidthsCorrect reports a mismatch. Any exception ends the loop
    ''' silently, and columns already set keep their new widths.
    ''' </summary>
    Private Sub RefreshColWidths(ByVal curTable As ACTFunctions.TableType)
        Dim Settings As ListviewSettings = ToolStripComboBox(curTable).Tag
        Dim Grid As Act.Shared.Windows.Forms.ActFlexGrid = CType(SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", ACTAPPL.CurrentView), Act.Shared.Windows.Forms.ActFlexGrid)
        If Grid Is Nothing = False AndAlso Settings Is Nothing = False Then
            If Settings.areColumnWidthsCorrect(Grid) = False Then
                Try
                    For i = 0 To Grid.Cols.Count - 1
                        Grid.Cols(i).Width = Settings.Columns(i).Width
                    Next
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Appends a separator, an icon label, the saved-view combo and a "Default View" button to the
    ''' table's toolstrip. It is called on first decoration and again from tmrRefreshBar_Tick after
    ''' the host removes items; SelectedSavedView and Tag restore the previous state.
    ''' </summary>
    Private Sub AddToolbarControls(ByVal curTable As ACTFunctions.TableType, ByVal SelectedSavedView As String, ByVal Tag As Object)
        ' Lets the add-on notice when the host strips its items from the toolstrip, so they can be
        ' re-added.
        AddHandler TopToolStrip(curTable).ItemRemoved, AddressOf ts_ItemRemoved

        Dim sep As New ToolStripSeparator
        sep.Name = "expo_separator"
        TopToolStrip(curTable).Items.Add(sep)

        Dim lblView As New ToolStripLabel(" Current View:", Icon.ToBitmap)
        lblView.Name = "expo_lbCurrentView"
        TopToolStrip(curTable).Items.Add(lblView)

        ToolStripComboBox(curTable) = New ToolStripComboBox
        ToolStripComboBox(curTable).Width = 160
        ToolStripComboBox(curTable).FlatStyle = FlatStyle.Standard
        ToolStripComboBox(curTable).Name = "expo_cboViews"
        ' Set before LoadFiles so the restored ListviewSettings survive a rebuild.
        ToolStripComboBox(curTable).Tag = Tag

        LoadFiles(ToolStripComboBox(curTable), curTable, SelectedSavedView)
        ' Attached after LoadFiles so its preselection does not trigger loading that view.
        AddHandler ToolStripComboBox(curTable).SelectedIndexChanged, AddressOf Cbo_SelectedIndexChanged
        TopToolStrip(curTable).Items.Add(ToolStripComboBox(curTable))

        Dim btn As ToolStripItem = TopToolStrip(curTable).Items.Add("Default View")

        btn.Name = "expo_btnDefaultView"
        btn.ToolTipText = "Load Default View"

        ' Clicking the label opens the full interface, the same as the command button.
        AddHandler lblView.Click, AddressOf Label_Click
        AddHandler btn.Click, AddressOf FenmelixDefaultViewButton_Click

        Dim Grid As Act.Shared.Windows.Forms.ActFlexGrid = CType(SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", ACTAPPL.CurrentView), Act.Shared.Windows.Forms.ActFlexGrid)
        If Grid Is Nothing = False Then
            ' Each grid refresh checks whether the applied saved view still matches the grid.
            AddHandler Grid.AfterDataRefresh, AddressOf Grid_AfterDataRefresh
        End If

    End Sub

    ''' <summary>
    ''' Removes the command's buttons and menu items from every view; failures while the UI shuts
    ''' down are ignored.
    ''' </summary>
    Private Sub ACTAPP_UIClosing(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()
        Catch ex As Exception
        End Try

    End Sub

    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad
    End Sub

    ''' <summary>
    ''' Detaches the session's view handlers and resets the registration user. It clears the filter
    ''' panel and toolstrips 0 to 3 so the next logon decorates fresh controls; combos, grids and
    ''' bInitialized are kept.
    ''' </summary>
    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        RemoveHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
        ThisAddon.Registration.ResetUser()
        FilterArenaControl = Nothing
        For i = 0 To 3
            TopToolStrip(i) = Nothing
        Next
    End Sub


    ''' <summary>
    ''' Does nothing unless the registration reports access; otherwise opens the interface form
    ''' modally.
    ''' </summary>
    Public Sub ShowInterface(ByVal text As String)
        If ThisAddon.Registration.HasUserClearedAccess = False Then
            Exit Sub
        End If
        Dim explorer As New frmInterface
        explorer.ShowDialog()
    End Sub
    ''' <summary>
    ''' Fills a list box with SavedFile objects parsed from data-file names (extension removed),
    ''' keeping only valid ones for the current database and table. The first entry is selected and
    ''' focused; a missing folder shows an error box and leaves the list empty.
    ''' </summary>
    Friend Shared Sub LoadFiles(ByVal lst As ListBox, ByVal curTable As ACTFunctions.TableType)
        lst.Items.Clear()

        Dim dir As New System.IO.DirectoryInfo(DataFolder)

        If dir.Exists Then
            Dim files() As System.IO.FileInfo = dir.GetFiles
            For Each file As IO.FileInfo In files
                If file.Extension = DATAFILE_EXT Then
                    Dim sf As SavedFile = Nothing
                    Try
                        ' Names that SavedFile rejects are skipped.
                        sf = New SavedFile(IO.Path.GetFileNameWithoutExtension(file.Name))
                    Catch ex As Exception
                        'Not a Valid SavedFile
                    End Try
                    If sf Is Nothing = False AndAlso sf.isValid AndAlso sf.isForCurrentDatabase AndAlso sf.TableType = curTable Then
                        lst.Items.Add(sf)
                    End If
                End If
            Next
            If lst.Items.Count > 0 Then
                lst.SelectedIndex = 0
                lst.Focus()
            End If

        Else
            MessageBox.Show("The data folder does not exist!" & ControlChars.CrLf & dir.FullName, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    ''' <summary>
    ''' Late-bound, so it accepts both a ComboBox and a ToolStripComboBox. It lists display names
    ''' and leaves the text "(Not a Saved View)" unless the file whose FileName equals Selected is
    ''' found and selected. If the change handler is already attached, that selection raises
    ''' SelectedIndexChanged and reloads the view.
    ''' </summary>
    Friend Shared Sub LoadFiles(ByVal cbo As Object, ByVal curTable As ACTFunctions.TableType, ByVal Selected As String)
        cbo.Items.Clear()
        cbo.Text = "(Not a Saved View)"
        Dim dir As New System.IO.DirectoryInfo(DataFolder)
        Dim SelectedSFileToLoad As SavedFile = Nothing
        If dir.Exists Then
            Dim files() As System.IO.FileInfo = dir.GetFiles
            For Each file As IO.FileInfo In files
                If file.Extension = DATAFILE_EXT Then
                    Dim sf As SavedFile = Nothing
                    Try
                        ' Names that SavedFile rejects are skipped.
                        sf = New SavedFile(IO.Path.GetFileNameWithoutExtension(file.Name))
                    Catch ex As Exception
                        'Not a Valid SavedFile

                    End Try
                    If sf Is Nothing = False AndAlso sf.isValid AndAlso sf.isForCurrentDatabase AndAlso sf.TableType = curTable Then
                        cbo.Items.Add(sf.Name)
                        If sf.FileName = Selected Then
                            SelectedSFileToLoad = sf
                        End If
                    End If
                End If
            Next
            ' Items hold display names, so the match is by SavedFile.Name; if no item matches, the
            ' index stays -1 and the placeholder text remains.
            If cbo.Items.Count > 0 AndAlso SelectedSFileToLoad Is Nothing = False Then
                'try to see if the SelectedSFileToLoad is part of the Items list. If not, index = -1
                For i = 0 To cbo.Items.Count - 1
                    If cbo.Items(i).ToString = SelectedSFileToLoad.Name Then
                        cbo.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If

        Else
            MessageBox.Show("The data folder does not exist!" & ControlChars.CrLf & dir.FullName, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' Shared by the toolstrip combos and OppCombobox. The selected display name is turned back
    ''' into a SavedFile, and the interface form is shown at -10000,-10000, off-screen, so LoadView
    ''' runs on a live form without appearing.
    ''' </summary>
    Public Sub Cbo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If sender.Selectedindex > -1 Then
            Dim sFile As SavedFile = GetSavedFile(CType(sender.selecteditem, String))
            If sFile Is Nothing = False Then
                Dim frm As New frmInterface
                frm.StartPosition = FormStartPosition.Manual
                frm.Left = -10000
                frm.Top = -10000
                frm.Show()
                frm.LoadView(sFile)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the lookup key from a table prefix, the database name and the display name. In a
    ''' company list, "Key Accounts" becomes "CY," &amp; database &amp; ",Key Accounts". For other
    ''' table types the prefix stays Nothing, which concatenates as an empty string.
    ''' </summary>
    Private Function GetSavedFile(ByVal DisplayName As String) As SavedFile
        Dim NameFilter As String = Nothing
        Select Case GetMainEntityTypeFromView(ACTAPPL)
            Case ACTFunctions.TableType.Contact
                NameFilter = "CT,"
            Case ACTFunctions.TableType.Company
                NameFilter = "CY,"
            Case ACTFunctions.TableType.Group
                NameFilter = "GP,"
            Case ACTFunctions.TableType.Opportunity
                NameFilter = "OP,"

        End Select
        NameFilter = NameFilter & GetCoreDatabaseName(ACTAPPL) & "," & DisplayName
        Return SavedFile.GetSavedFile(NameFilter)
    End Function

    ''' <summary>
    ''' When the combo's stored settings no longer match the refreshed grid, the combo is reset to
    ''' "(Not a Saved View)" and its Tag cleared, which also stops ViewLoaded from reapplying
    ''' widths. All exceptions are swallowed so a grid refresh never fails because of the add-on.
    ''' </summary>
    Public Sub Grid_AfterDataRefresh(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        Try
            Dim ToolbarCboView = GetMainEntityTypeFromView(ACTAPPL)
            If ToolStripComboBox(ToolbarCboView) Is Nothing = False Then
                If ToolStripComboBox(ToolbarCboView).Tag Is Nothing = False Then
                    Dim Settings As ListviewSettings = ToolStripComboBox(ToolbarCboView).Tag
                    If Settings.isCurrentView(CType(sender, Act.Shared.Windows.Forms.ActFlexGrid)) = False Then
                        'Current view has not been Refreshed - So refresh the toolbar
                        UpdateCurrentToolStripCombobox(ToolbarCboView, Nothing, Nothing, False)
                    End If
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Updates the user label from the filter panel: UserChoice 1 or an empty user list shows "(All
    ''' Users)", and two users shown as East and West give "(East, West)". It then resets the
    ''' opportunity combo when the panel no longer matches its stored settings. Errors are
    ''' swallowed.
    ''' </summary>
    Public Sub OppGrid_AfterDataRefresh(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        Try
            Dim ToolbarCboView = GetMainEntityTypeFromView(ACTAPPL)
            If FilterArenaControl Is Nothing = False Then
                If CInt(FilterArenaControl.UserChoice) = 1 Then
                    If ExpoLabelUsers Is Nothing = False Then
                        ExpoLabelUsers.text = "(All Users)"
                    End If
                Else
                    Dim UserList As New List(Of String)
                    For Each u As Act.Framework.Users.User In FilterArenaControl.Users
                        UserList.Add(u.DisplayName)
                    Next
                    If ExpoLabelUsers Is Nothing = False Then
                        If UserList.Count = 0 Then
                            ExpoLabelUsers.Text = "(All Users)"
                        Else
                            ExpoLabelUsers.text = "(" & Join(UserList.ToArray, ", ") & ")"
                        End If
                    End If
                End If
                If OppCombobox Is Nothing = False Then
                    If OppCombobox.Tag Is Nothing = False Then
                        Dim Settings As ListviewSettings = OppCombobox.Tag
                        If Settings.isCurrentView(FilterArenaControl) = False Then
                            'Current view has not been Refreshed - So refresh the toolbar
                            UpdateOppCombobox(ToolbarCboView, Nothing, Nothing, False)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A click passes True so a missing default view is reported to the user.
    ''' </summary>
    Public Sub FenmelixDefaultViewButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        DisplayDefaultView(True)
    End Sub

    Private Sub Label_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowInterface("")
    End Sub
    ''' <summary>
    ''' Looks up the default-view setting for the current table. Automatic loads pass False and fail
    ''' silently when none is set; otherwise the view is loaded through an off-screen interface
    ''' form, as in Cbo_SelectedIndexChanged.
    ''' </summary>
    Private Sub DisplayDefaultView(ByVal DisplayWarning As Boolean)
        Dim CurTable = GetMainEntityTypeFromView(ACTAPPL)
        Dim DefaultViewFile = SavedFile.GetSavedFile(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DEFAULT_VIEW(CurTable)))
        If DefaultViewFile Is Nothing Then
            If DisplayWarning Then
                MessageBox.Show("You have not set up any default view! Open ACT! Listview Manager and select a view.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            Dim frm As New frmInterface
            frm.StartPosition = FormStartPosition.Manual
            frm.Left = -10000
            frm.Top = -10000
            frm.Show()
            frm.loadview(DefaultViewFile)
        End If
    End Sub

    ''' <summary>
    ''' Stores sett in the table's combo Tag. Refresh=True rebuilds the list and reselects sf, so it
    ''' needs a non-Nothing sf; Refresh=False only sets the text, with sf Nothing giving the
    ''' placeholder. Does nothing if the combo was never created.
    ''' </summary>
    Friend Shared Sub UpdateCurrentToolStripCombobox(ByVal curTable As ACTFunctions.TableType, ByVal sf As SavedFile, ByVal sett As ListviewSettings, ByVal Refresh As Boolean)
        If ToolStripComboBox(curTable) Is Nothing = False Then
            Dim Name As String = Nothing
            If sf Is Nothing Then
                Name = "(Not a Saved View)"
            Else
                Name = sf.Name
            End If
            ToolStripComboBox(curTable).Tag = sett
            If Refresh Then
                LoadFiles(ToolstripComboBox(curTable), curTable, sf.FileName)
            Else
                ToolStripComboBox(curTable).Text = Name
            End If

        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the list and selection but leaves the combo's Tag untouched.
    ''' </summary>
    Friend Shared Sub RefreshCurrentToolstripCombobox(ByVal curtable As ACTFunctions.TableType, selected As String)
        LoadFiles(ToolstripComboBox(curtable), curtable, selected)
    End Sub
    ''' <summary>
    ''' Same contract as UpdateCurrentToolStripCombobox, applied to the opportunity filter-panel
    ''' combo.
    ''' </summary>
    Friend Shared Sub UpdateOppCombobox(ByVal Curtable As ACTFunctions.TableType, ByVal sf As SavedFile, ByVal sett As ListviewSettings, ByVal Refresh As Boolean)
        If OppCombobox Is Nothing = False Then
            Dim Name As String = Nothing
            If sf Is Nothing Then
                Name = "(Not a Saved View)"
            Else
                Name = sf.Name
            End If
            OppCombobox.Tag = sett
            If Refresh Then
                LoadFiles(OppCombobox, Curtable, sf.FileName)
            Else
                OppCombobox.Text = Name
            End If

        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the opportunity combo's list and selection without touching its Tag.
    ''' </summary>
    Friend Shared Sub RefreshCurrentOppCombobox(ByVal curtable As ACTFunctions.TableType, selected As String)
        LoadFiles(OppCombobox, curtable, selected)
    End Sub

    ''' <summary>
    ''' Strips every parenthesis from the combo text, so the placeholder "(Not a Saved View)" comes
    ''' back as "Not a Saved View". Returns an empty string when the combo was never created.
    ''' </summary>
    Friend Shared Function GetCurrentViewFromOppCombobox() As String
        If OppCombobox Is Nothing = False Then
            Return OppCombobox.text.Replace("(", "").Replace(")", "")
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' When the host removes the add-on's "expo"-named combo, its Tag and selected view are
    ''' captured before they are lost. Any removal then starts a single 500 ms timer that re-adds
    ''' the controls.
    ''' </summary>
    Private Sub ts_ItemRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemEventArgs)

        If e.Item.Name.Contains("expo") Then

            If e.Item.Name = "expo_cboViews" Then
                curTag = e.Item.Tag
                curSelectedViewFile = GetSavedFile(e.Item.Text)
            End If

        End If

        If tmr_RefreshBar Is Nothing Then
            tmr_RefreshBar = New Timer()
            tmr_RefreshBar.Interval = 500
            AddHandler tmr_RefreshBar.Tick, AddressOf tmrRefreshBar_Tick
            tmr_RefreshBar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Disables and drops the timer so the next removal can start a new one. It re-adds the
    ''' controls for the current view's table with the captured selection and settings, then clears
    ''' that state so it is not reused.
    ''' </summary>
    Private Sub tmrRefreshBar_Tick(ByVal sender As Object, ByVal e As EventArgs)
        tmr_RefreshBar.Enabled = False
        tmr_RefreshBar = Nothing
        If curSelectedViewFile Is Nothing = False Then
            AddToolbarControls(GetMainEntityTypeFromView(ACTAPPL), curSelectedViewFile.FileName, curTag)
        Else
            AddToolbarControls(GetMainEntityTypeFromView(ACTAPPL), Nothing, curTag)
        End If

        curSelectedViewFile = Nothing
        curTag = Nothing
    End Sub


End Class
