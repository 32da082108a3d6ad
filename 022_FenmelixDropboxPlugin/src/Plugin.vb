' Hooks a Dropbox add-on into the Act! desktop client. After logon it registers a menu command
' and, on each record view that has a library tab, adds upload, conversion, remote-properties and
' removal entries to that tab's toolbar and context menu. An upload goes through an upload dialog
' that returns a URL; the URL is written into a shortcut file, which is attached to the current
' record as a library-document history. The context menu's Popup handler inspects the single
' selected attachment and stores the object each click handler needs in the matching menu item's
' Tag. A lazily created DropNetClient, built from tokens kept under the add-on's registry key,
' serves the remote lookups, share links and deletions here, and is cleared on logoff.
Imports Fenmelix.DropboxPlugin.DropNet.Models
Imports System.IO
Imports Fenmelix.DropboxPlugin.DropNet
Imports Microsoft.Win32
Imports Act.UI
Imports Fenmelix.ActAppUI
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.ACTExpo.Forms

''' <summary>
''' Entry point the host loads as a plugin. Nearly all of its state is Shared, so the dialogs and
''' helper types can reach the host application, the settings file and the Dropbox client without
''' holding a Plugin instance.
''' </summary>
Friend Class Plugin
    Implements Act.UI.IPlugin
    ''' <summary>
    ''' Host application captured in OnLoad. Every handler and helper below reads the current view,
    ''' the current record and the framework through this field.
    ''' </summary>
    Public Shared WithEvents ACTAPPL As Act.UI.ActApplication
    Public Shared thisAddon As New Fenmelix.ACTExpo.FenmelixAddon("DB Plugin for Act!", 683, CType(142, Fenmelix.ACTExpo.FenmelixAddon.ActVersion), "", "")
    ''' <summary>
    ''' Per-database settings file opened by Initialize_DefaultUploadFolder after each logon.
    ''' </summary>
    Public Shared iniSettings As OldIniFile
    Public Shared addonCommandInterface As Command
    ''' <summary>
    ''' Registry key reopened by the CurrentClient getter each time a client has to be built. It is
    ''' closed before it is replaced, so at most one handle is held.
    ''' </summary>
    Friend Shared Key As RegistryKey
    ''' <summary>
    ''' Token pair read from the registry by CurrentClient and passed to GetClientFromSavedTokens.
    ''' </summary>
    Friend Shared userToken, userSecret As String
    ''' <summary>
    ''' Backing field for CurrentClient. It is reset to Nothing on logoff, so the next session
    ''' rebuilds the client from whatever the registry then holds.
    ''' </summary>
    Friend Shared _currentClient As DropNetClient
    Public Shared callBackUrl As String = "http://www.addon-vendor.example/Dropbox.htm"
    Public Shared clientID As String = "YOUR_APP_KEY"
    Public Shared clientSecret As String = "YOUR_APP_SECRET"
    Friend Shared AppSettingsLocation As ApplicationSettings.Location
    ''' <summary>
    ''' Caches the first notes-grid context menu returned by GetContextMenuWithSeparator. Because it
    ''' is never reset, views loaded later reuse that same menu.
    ''' </summary>
    Private _contextMenuWithSeparator As Object
    ''' <summary>
    ''' Written by AttachDropboxShortcut and read right afterwards by
    ''' UploadToDropboxAndAttachShortcut. It carries the success flag across the two calls because
    ''' the Sub returns nothing.
    ''' </summary>
    Private _attachmentCreated As Boolean
    ''' <summary>
    ''' Loaded from the settings file section "Dropbox", key "DefaultUploadFolder". It stays Nothing
    ''' until the first logon has run Initialize_DefaultUploadFolder.
    ''' </summary>
    Friend Shared DefaultUploadFolderPath As String

