' Connects the add-in to the host CRM application and opens its quote and invoice form, FormMain,
' from toolbar buttons, menus and opportunity grids. OnLoad stores the application, installs
' global error handlers and creates the registration object. The AfterLogon handler then builds
' the command, reads the settings files and subscribes to view events. Those view events place the
' add-in's buttons and context-menu items, and BeforeLogoff removes the subscriptions again. Every
' entry point first clears SelectedOppsManuallySelectedInGrid, then fills it from the grid
' selection before showing FormMain. OpenFile and Merge are shared helpers for opening generated
' files and running a merge without user input.
Imports Act.UI
Imports Fenmelix.ACTExpo.Version
Imports Fenmelix.ACTExpo.ApplicationSettings
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.ACTExpo.Registration
Imports System.Windows.Forms
Imports System.Drawing
Imports Fenmelix.ACTExpo
Imports Act.Framework.Opportunities
Imports System.Reflection
Imports Fenmelix.AlleVo
Imports Act.Framework
Imports System.IO
Imports Fenmelix.ACTExpo.Windows
Imports GemBox.Spreadsheet

Friend Class Plugin
    Implements IPlugin

    ''' <summary>
    ''' Shared so that the shared click handlers and helpers below can reach the application without
    ''' an instance; every use here assumes OnLoad has already assigned it.
    ''' </summary>
    Public Shared WithEvents ACTAPPL As ActApplication
    Public Shared ThisAddon As New ACTExpo.FenmelixAddon("Excel Quote-Invoice Maker II", 931, _
    ACTExpo.FenmelixAddon.ActVersion.v17, "SDKAINVMKR2", _
    "http://www.addonvendor.example/products/2005/excel-quote-invoice-maker.asp")
    Friend Shared AddonCommandInterface As Command
    Friend Shared curAutoNumber As Autonumber
    Friend Shared Log As TraceLog
    Friend Shared AddonIcon As Icon
    Friend Shared OppTabIconSettings As OldIniFile
    Friend Shared OppToBeUsedForNamingConvention As Opportunity
    Friend Shared AppSettingsLocation As Location
    Friend Shared Productfields As SortedDictionary(Of String, ProductField)
    Friend Shared TemplateSettingsFile As OldIniFile
    Friend Shared SpecialVersionForJetequip As Boolean
    Friend Shared SelectedOppsManuallySelectedInGrid As New List(Of Opportunity)
    Friend Shared OppTabShowIconWithoutText As Boolean = False
    Friend Shared OppTabCommandText As String = "Create Quote or Invoice"
    Friend Shared CONTACT_TEMPLATE_EXTENSION As String = ".XCT"
    Friend Shared COMPANY_TEMPLATE_EXTENSION As String = ".XYT"
    Friend Shared GROUP_TEMPLATE_EXTENSION As String = ".XGT"
    ''' <summary>
    ''' Index 0 is deliberately empty, so indexes 1 to 3 map to the contact, company and group
    ''' template extensions; for example EXTENSIONS(2) is ".XYT". Shared initializers run in textual
    ''' order, so this line must stay below the three fields it reads, or its entries would be
    ''' Nothing.
    ''' </summary>
    Friend Shared EXTENSIONS() As String = {Nothing, CONTACT_TEMPLATE_EXTENSION, COMPANY_TEMPLATE_EXTENSION, _
    GROUP_TEMPLATE_EXTENSION}
    Friend Shared IsTemplateFolderDatabaseSpecific As Boolean
    Friend Shared pathToExcelExecutable As String
    Friend Shared ADDIN_XLA As String = "Addin_ExcelQuoteInvoiceMaker.XLA"
    Friend Shared MASTER_TEMPLATE As String = "Master_ExcelQuoteInvoiceMaker.xlsm"
    Friend Shared ALL_USERS As String = "All_Users"
    Friend Shared DBFIELDS_TEMP_FILENAME As String = "db_QIM.fld"
    Friend Shared VBA_REGSETTINGS_PATH As String = "Software\VB and VBA Program Settings\Excel Quote-Invoice Maker\Settings"
    Friend Shared TEMPLATESETTINGS_FILE As String = "TemplateSettings.ini"
    ''' <summary>
    ''' One flag per view type value, indexed by ACTFunctions.ViewType, with a slot for each value
    ''' from 0 to Opportunities.
    ''' </summary>
    Private Shared OppTabIconAlreadyAdded() As Boolean = New Boolean(ACTFunctions.ViewType.Opportunities) {}

    ''' <summary>
    ''' Subscribes to AfterLogon before anything else, because all per-user setup happens there; any
    ''' failure here is reported through GlobalError rather than being thrown back to the host.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As Act.UI.ActApplication) Implements IPlugin.OnLoad
        Try
            ACTAPPL = actApp
            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon

            Dim gevh As New ACTExpo.ErrorHandler(ThisAddon)
            ' Routes exceptions that would otherwise end the process or thread to the add-in's own
            ' handler.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf gevh.UnhandledException
            AddHandler Application.ThreadException, AddressOf gevh.GlobalExceptionControl

            SpreadsheetInfo.SetLicense("XXXX-XXXX-XXXX-XXXX")

            ' Registration has to exist before logon, because the AfterLogon handler and every
            ' click handler call into it.
            ThisAddon.Registration = New AddonRegistration(ACTAPPL, ThisAddon, _
            New Byte() {0, 0, 0, 0, 0, 0, 0, 0, 0, _
            0, 0, 0, 0, 0, 0, 0}, New Byte() {0, 0, 0, 0, 0, 0, 0, 0}, False)
        Catch ex As Exception
            GlobalError.ShowError(ThisAddon, ex)
        End Try
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As EventArgs)
        ' Any exception stops the remaining setup and is shown to the user, and every member
        ' assigned after the failing step stays unset.
        Try
            ' Registration is initialised first so that the access checks made later by
            ' ShowInterface and the grid handlers see the logged-on user.
            ThisAddon.Registration.InitializationAfterLogon()
            ' Builds the embedded resource name from the assembly's simple name. For example, a
            ' FullName of "MyAddin, Version=..., Culture=..." splits on commas to "MyAddin",
            ' giving "MyAddin.Icon.ico".
            AddonIcon = New Icon([Assembly].GetExecutingAssembly.GetManifestResourceStream( _
            [Assembly].GetExecutingAssembly.FullName.Split(","c)(0) & ".Icon.ico"))
            ' The command calls ShowInterface when the user picks its toolbar button or menu item.
            AddonCommandInterface = New Command(ACTAPPL, ThisAddon, AddonIcon, AddressOf ShowInterface)
            ' Shows the command only in the company, group, contact and lead views; the
            ' opportunity views get their entry points from the context menus added in
            ' ACTAPP_ActivePanelChanged instead.
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Companies) = True
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Groups) = True
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Contacts) = True
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Leads) = True
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Companies) = True
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Groups) = True
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Contacts) = True
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Leads) = True
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Projects) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Incidents) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Activities) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Opportunities) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Projects) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Incidents) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Activities) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Opportunities) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Tasks) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ClientCase) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Mail) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Notes) = False
            AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Schedule) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Tasks) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ClientCase) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Mail) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Notes) = False
            AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Schedule) = False
            ' View handlers are attached only after AddonCommandInterface exists, because
            ' ACTAPP_ViewLoaded and ACTAPP_UIClosing use it directly.
            AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
            AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
            AddHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
            AddHandler ACTAPPL.OnActivePanelChange, AddressOf ACTAPP_ActivePanelChanged
            Log = New TraceLog(ACTAPPL, ThisAddon, "Trace.Log", True)
            Productfields = ProductFieldsManager.AllFieldsByDisplayName(ACTAPPL)
            ' A DBSpecific.txt marker in the data folder switches the template folder setting to a
            ' key named per database, defaulting to a Templates folder under the data folder. This
            ' has to happen before the two steps below, because both read TEMPLATE_FOLDER.
            Dim fiSpecial As New FileInfo(Path.Combine(ThisAddon.DataFolder, "DBSpecific.txt"))
            IsTemplateFolderDatabaseSpecific = fiSpecial.Exists()
            If IsTemplateFolderDatabaseSpecific Then
                AppSettings.TEMPLATE_FOLDER = New StringSetting(String.Format("DefaultTemplateLocation_{0}", ACTFunctions.GetCoreDatabaseName(ACTAPPL)), Path.Combine(ThisAddon.DataFolder, "Templates"))
            End If
            InitializeIconsAndRightClickMenus()
            TemplateSettingsFile = New OldIniFile(Path.Combine( _
            ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER, AppSettingsLocation), _
            TEMPLATESETTINGS_FILE))
            ' The presence of this marker file sets SpecialVersionForJetequip, which
            ' OppListViewGridContextMenu_Popup checks before limiting its item to a single
            ' selection.
            Dim fi As New FileInfo(Path.Combine(ThisAddon.DataFolder(), "jetequip.txt"))
            SpecialVersionForJetequip = fi.Exists
        Catch ex As Exception
            GlobalError.ShowError(ThisAddon, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs for every view the host loads, passing the current view type so the command can place
    ''' its button and menu item there.
    ''' </summary>
    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As Act.UI.ViewEventArgs)
        AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))
    End Sub

    Private Sub ACTAPP_UIClosing(ByVal sender As Object, ByVal e As System.EventArgs)
        AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()
    End Sub

    ''' <summary>
    ''' Detaches the four handlers added after logon, so the next logon can add them again without
    ''' duplicates. The AfterLogon subscription from OnLoad stays in place.
    ''' </summary>
    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        RemoveHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
        RemoveHandler ACTAPPL.OnActivePanelChange, AddressOf ACTAPP_ActivePanelChanged
        ThisAddon.Registration.ResetUser()
    End Sub


    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad

    End Sub

    ''' <summary>
    ''' Opens a generated file. PDFs go to the shell association; other files go to Excel, either
    ''' through the shell or through an executable path that is resolved once and cached.
    ''' </summary>
    Friend Shared Sub OpenFile(ByVal fileName As String)
        Try
            ' Failure to set the Excel add-in load behaviour is ignored, so the file still opens.
            MicrosoftExcelAddin.SetAddinLoadBehavior()
        Catch ex As Exception
        End Try

        Dim fi As New FileInfo(fileName)
        If fi.Extension.ToUpper = ".PDF" Then
            'find the file with extension and open it 
            Try
                Process.Start(fileName)
            Catch ex As Exception
                MessageBox.Show("You don't seem to have a set up a default program to open PDF files in this computer!", _
                ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            'if the User wants to use the default windows program associated to file extension instead...
            If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.USE_EXCEL_DEFAULT_PROGRAM) Then
                OpenFileInExcelUsingDefaultWindowsProgram(fileName)
            Else
                'to find the execuable once for all calls 
                If pathToExcelExecutable Is Nothing Then
                    If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EXCEL_EXECUTABLE_PATH) <> String.Empty Then
                        pathToExcelExecutable = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EXCEL_EXECUTABLE_PATH)
                    Else
                        pathToExcelExecutable = ACTExpo.Windows.Windows.FindExecutableToRunFile(fileName)
                    End If
                End If
                If pathToExcelExecutable IsNot Nothing Then
                    Try
                        ' The file name is wrapped in quotes so that paths containing spaces reach
                        ' Excel as a single argument; if starting the process fails, the shell
                        ' association is tried instead.
                        Process.Start(pathToExcelExecutable, String.Format("""{0}""", fileName))
                    Catch ex As Exception
                        OpenFileInExcelUsingDefaultWindowsProgram(fileName)
                    End Try
                Else
                    OpenFileInExcelUsingDefaultWindowsProgram(fileName)
                End If
            End If
        End If
    End Sub

    Public Shared Sub OpenFileInExcelUsingDefaultWindowsProgram(ByVal fileName As String)
        Try
            Process.Start(fileName)
        Catch ex As Exception
            MessageBox.Show("You don't seem to have a set up a default program to open Excel files in this computer!", _
                    ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the grid selection list first so FormMain does not reuse opportunities picked in an
    ''' earlier call. The current record is saved before the form reads it.
    ''' </summary>
    Public Shared Sub ShowInterface(ByVal Text As String)
        SelectedOppsManuallySelectedInGrid.Clear()
        If Not ThisAddon.Registration.HasUserClearedAccess() Then Exit Sub
        ACTFunctions.SaveCurrentRecord(ACTAPPL)

        Dim fmain As New FormMain
        fmain.ShowDialog()
    End Sub

    ''' <summary>
    ''' Adds the add-in's entry points to opportunity grids when a panel becomes active, at most
    ''' once per view type, tracked in OppTabIconAlreadyAdded.
    ''' </summary>
    Private Sub ACTAPP_ActivePanelChanged(ByVal newPanel As String)
        Dim vt As ACTFunctions.ViewType = ACTFunctions.GetViewType(ACTAPPL.CurrentView)
        ' This check keeps vt inside the bounds of OppTabIconAlreadyAdded, which has one slot for
        ' each value from 0 to Opportunities.
        If vt <= ACTFunctions.ViewType.Opportunities Then
            If OppTabIconAlreadyAdded(vt) = False Then
                If vt = ACTFunctions.ViewType.Company OrElse vt = ACTFunctions.ViewType.Contact OrElse _
                vt = ACTFunctions.ViewType.Group Then
                    Dim opportunityTabCtrl As Control = SearchLayout.ControlByName("opportunityTab", ACTAPPL.CurrentView)
                    If Not opportunityTabCtrl Is Nothing Then
                        Dim oppToolStrip As ToolStrip = SearchLayout.ControlByType("System.Windows.Forms.ToolStrip", opportunityTabCtrl)
                        If Not oppToolStrip Is Nothing Then
                            Dim button As New ToolStripButton
                            button.Text = OppTabCommandText
                            button.ToolTipText = OppTabCommandText & " with Excel Quote-Invoice Maker"
                            button.Image = Bitmap.FromHicon(AddonIcon.Handle)
                            If OppTabShowIconWithoutText Then
                                button.DisplayStyle = ToolStripItemDisplayStyle.Image
                            Else
                                button.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                            End If
                            AddHandler button.Click, AddressOf OppTabButtonClick
                            oppToolStrip.Items.Add(button)
                            ' The flag is set only once the toolbar button has been added, so if
                            ' no toolstrip was found, a later panel change tries again.
                            OppTabIconAlreadyAdded(vt) = True
                        End If

                        ' The grid is late-bound as Object, and its context menu is read by member
                        ' name at run time. The "QIM" tag lets the popup handlers find this item
                        ' again.
                        Dim oppGrid As Object = SearchLayout.ControlByName("theGrid", opportunityTabCtrl)
                        If Not oppGrid Is Nothing Then
                            Dim ctxMenu As ContextMenu = oppGrid.contextmenu
                            If Not ctxMenu Is Nothing Then
                                Dim gridCtxMnuItem As New ContextMenuItem(OppTabCommandText & "...", "QIM", "QIMOppTab", _
                                AddressOf OppTabGridContextMenu_Popup, AddressOf OppTabRightMenuClick, AddonIcon)
                                gridCtxMnuItem.AddToContextMenu(ctxMenu, 2)
                            End If
                        End If
                    End If
                ElseIf vt = ACTFunctions.ViewType.Opportunities Then
                    Dim oppListView As Object = SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", ACTAPPL.CurrentView)
                    If Not oppListView Is Nothing Then
                        Dim ctxMenu As ContextMenu = oppListView.ContextMenu
                        If Not ctxMenu Is Nothing Then
                            Dim gridCtxMnuItem As New ContextMenuItem(OppTabCommandText & "...", "QIM", "QIMListview", _
                            AddressOf OppListViewGridContextMenu_Popup, AddressOf OppTabRightMenuClick, AddonIcon)
                            ' Inserts the item at position 11, whereas the opportunity-tab grid
                            ' uses position 2. Here the flag depends on the context menu, because
                            ' the list view gets no toolbar button.
                            gridCtxMnuItem.AddToContextMenu(ctxMenu, 11)
                            OppTabIconAlreadyAdded(vt) = True
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enables the tagged item when at least one row is selected, and stops at the first item
    ''' tagged "QIM".
    ''' </summary>
    Private Sub OppTabGridContextMenu_Popup(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctxMenu As ContextMenu = sender
        Dim oppGrid As Object = ctxMenu.SourceControl
        If Not oppGrid Is Nothing Then
            For Each ctxMenuItem As MenuItem In ctxMenu.MenuItems
                If Not ctxMenuItem.Tag Is Nothing AndAlso ctxMenuItem.Tag.ToString = "QIM" Then
                    ctxMenuItem.Enabled = oppGrid.Rows.Selected.Count > 0
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' In the opportunity list, the item is enabled only when exactly one row is selected. For
    ''' example, with two rows selected it is disabled. When the special-version flag is set,
    ''' Enabled is left unchanged. Every menu item is checked, with no early exit.
    ''' </summary>
    Private Sub OppListViewGridContextMenu_Popup(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctxMenu As ContextMenu = sender
        Dim oppGrid As Object = ctxMenu.SourceControl
        If Not oppGrid Is Nothing Then
            For Each ctxMenuItem As MenuItem In ctxMenu.MenuItems
                If Not ctxMenuItem.Tag Is Nothing AndAlso TypeOf ctxMenuItem.Tag Is String Then
                    If ctxMenuItem.Tag = "QIM" Then
                        If Not SpecialVersionForJetequip Then
                            ctxMenuItem.Enabled = oppGrid.Rows.Selected.Count = 1
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The sender is the clicked MenuItem; its parent ContextMenu gives the grid that was
    ''' right-clicked through SourceControl. If nothing is collected, the user is asked to select an
    ''' opportunity and FormMain is not opened.
    ''' </summary>
    Private Shared Sub OppTabRightMenuClick(ByVal sender As Object, ByVal e As EventArgs)
        SelectedOppsManuallySelectedInGrid.Clear()
        If Not ThisAddon.Registration.HasUserClearedAccess() Then Exit Sub
        ACTFunctions.SaveCurrentRecord(ACTAPPL)
        Dim opportunityGrid As Object = CType(sender.parent, ContextMenu).SourceControl
        If Not opportunityGrid Is Nothing Then
            If opportunityGrid.Rows.Selected.Count > 0 Then
                LoadSelectedOppsInLst(opportunityGrid)
            End If
        End If
        If SelectedOppsManuallySelectedInGrid.Count = 0 Then
            MessageBox.Show("Please select an opportunity first!", ThisAddon.Name, MessageBoxButtons.OK)
        Else
            Dim fMain As New FormMain()
            fMain.ShowDialog()
        End If
    End Sub

    Private Shared Sub OppTabButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        SelectedOppsManuallySelectedInGrid.Clear()
        If Not ThisAddon.Registration.HasUserClearedAccess() Then Exit Sub
        Dim theButton As ToolStripButton = sender
        ' Climbs two levels above the toolstrip to the container that is searched for the grid
        ' named "theGrid".
        Dim theWindow As Control = theButton.Owner.Parent.Parent 'should be tabpage
        If Not theWindow Is Nothing Then
            Dim opportunityGrid As Object = SearchLayout.ControlByName("theGrid", theWindow)
            If Not opportunityGrid Is Nothing Then
                If opportunityGrid.Rows.Selected.Count > 0 Then
                    LoadSelectedOppsInLst(opportunityGrid)
                End If
            End If
        End If
        If SelectedOppsManuallySelectedInGrid.Count = 0 Then
            MessageBox.Show("Please select an opportunity first!", ThisAddon.Name, MessageBoxButtons.OK)
        Else
            Dim fmain As New FormMain()
            fmain.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Copies each selected row's DataSource into the shared list, in selection order; rows without
    ''' a data source are skipped. Any other value is converted implicitly to Opportunity.
    ''' </summary>
    Private Shared Sub LoadSelectedOppsInLst(ByVal opportunityGrid As Object)
        Dim i As Integer
        For i = 0 To opportunityGrid.Rows.Selected.Count - 1
            Dim curOpp As Opportunity = opportunityGrid.Rows.Selected(i).DataSource
            If Not curOpp Is Nothing Then
                SelectedOppsManuallySelectedInGrid.Add(curOpp)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads IconSettings.ini from the template folder. The Command/Text key replaces the button
    ''' caption and falls back to its current value. A Command/ShowText value of "0" makes the
    ''' button icon-only; any other value, or a missing key (which defaults to "1"), shows the text
    ''' as well.
    ''' </summary>
    Friend Shared Sub InitializeIconsAndRightClickMenus()
        Dim oppIniFilePath As String = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER, AppSettingsLocation)
        oppIniFilePath = oppIniFilePath & "\IconSettings.ini"
        OppTabIconSettings = New OldIniFile(oppIniFilePath)
        If Not OppTabIconSettings Is Nothing Then
            OppTabCommandText = OppTabIconSettings.GetKeyValue("Command", "Text", OppTabCommandText)
            Dim text As String = OppTabIconSettings.GetKeyValue("Command", "ShowText", "1")
            If text = "0" Then
                OppTabShowIconWithoutText = True
            Else
                OppTabShowIconWithoutText = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs a merge without user input by showing FormMain, filling in its controls and calling its
    ''' OK handler. It always returns True, as an Object since no return type is declared.
    ''' </summary>
    Public Shared Function Merge(ByVal Template As String, ByVal AutoNumber As String, ByVal UseDefaultFileFormat As Boolean)
        Dim fm As New FormMain()
        fm.Show()
        fm.txtTemplate.Text = Template
        Dim i As Integer
        Dim autoNumberToUse As Autonumber = Nothing
        Dim fileFormatBefore As Integer
        ' Looks for an autonumber whose Name matches the argument; if none matches, the first
        ' entry (index 0) is selected below.
        For i = 0 To fm.cboAutoNumber.Items.Count - 1
            Dim num As Autonumber = TryCast(fm.cboAutoNumber.Items.Item(i), Autonumber)
            If Not num Is Nothing Then
                If num.Name = AutoNumber Then
                    autoNumberToUse = num
                    Exit For
                End If
            End If
        Next
        ' When asked to, picks the output format from the template's settings: "PDF" selects index
        ' 1, anything else index 0. If the template file does not exist, the format is left as it
        ' was.
        If UseDefaultFileFormat Then
            fileFormatBefore = fm.cboFileFormat.SelectedIndex
            Dim fi As New FileInfo(Template)
            If fi.Exists Then
                Dim template2 As New TemplateSettings(fi)
                If template2.DefaultFileFormat = "PDF" Then
                    fm.cboFileFormat.SelectedIndex = 1
                Else
                    fm.cboFileFormat.SelectedIndex = 0
                End If
            End If
        End If
        If autoNumberToUse Is Nothing Then
            fm.cboAutoNumber.SelectedIndex = 0
        Else
            fm.cboAutoNumber.SelectedItem = autoNumberToUse
        End If
        ' Calls the OK handler directly with Nothing arguments, so the merge runs with exactly the
        ' values set above.
        fm.btnOK_Click(Nothing, Nothing)
        ' Restores the format index saved earlier, so a format chosen only for this merge does not
        ' carry over to the form's next use.
        If UseDefaultFileFormat Then fm.cboFileFormat.SelectedIndex = fileFormatBefore
        Return True
    End Function

End Class