#Region "MenuLaunch"
    ''' <summary>
    ''' Only AfterLogon is subscribed here. The view, logoff and closing handlers are attached after
    ''' logon, because they need the command object and a logged-on database.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As ActApplication) Implements Act.UI.IPlugin.OnLoad
        Try
            ACTAPPL = actApp
            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon

            'Error handlers set-up
            Dim eh As New ErrorHandler(thisAddon)
            ' Routes unhandled exceptions from any thread, and Windows Forms UI-thread exceptions,
            ' to the add-on's error handler for the rest of the process.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf eh.UnhandledException
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf eh.GlobalExceptionControl

            thisAddon.Registration = New Registration.AddonRegistration(ACTAPPL, thisAddon, New Byte(15) {}, New Byte(7) {}, False)
        Catch ex As Exception
            ' Any failure while the add-on loads is shown in a modal error form instead of being
            ' passed back to the host.
            Dim f As New FormError(thisAddon, ex.ToString)
            f.ShowDialog()
        End Try
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' Registration must finish its post-logon setup before the command is built and before any
        ' click handler calls HasUserClearedAccess.
        thisAddon.Registration.InitializationAfterLogon()
        ' The icon's resource name is the assembly's simple name plus ".Icon.ico". For a FullName
        ' of "AddinName, Version=..., Culture=..." the split on commas keeps "AddinName", which
        ' gives "AddinName.Icon.ico".
        addonCommandInterface = New Command(ACTAPPL, thisAddon, New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(String.Concat(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0), ".Icon.ico"))), AddressOf ShowInterface)

        ' The command appears as a menu item only on the four record views that have a library
        ' tab. Every other view type is switched off explicitly for both menu and toolbar.
        addonCommandInterface.ShouldShowMenuItem(ViewType.Contact) = True
        addonCommandInterface.ShouldShowMenuItem(ViewType.Company) = True
        addonCommandInterface.ShouldShowMenuItem(ViewType.Group) = True
        addonCommandInterface.ShouldShowMenuItem(ViewType.Opportunity) = True

        addonCommandInterface.ShouldShowToolbarButton(ViewType.Contact) = False
        addonCommandInterface.ShouldShowToolbarButton(ViewType.Company) = False
        addonCommandInterface.ShouldShowToolbarButton(ViewType.Group) = False
        addonCommandInterface.ShouldShowToolbarButton(ViewType.Opportunity) = False

        addonCommandInterface.ShouldShowMenuItem(ViewType.History) = False
        addonCommandInterface.ShouldShowMenuItem(ViewType.MyCalendar) = False
        addonCommandInterface.ShouldShowMenuItem(ViewType.TeamCalendar) = False
        addonCommandInterface.ShouldShowMenuItem(ViewType.CalendarDay) = False
        addonCommandInterface.ShouldShowToolbarButton(ViewType.History) = False
        addonCommandInterface.ShouldShowToolbarButton(ViewType.MyCalendar) = False
        addonCommandInterface.ShouldShowToolbarButton(ViewType.TeamCalendar) = False
        addonCommandInterface.ShouldShowToolbarButton(ViewType.CalendarDay) = False

        addonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.List) = False
        addonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.Letter) = False
        addonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.LabelSheet) = False
        addonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.QuickReport) = False
        addonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.QuickChart) = False
        addonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.List) = False
        addonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.Letter) = False
        addonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.LabelSheet) = False
        addonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.QuickReport) = False
        addonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.QuickChart) = False

        ' These three handlers are attached on every logon and detached in ACTAPP_BeforeLogoff,
        ' which keeps them from piling up over repeated logon and logoff cycles.
        AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        AddHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
        ' Reads the settings file named after the database just opened, so the default upload
        ' folder follows the current database.
        Initialize_DefaultUploadFolder()
    End Sub

    ''' <summary>
    ''' Runs on every view switch, so each step below first checks whether its item is already
    ''' present before adding it again.
    ''' </summary>
    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As Act.UI.ViewEventArgs)
        addonCommandInterface.AddToolbarButtonAndMenuItem(GetCurrentViewType(ACTAPPL))
        Dim aLib As TabLibrary = Nothing

        'Local Change of Context Menu
        Select Case GetCurrentViewType(ACTAPPL)
            Case ViewType.Contact
                Dim contactDetailsView As New ContactDetailsView(ACTAPPL.CurrentView)
                If contactDetailsView IsNot Nothing Then
                    aLib = contactDetailsView.LibraryTab
                End If
            Case ViewType.Company
                Dim companyDetailsView As New CompanyDetailsView(ACTAPPL.CurrentView)
                If companyDetailsView IsNot Nothing Then
                    aLib = companyDetailsView.LibraryTab
                End If
            Case ViewType.Group
                Dim groupDetailsView As New GroupDetailsView(ACTAPPL.CurrentView)
                If groupDetailsView IsNot Nothing Then
                    aLib = groupDetailsView.LibraryTab
                End If
            Case ViewType.Opportunity
                Dim opportunityDetailsView As New OpportunityDetailsView(ACTAPPL.CurrentView)
                If opportunityDetailsView IsNot Nothing Then
                    aLib = opportunityDetailsView.LibraryTab
                End If
        End Select

        If aLib IsNot Nothing Then
            Dim ts As ToolStrip = aLib.ToolStrip
            If ts IsNot Nothing Then
                ' Find with searchAllChildren set to True also searches drop-down children. The
                ' upload entry is therefore added at most once, under the host's
                ' "addDocumentButton" drop-down.
                If ts.Items.Find("AddToDropbox", True).Length = 0 Then
                    For Each Item As ToolStripItem In ts.Items
                        If Item.Name = "addDocumentButton" Then
                            Dim tsm As New ToolStripMenuItem()
                            tsm.Name = "AddToDropbox"
                            tsm.Text = "File (Upload to Dropbox)"
                            AddHandler tsm.Click, AddressOf SelectDocumentToUploadAndLaunchUpload
                            ' The cast assumes the host's "addDocumentButton" item is a
                            ' ToolStripDropDownButton.
                            CType(Item, ToolStripDropDownButton).DropDownItems.Add(tsm)
                        End If
                    Next
                End If
            End If

            ' The grid is typed as Object, so ContextMenu is resolved late-bound at run time. Any
            ' failure to read it leaves context as Nothing, and the menu is then skipped.
            Dim libraryGrid As Object = aLib.TheGrid
            If libraryGrid IsNot Nothing Then
                Dim context As ContextMenu = Nothing
                Try
                    context = libraryGrid.ContextMenu
                Catch ex As Exception
                End Try
                If context IsNot Nothing Then
                    ' The presence of the "DropboxProperties" item marks a menu that has already
                    ' been extended, so a reloaded view does not get a second set of items.
                    If GetRemotePropertiesMenuItem(context) Is Nothing Then
                        Dim menuCount As Integer = context.MenuItems.Count
                        ' Removing the handler before adding it keeps exactly one Popup
                        ' subscription for this method, even if the menu object is shared between
                        ' views.
                        RemoveHandler context.Popup, AddressOf libraryGrid_ContextMenuPopup
                        AddHandler context.Popup, AddressOf libraryGrid_ContextMenuPopup
                        'Add Separator
                        Dim contextMenuItem As ContextMenuItem = New ContextMenuItem("-", Nothing, Nothing, AddressOf libraryGrid_ContextMenuPopup, AddressOf mnuConversion_Click, Nothing)
                        ' The separator and the next three items go after the existing entries, at
                        ' positions menuCount to menuCount + 3. With 5 existing items they land at
                        ' 5, 6, 7 and 8.
                        contextMenuItem.AddToContextMenu(context, menuCount, GetContextMenuWithSeparator)

                        'Add Document (Upload to Dropbox)
                        Dim contextMenuItemUploadFromContextMenu As ContextMenuItem = New ContextMenuItem("Add Document (Upload to Dropbox)", Nothing, "DropboxUpload", AddressOf libraryGrid_ContextMenuPopup, AddressOf SelectDocumentToUploadAndLaunchUpload, New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".Icon2.ico")))
                        ' The Name argument, such as "DropboxUpload", is the key that the
                        ' Get...MenuItem lookups later use to find these items again.
                        contextMenuItemUploadFromContextMenu.AddToContextMenu(context, menuCount + 1, GetContextMenuWithSeparator)

                        'Add Remote File Properties...
                        Dim contextMenuFileProperties As ContextMenuItem = New ContextMenuItem("Remote File Properties...", Nothing, "DropboxProperties", AddressOf libraryGrid_ContextMenuPopup, AddressOf mnuRemoteProperties_Click, New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".Icon2.ico")))
                        contextMenuFileProperties.AddToContextMenu(context, menuCount + 2, GetContextMenuWithSeparator)

                        'Add Convert to Dropbox...
                        Dim contextMenuItemConvert As ContextMenuItem = New ContextMenuItem("Convert To Dropbox...", Nothing, "DropboxConversion", AddressOf libraryGrid_ContextMenuPopup, AddressOf mnuConversion_Click, New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".Icon2.ico")))
                        contextMenuItemConvert.AddToContextMenu(context, menuCount + 3, GetContextMenuWithSeparator)

                        'Add Remove Document (Remove from Dropbox)
                        Dim contextMenuRemove As ContextMenuItem = New ContextMenuItem("Remove Document", Nothing, "DropboxRemove", AddressOf libraryGrid_ContextMenuPopup, AddressOf mnuRemoveDropboxDocument_Click, New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".Icon2.ico")))
                        ' Unlike the others, the remove item is placed at index 2 among the host's
                        ' own entries rather than at the end.
                        contextMenuRemove.AddToContextMenu(context, 2, GetContextMenuWithSeparator)
                    End If

                End If
            End If
        End If

    End Sub

    Private Sub ACTAPP_UIClosing(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' Takes the command's menu items and toolbar buttons out of every view when the host UI
        ' closes.
        addonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()
    End Sub
    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As EventArgs)
        ' Only the handlers added in ACTAPP_AfterLogon are removed. AfterLogon itself stays
        ' attached, so the next logon re-adds them.
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        RemoveHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded

        thisAddon.Registration.ResetUser()
        ' Drops the cached client, so the next user or database session builds a new client from
        ' the registry tokens.
        _currentClient = Nothing
    End Sub

    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad
    End Sub
#End Region

    ''' <summary>
    ''' Callback of the add-on command. The txt argument is not used, and the main form opens
    ''' modally.
    ''' </summary>
    Public Sub ShowInterface(ByVal txt As String)
        Dim myfrm As New frmMain()
        myfrm.ShowDialog()
    End Sub

    Private Sub SelectDocumentToUploadAndLaunchUpload(sender As Object, e As EventArgs)
        ' Nothing happens unless the registration check passes. Only a file picked with OK is
        ' handed on to the upload.
        If Not thisAddon.Registration.HasUserClearedAccess() Then Exit Sub  ' Checks if user decideds to cancel registration
        Dim openFile As New OpenFileDialog()
        openFile.Title = "Attach File and Upload to Dropbox"
        If openFile.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            UploadToDropboxAndAttachShortcut(openFile.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the upload dialog answers Yes and AttachDropboxShortcut sets
    ''' _attachmentCreated. A cancelled dialog returns the default False.
    ''' </summary>
    Private Function UploadToDropboxAndAttachShortcut(fileToUploadName As String) As Boolean
        Dim returnValue As Boolean

        Dim frm As New frmUpload(New IO.FileInfo(fileToUploadName))
        If frm.ShowDialog() = System.Windows.Forms.DialogResult.Yes Then
            ' URLFile is given the local file name and the URL returned by the upload form, and
            ' its Filename is the shortcut file that gets attached.
            Dim theURLFile As New URLFile(fileToUploadName, frm.returnedURL)
            If theURLFile IsNot Nothing Then
                'Attaching Dropbox shortcut to current Act! Record
                AttachDropboxShortcut(fileToUploadName, theURLFile.Filename, GetTableTypeFromView(ACTAPPL))
                ' The shortcut file is deleted once the attachment call has returned. A failed
                ' delete is ignored and does not change the result.
                Dim fi As FileInfo = New System.IO.FileInfo(theURLFile.Filename)
                If fi.Exists Then
                    Try
                        fi.Delete()
                    Catch ex As Exception
                    End Try
                End If
                ' True is returned only when the upload dialog answered Yes and
                ' AttachDropboxShortcut created the attachment. It reports its own failures.
                returnValue = _attachmentCreated
            Else
                MessageBox.Show("The file was added to Dropbox but we were unable to create the shortcut file to access it.", thisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Lazily builds the client on first use and then returns the cached instance until logoff or
    ''' the setter replaces it. It returns Nothing when no token pair is available and the login
    ''' form is not confirmed.
    ''' </summary>
    Friend Shared Property CurrentClient As DropNetClient
        Get
            If _currentClient Is Nothing Then
                If Key IsNot Nothing Then Key.Close()
                ' CreateSubKey opens the add-on's key under HKEY_CURRENT_USER, or creates it if it
                ' is missing, so GetValue below always has a key to read.
                Key = Registry.CurrentUser.CreateSubKey(thisAddon.RegistryKey)
                userToken = Key.GetValue("UserToken")
                userSecret = Key.GetValue("UserSecret")

                ' In Visual Basic, comparing a string with String.Empty is also True when the
                ' string is Nothing. A value missing from the registry therefore counts as empty,
                ' and the login form is shown.
                If userToken = String.Empty OrElse userSecret = String.Empty Then
                    Dim frm As New frmLogin2()
                    If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        _currentClient = GetClientFromSavedTokens()
                    End If
                End If

                ' Runs whether or not the login form was shown. It builds the client from whatever
                ' tokens the userToken and userSecret fields now hold.
                If userToken <> String.Empty AndAlso userSecret <> String.Empty Then
                    _currentClient = GetClientFromSavedTokens()
                End If
            End If
            Return _currentClient
        End Get
        Set(value As DropNetClient)
            _currentClient = value
        End Set
    End Property

    Private Shared Function GetClientFromSavedTokens() As DropNetClient
        ' Combines the add-on's application key pair with the user's token pair.
        Return New DropNetClient(clientID, clientSecret, userToken, userSecret)
    End Function

    ''' <summary>
    ''' Creates the attachment and a library-document history linking it to the current record. The
    ''' tt argument chooses which list of the history receives that record. Failures are reported to
    ''' the user here, and _attachmentCreated stays False.
    ''' </summary>
    Private Sub AttachDropboxShortcut(uploadedFileName As String, shortcutFileName As String, tt As TableType)
        Dim history As Act.Framework.Histories.History
        Dim attachment As Act.Framework.SupplementalFiles.Attachment = Nothing
        Dim newAttachmentFileName As String
        Dim theUploadedFile As New FileInfo(uploadedFileName)
        _attachmentCreated = False
        If theUploadedFile.Exists Then
            Try
                ' Strips the directory part to get the bare file name. For example,
                ' "C:\Docs\report.pdf" loses "C:\Docs" to become "\report.pdf", and removing the
                ' backslash leaves "report.pdf".
                newAttachmentFileName = theUploadedFile.FullName.Replace(theUploadedFile.DirectoryName, "").Replace("//", "").Replace("\", "")
                ' The shortcut file is stored as the attachment's content, while the display name
                ' is the original file's name. The user therefore sees "report.pdf" in the
                ' library.
                attachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.History, shortcutFileName, newAttachmentFileName, False)

                history = ACTAPPL.ActFramework.Histories.CreateHistory()
                history.ActivityClearedId = Guid.Empty
                history.CreateUserID = ACTAPPL.ActFramework.CurrentUser.ID
                history.IsPrivate = False
                history.StartTime = DateTime.Now
                history.EndTime = DateTime.Now
                history.Regarding = theUploadedFile.Name
                history.Attachment = attachment

                Dim lookupID() As Guid = New Guid(0) {}
                ' The history is linked to the single record open in the current view. Its ID is
                ' wrapped in a one-element array because the lookup methods take an array of IDs.
                lookupID(0) = CType(GetCurrentRecord(ACTAPPL).ID, Guid)

                ' For a table type outside these four cases, no record list is set on the history.
                Select Case tt
                    Case TableType.Contact
                        history.ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, lookupID)
                    Case TableType.Company
                        history.CompanyList = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, lookupID)
                    Case TableType.Group
                        history.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, lookupID)
                    Case TableType.Opportunity
                        history.OpportunityList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, lookupID)
                End Select
                history.HistoryType = New Act.Framework.Histories.HistoryType(Act.Framework.Histories.SystemHistoryType.LibraryDocument)

                ' Saving the history is the step that makes the attachment visible.
                ' _attachmentCreated is set only after it succeeds.
                history.Update()
                _attachmentCreated = True
            Catch ex As Exception
                MessageBox.Show("Unable to create the attachment!" & vbCrLf & "Error returned by Act!:" & ex.Message, thisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Else
            MessageBox.Show("The file to attach does not exist or is not accessible!" & vbCr & theUploadedFile.FullName, thisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Based on a file path, retrieves remote file and returns it as Metadata.
    ''' </summary>
    ''' <param name="filePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetRemoteFile(filePath As String) As MetaData
        Dim file As MetaData = Nothing

        ' Returns Nothing without calling the service when no client can be obtained.
        If CurrentClient IsNot Nothing Then file = CurrentClient.GetMetaData(filePath)

        Return file
    End Function

    ''' <summary>
    ''' Looks up one entry by exact name among the direct children of a remote folder. It throws
    ''' when the folder is Nothing, and returns Nothing when the folder is neither a directory nor
    ''' the root "/", when no client is available, or when no name matches.
    ''' </summary>
    Friend Shared Function GetRemoteFile(folder As MetaData, fileName As String) As MetaData
        Dim file As MetaData = Nothing

        If folder IsNot Nothing Then
            If folder.Is_Dir OrElse folder.Path = "/" Then
                If CurrentClient IsNot Nothing Then
                    Dim contents As List(Of MetaData) = CurrentClient.GetMetaData(folder.Path).Contents
                    For Each f As MetaData In contents
                        If f.Name = fileName Then
                            file = f
                            Exit For
                        End If
                    Next
                End If
            End If
        Else
            Throw New Exception("Folder or Album does not exist.")
        End If

        Return file
    End Function

    ''' <summary>
    ''' Sets up the Dropbox items each time the menu opens, according to the selected row. Exactly
    ''' one row must be selected, its attachment file must exist, and then the extension decides.
    ''' For a ".url" shortcut, the Dropbox properties and remove items apply. For any other file,
    ''' only conversion is offered. Every other case disables the Dropbox items and shows the host's
    ''' own Remove.
    ''' </summary>
    Private Sub libraryGrid_ContextMenuPopup(sender As Object, e As System.EventArgs)
        Dim contextMenu As ContextMenu = CType(sender, ContextMenu)
        Dim libraryGrid As Object = contextMenu.SourceControl
        Dim menuItemRemoteProperties As MenuItem = GetRemotePropertiesMenuItem(contextMenu)
        Dim menuItemConversion As MenuItem = GetConversionMenuItem(contextMenu)
        Dim menuItemRemove As MenuItem = GetRemoveDropboxMenuItem(contextMenu)
        Dim menuItemRegularRemove As MenuItem = GetRegularRemoveMenuItem(contextMenu)

        ' The grid is an Object, so rows, selected and count are resolved late-bound. With zero
        ' rows or several rows selected, execution falls through to the final Else.
        If libraryGrid.rows.selected.count = 1 Then
            Dim selectedRow As Object = libraryGrid.Rows.selected(0)
            Dim myActFileAttachment As New ActFileAttachment(CType(libraryGrid.rows.selected(0).DataSource, DataRowView))

            Dim fileName As FileInfo = Nothing
            Try
                ' An attachment file name that cannot be turned into a FileInfo leaves fileName as
                ' Nothing, which is handled like a missing file.
                fileName = New FileInfo(myActFileAttachment.GetValue(ActFileAttachment.Field.AttachmentFileName))
            Catch ex As Exception
            End Try

            If fileName IsNot Nothing AndAlso fileName.Exists Then
                ' ToLower makes ".URL" and ".url" take the same branch.
                Select Case fileName.Extension.ToLower
                    Case ".url"

                        Dim urlFile As New URLFile(fileName.FullName)
                        If menuItemRemoteProperties IsNot Nothing Then
                            menuItemRemoteProperties.Enabled = urlFile.isDropbox
                            If urlFile.isDropbox Then
                                ' The URLFile is stored in the Tag only for Dropbox shortcuts.
                                ' mnuRemoteProperties_Click reads it back from there.
                                menuItemRemoteProperties.Tag = urlFile
                            End If
                        End If
                        If menuItemConversion IsNot Nothing Then
                            menuItemConversion.Enabled = False
                        End If
                        If menuItemRemove IsNot Nothing Then
                            menuItemRemove.Visible = urlFile.isDropbox
                            If urlFile.isDropbox Then
                                ' The remote path and the local attachment are bundled together,
                                ' so the remove handler can delete both the Dropbox copy and the
                                ' Act! history.
                                menuItemRemove.Tag = New ActDropboxFileAttachment(urlFile.RemotePath, myActFileAttachment)
                                ' The host's own Remove is hidden while the Dropbox remove item is
                                ' shown, which leaves exactly one removal choice for a Dropbox
                                ' shortcut.
                                If menuItemRegularRemove IsNot Nothing Then
                                    menuItemRegularRemove.Visible = False
                                End If
                            Else
                                If menuItemRegularRemove IsNot Nothing Then
                                    menuItemRegularRemove.Visible = True
                                End If
                            End If
                        End If

                    Case Else
                        If menuItemRemoteProperties IsNot Nothing Then
                            menuItemRemoteProperties.Enabled = False
                        End If
                        If menuItemConversion IsNot Nothing Then
                            menuItemConversion.Enabled = True
                            ' The conversion handler reads this attachment from the Tag to find
                            ' the local file to upload and the history to delete.
                            menuItemConversion.Tag = (myActFileAttachment)
                        End If
                        If menuItemRemove IsNot Nothing Then
                            menuItemRemove.Visible = False
                        End If
                        If menuItemRegularRemove IsNot Nothing Then
                            menuItemRegularRemove.Visible = True
                        End If
                End Select
            Else
                If menuItemRemoteProperties IsNot Nothing Then
                    menuItemRemoteProperties.Enabled = False
                End If
                If menuItemConversion IsNot Nothing Then
                    menuItemConversion.Enabled = False
                End If
                If menuItemRemove IsNot Nothing Then
                    menuItemRemove.Visible = False
                End If
                If menuItemRegularRemove IsNot Nothing Then
                    menuItemRegularRemove.Visible = True
                End If
            End If
        Else
            If menuItemRemoteProperties IsNot Nothing Then
                menuItemRemoteProperties.Enabled = False
            End If
            If menuItemConversion IsNot Nothing Then
                menuItemConversion.Enabled = False
            End If
            If menuItemRemove IsNot Nothing Then
                menuItemRemove.Visible = False
            End If
            If menuItemRegularRemove IsNot Nothing Then
                menuItemRegularRemove.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the item by the Name given when it was added. The result doubles as the marker for an
    ''' already extended menu.
    ''' </summary>
    Private Function GetRemotePropertiesMenuItem(ct As ContextMenu) As MenuItem
        For Each Item As MenuItem In ct.MenuItems
            If Item.Name = "DropboxProperties" Then
                Return Item
            End If
        Next
        Return Nothing
    End Function

    Private Function GetConversionMenuItem(ct As ContextMenu) As MenuItem
        For Each Item As MenuItem In ct.MenuItems
            If Item.Name = "DropboxConversion" Then
                Return Item
            End If
        Next
        Return Nothing
    End Function

    Private Function GetRemoveDropboxMenuItem(ct As ContextMenu) As MenuItem
        For Each Item As MenuItem In ct.MenuItems
            If Item.Name = "DropboxRemove" Then
                Return Item
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The host's built-in item has no known Name, so it is matched by its exact caption, including
    ''' the "&amp;" accelerator.
    ''' </summary>
    Private Function GetRegularRemoveMenuItem(ct As ContextMenu) As MenuItem
        For Each Item As MenuItem In ct.MenuItems
            If Item.Text = "&Remove" Then
                Return Item
            End If
        Next
        Return Nothing
    End Function

    Private Sub mnuRemoteProperties_Click(sender As Object, e As EventArgs)
        If Not thisAddon.Registration.HasUserClearedAccess() Then Exit Sub  ' Checks if user decideds to cancel registration
        Dim form As New frmRemoteFileProperties(CType(CType(sender, MenuItem).Tag, URLFile))
        form.ShowDialog()
    End Sub

    Private Sub mnuConversion_Click(sender As Object, e As EventArgs)
        If Not thisAddon.Registration.HasUserClearedAccess() Then Exit Sub  ' Checks if user decideds to cancel registration
        If MessageBox.Show("Are you sure you want to upload this file to Dropbox then delete the local file?", "Dropbox Conversion", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Exit Sub
        End If

        ' The Tag was set by the Popup handler for the row that was selected when the menu opened.
        Dim selectedFile As ActFileAttachment = CType(CType(sender, MenuItem).Tag, ActFileAttachment)
        ' The local attachment is deleted only after the upload and the new shortcut attachment
        ' have both succeeded, so a failed upload never loses the original.
        If UploadToDropboxAndAttachShortcut(selectedFile.GetValue(ActFileAttachment.Field.AttachmentFileName)) Then
            DeleteAttachment(selectedFile)
            MessageBox.Show("The file was uploaded successfully to Dropbox and attached to the current record.", thisAddon.Name)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the history whose ID string equals the attachment's stored HISTORYID. Contact and
    ''' opportunity views use the plain lookup. Company and group views pass the Exclusive
    ''' aggregation type. If no history matches, nothing is deleted.
    ''' </summary>
    Private Sub DeleteAttachment(attachment As ActFileAttachment)
        Dim historyID As String = attachment.GetValue(ActFileAttachment.Field.HISTORYID)
        Dim hList As Act.Framework.Histories.HistoryList = Nothing
        Dim historyToRemove As Act.Framework.Histories.History = Nothing
        Select Case GetCurrentViewType(ACTAPPL)
            Case ViewType.Contact, ViewType.Opportunity
                hList = ACTAPPL.ActFramework.Histories.GetHistories(Nothing, GetCurrentRecord(ACTAPPL), Nothing, False)
            Case ViewType.Company, ViewType.Group
                hList = ACTAPPL.ActFramework.Histories.GetHistories(Nothing, GetCurrentRecord(ACTAPPL), Act.Framework.ComponentModel.AggregationType.Exclusive, Nothing, False)
        End Select

        For Each history As Act.Framework.Histories.History In hList
            If history.ID.ToString = historyID Then
                historyToRemove = history
                Exit For
            End If
        Next
        If historyToRemove IsNot Nothing Then
            Try
                ACTAPPL.ActFramework.Histories.DeleteHistory(historyToRemove)
            Catch ex As Exception
                ' A failed delete is reported but not rethrown, so mnuConversion_Click still goes
                ' on to show its success message.
                System.Windows.Forms.MessageBox.Show(String.Format("Unable to delete the selected document.{0}Cause:{1}", vbCrLf & vbCrLf, ex.Message))
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Supplies the notes-tab grid's context menu to ContextMenuItem.AddToContextMenu. It is looked
    ''' up from the current view on the first successful call and cached in
    ''' _contextMenuWithSeparator after that. It returns Nothing while no notes grid can be found.
    ''' </summary>
    Public Function GetContextMenuWithSeparator() As ContextMenu
        If _contextMenuWithSeparator Is Nothing Then
            Dim notesTab As TabNotes = Nothing
            Select Case GetCurrentViewType(ACTAPPL)
                Case ViewType.Contact
                    Dim contactDetailsView As New ContactDetailsView(ACTAPPL.CurrentView)
                    If contactDetailsView IsNot Nothing Then
                        notesTab = contactDetailsView.NotesTab
                    End If
                Case ViewType.Company
                    Dim companyDetailsView As New CompanyDetailsView(ACTAPPL.CurrentView)
                    If companyDetailsView IsNot Nothing Then
                        notesTab = companyDetailsView.NotesTab
                    End If
                Case ViewType.Group
                    Dim groupDetailsView As New GroupDetailsView(ACTAPPL.CurrentView)
                    If groupDetailsView IsNot Nothing Then
                        notesTab = groupDetailsView.NotesTab
                    End If
                Case ViewType.Opportunity
                    Dim opportunityDetailsView As New OpportunityDetailsView(ACTAPPL.CurrentView)
                    If opportunityDetailsView IsNot Nothing Then
                        notesTab = opportunityDetailsView.NotesTab
                    End If
            End Select

            If notesTab IsNot Nothing Then
                Dim GridObject As Object = notesTab.TheGrid
                If GridObject IsNot Nothing Then
                    ' ContextMenu is read late-bound from the grid object.
                    _contextMenuWithSeparator = GridObject.ContextMenu
                    Return _contextMenuWithSeparator
                End If
            End If

            Return Nothing
        Else
            Return _contextMenuWithSeparator
        End If
    End Function

    Private Sub mnuRemoveDropboxDocument_Click(sender As Object, e As EventArgs)
        If Not thisAddon.Registration.HasUserClearedAccess() Then Exit Sub  ' Checks if user decideds to cancel registration
        ' Removing the local document is confirmed first, and deleting from Dropbox is offered in
        ' a second, separate question. Both questions default to No.
        Dim userWantsToContinue As DialogResult = MessageBox.Show("This will remove the selected document from the Database Supplemental File System. Do you wish to continue?", "Remove Document", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
        If userWantsToContinue = System.Windows.Forms.DialogResult.No Then Exit Sub

        Dim dropboxFileAttachment As ActDropboxFileAttachment = CType(CType(sender, MenuItem).Tag, ActDropboxFileAttachment)

        If dropboxFileAttachment IsNot Nothing Then
            userWantsToContinue = MessageBox.Show("Do you also want to delete the document from Dropbox (if you don't have a back-up copy, it will be definitively lost)?", "Remove From Dropbox", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
            If userWantsToContinue = System.Windows.Forms.DialogResult.Yes Then
                Try
                    ' The remote copy is deleted before the local history. A failure here leaves
                    ' the Act! attachment in place, so the shortcut still points at the remote
                    ' file.
                    If CurrentClient IsNot Nothing Then
                        CurrentClient.Delete(dropboxFileAttachment.RemotePath)
                    End If
                Catch ex As Exception
                    If TypeOf ex Is Exceptions.DropboxException Then
                        ' A DropboxException with status code "0" is treated as no connection. The
                        ' whole removal is then abandoned, including the local one. Any other
                        ' exception is shown, and the removal is also abandoned.
                        If CType(ex, Exceptions.DropboxException).StatusCode = "0" Then
                            DisplayNotConnectedMessage()
                            Exit Sub
                        End If
                    End If
                    MessageBox.Show("Unable to delete the document from Dropbox." & vbCrLf & ex.Message, thisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            End If
            ' Reached when the user declined the remote delete, when it succeeded, or when no
            ' client was available. In each case only the Act! history is removed here.
            DeleteAttachment(dropboxFileAttachment.ActFileAttachment)
        End If
    End Sub

    Friend Shared Sub Initialize_DefaultUploadFolder()
        ' The settings file sits in the add-on's data folder and is named after the core database.
        ' A database called "Sales" gives "Sales.ini" in that folder.
        iniSettings = New OldIniFile(Path.Combine(thisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH), String.Format("{0}.ini", GetCoreDatabaseName(ACTAPPL))))
        DefaultUploadFolderPath = iniSettings.GetKeyValue("Dropbox", "DefaultUploadFolder")
    End Sub

    ''' <summary>
    ''' Returns the share URL for the entry's path. It returns Nothing when no client is available
    ''' or the request fails, and in the failure case it also shows the error message.
    ''' </summary>
    Friend Shared Function GetSharedLink(ByVal file As MetaData) As String
        Dim result As String = Nothing
        Try
            If CurrentClient IsNot Nothing Then
                Dim oResponse As ShareResponse = CurrentClient.GetShare(file.Path, False)
                result = oResponse.Url

            End If
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message)
        End Try
        Return result
    End Function

    Public Shared Sub DisplayNotConnectedMessage()
        ' Shown by mnuRemoveDropboxDocument_Click when a DropboxException reports status code "0".
        MessageBox.Show("Either you're not connected to the Internet or the Dropbox service is momentarily down.", thisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Class
