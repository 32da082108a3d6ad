' Connects this plugin's custom buttons and template lists in the current ACT! view to document
' generation. LaunchIt clears the stored lists and walks the view's controls recursively. It hooks
' click handlers onto ContactGenerateDocument buttons and double-click and mouse-down handlers
' onto ContactGenerateDocumentList controls, then reads the templates folder from the registry and
' fills each list. The handlers resolve a template path and pass it to the ACT! correspondence
' manager to write or edit a document. They share Lists, RightClickedList, the context menu items
' and CurrentStatus, so LaunchIt must run before any handler fires.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports Act.UI
Imports JalriBex
Imports Act.Framework.SupplementalFiles
Imports Microsoft.Win32
Imports Fenmelix.Contact_GenerateDocument.CustomComponent
Module Module1
    'Version
    Public cAppName As String = "Advanced Layout Tools General Pack"
    Public cAppVersion As String = "5.5.1"
    Public cSoftwareCode As String = "GLP"
    ''' <summary>
    ''' Trial length in days; Register subtracts Lock.UsedDays from it (21 - 5 = 16 days left), and
    ''' DisplayNag passes it to FormTrial.
    ''' </summary>
    Public cTrialDays As Int32 = 21

    'Path
    Public cAppPath As String = Application.StartupPath & "\Plugins\Fenmelix\Advanced Layout Tools - General Pack"
    ''' <summary>
    ''' Registry subkey under HKEY_CURRENT_USER, built from cAppName; Register stores accepted codes
    ''' beneath its "\Registration" subkey.
    ''' </summary>
    Public cAppKey As String = "Software\Fenmelix\" & cAppName

    'Registration
    Public ExpReg As New FenmelixRegistrationInfo(2, 12, 3, "9,1,7,3,4,?,8,?,6,2,?,5", "GENRALPACKGENERAL")

    'Various
    Public ACTAPP As ActApplication
    ''' <summary>
    ''' Plugin-wide registry key; LaunchIt reads TemplatesPath from its "\Current" subkey.
    ''' </summary>
    Public cPluginKey As String = "Software\Fenmelix\Advanced Layout Tools"
    ''' <summary>
    ''' Shared registry handle reused by LaunchIt, Register and clsRegBySerialNumber.Registered;
    ''' each opens it just before use.
    ''' </summary>
    Public Key As RegistryKey

    ''' <summary>
    ''' Folder read in LaunchIt; list actions prefix it to a template name that is not found as
    ''' given.
    ''' </summary>
    Private cTemplatesPath As String

    Public sDatabasePath As String
    Public sPassword As String
    Public sCurrentUserName As String
    Public bRegistered As Boolean
    Public Lock As clsLock
    ''' <summary>
    ''' LaunchIt and Register call CheckStatus.GetStatus only while this is NotChecked, so later
    ''' calls reuse the stored result.
    ''' </summary>
    Public CurrentStatus As CheckStatus.Status
    Public fACTdbFile As FileInfoExt

    ''' <summary>
    ''' Every list found in the scanned view; Nothing in slot 0 means none was found, and each
    ''' list's Tag holds its index here.
    ''' </summary>
    Private Lists(0) As ContactGenerateDocumentList
    ''' <summary>
    ''' A single context menu shared by all lists, rebuilt each time CheckControl finds a list.
    ''' </summary>
    Friend WithEvents ContextMenu1 As ContextMenu, _
          mnuRun As MenuItem, _
          mnuSep As MenuItem, _
          mnuAbout As MenuItem, _
          mnuEdit As MenuItem
    Private bAlreadyDisplayed As Boolean = False
    ''' <summary>
    ''' List that the context menu actions work on, set from the sender's Tag by List_MouseDown or
    ''' List_DoubleClick.
    ''' </summary>
    Private RightClickedList As ContactGenerateDocumentList

    ''' <summary>
    ''' Runs on every view or layout load, so it resets Lists before rescanning; lists from an
    ''' earlier view are not kept.
    ''' </summary>
    Public Sub LaunchIt(ByVal ACTAPPL As ActApplication)

        ACTAPP = ACTAPPL
        If CurrentStatus = CheckStatus.Status.NotChecked Then CurrentStatus = CheckStatus.GetStatus

        ReDim Lists(0)
        ' CType throws if CurrentView is not a Control; the callers in Plugin catch and ignore
        ' that.
        Dim ctrlCurrentView As Control = CType(ACTAPP.CurrentView, Control)
        If Not ctrlCurrentView Is Nothing Then
            ScanContainer(ctrlCurrentView)
        End If

        ' CreateSubKey opens the key, or creates it if it is missing.
        Key = Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
        cTemplatesPath = Key.GetValue("TemplatesPath")
        Key.Close()

        'Load the lists
        LoadLists()

    End Sub

    ''' <summary>
    ''' Depth-first walk: only leaf controls are checked, and a control with children is searched
    ''' instead of checked.
    ''' </summary>
    Private Sub ScanContainer(ByVal Container As Control)
        For Each ctrlCurrentControl As Control In Container.Controls
            If ctrlCurrentControl.Controls.Count = 0 Then
                CheckControl(ctrlCurrentControl)
            Else
                'Loop recursively through that control's child-controls
                ScanContainer(ctrlCurrentControl)
            End If
        Next

    End Sub

    Private Sub CheckControl(ByVal control As Control)
        If TypeOf control Is Fenmelix.Contact_GenerateDocument.CustomComponent.ContactGenerateDocument Then
            'We found one of our components, so we need to explicitly add a call to our code on the
            'Click event of the component in VB - add it to the Click event handler here
            With CType(control, Fenmelix.Contact_GenerateDocument.CustomComponent.ContactGenerateDocument)
                ' Removing before adding keeps repeated scans of the same view from attaching the
                ' handler twice.
                RemoveHandler .Click, AddressOf Button_Click
                AddHandler .Click, AddressOf Button_Click
            End With
        ElseIf TypeOf control Is ContactGenerateDocumentList Then
            ' The first list fills the empty slot 0, and each later list grows the array by one;
            ' the third list found gets index and Tag 2.
            If Lists(0) Is Nothing Then
                ReDim Lists(0)
                Lists(0) = CType(control, ContactGenerateDocumentList)
                Lists(0).Tag = 0
            Else
                ReDim Preserve Lists(Lists.GetUpperBound(0) + 1)
                Lists(Lists.GetUpperBound(0)) = CType(control, ContactGenerateDocumentList)
                Lists(Lists.GetUpperBound(0)).Tag = Lists.GetUpperBound(0)
            End If
            Lists(Lists.GetUpperBound(0)) = CType(control, ContactGenerateDocumentList)
            With Lists(Lists.GetUpperBound(0))
                ' With ValueMember and DisplayMember both "Template", a list shows and returns
                ' each template's path.
                .ValueMember = "Template"
                RemoveHandler .DoubleClick, AddressOf List_DoubleClick
                AddHandler .DoubleClick, AddressOf List_DoubleClick
                RemoveHandler .MouseDown, AddressOf List_MouseDown
                AddHandler .MouseDown, AddressOf List_MouseDown
            End With

            'Build the context menu
            If Not ContextMenu1 Is Nothing Then ContextMenu1.Dispose()
            ContextMenu1 = New ContextMenu
            mnuRun = New MenuItem()
            mnuSep = New MenuItem()
            mnuAbout = New MenuItem()
            mnuEdit = New MenuItem()

            mnuRun.Text = "Run"
            mnuSep.Text = "-"
            mnuAbout.Text = "About..."
            mnuEdit.Text = "Edit"
            ContextMenu1.MenuItems.AddRange(New MenuItem() {mnuRun, mnuEdit, mnuSep, mnuAbout})
            RemoveHandler mnuRun.Click, AddressOf List_DoubleClick
            ' Run reuses the double-click handler; with a menu item as sender, that handler acts
            ' on RightClickedList.
            AddHandler mnuRun.Click, AddressOf List_DoubleClick
            RemoveHandler mnuEdit.Click, AddressOf EditTemplate
            AddHandler mnuEdit.Click, AddressOf EditTemplate
            RemoveHandler mnuAbout.Click, AddressOf Register
            AddHandler mnuAbout.Click, AddressOf Register

        End If
    End Sub

    ''' <summary>
    ''' Refills every stored list from its Templates collection, skipping null entries and entries
    ''' with an empty Template path.
    ''' </summary>
    Private Sub LoadLists()
        Dim i As Int32
        Dim j As Int32
        Dim Template As Template
        ' No list was found in the view; this also avoids touching menu items that were never
        ' created.
        If Lists(0) Is Nothing Then Exit Sub
        For j = 0 To Lists.GetUpperBound(0)
            Lists(j).Items.Clear()
            For i = 0 To Lists(j).Templates.Count - 1
                If Not Lists(j).Templates(i) Is Nothing Then
                    Template = CType(Lists(j).Templates(i), Template)
                    If Not Template.Template = String.Empty Then
                        Lists(j).Items.Add(Lists(j).Templates(i))
                    End If
                End If
            Next i
            Lists(j).DisplayMember = "Template"
            ' All lists share one set of menu items, so their state after the loop follows the
            ' last list's selection.
            RefreshMenus(Lists(j))
        Next
    End Sub
    ''' <summary>
    ''' Enables Run and Edit only when the given list has at least one item selected.
    ''' </summary>
    Private Sub RefreshMenus(ByVal List As ContactGenerateDocumentList)
        mnuEdit.Enabled = List.SelectedItems.Count > 0
        mnuRun.Enabled = List.SelectedItems.Count > 0
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'Handle user clicking one of our components
        If Not CurrentStatus = CheckStatus.Status.NotOK OrElse DisplayNag() Then
            ' Late-bound read of the button's Template property.
            Dim File As String = sender.Template
            If File Is Nothing Then
                MessageBox.Show("There is no template associated with this button!", cAppName, MessageBoxButtons.OK)
            Else
                'Once read from the button, we still need to get the current username
                Dim sCn As String = ACTAPP.ActFramework.CurrentUser.UserLogOn
                File = File.Replace("[User]", sCn)
                Dim templateFile As New System.IO.FileInfo(File)
                If Not templateFile.Exists Then
                    MessageBox.Show("Cannot find template." & vbCr & templateFile.FullName)
                Else
                    ' Unlike the list actions, a button path is used only as given, with no
                    ' fallback to cTemplatesPath.
                    ACTAPP.UICorrespondenceManager.WriteOther(File)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles right clicks only: updates Run and Edit for this list, records it as
    ''' RightClickedList, then opens the shared menu at the click point.
    ''' </summary>
    Private Sub List_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            RefreshMenus(CType(sender, ContactGenerateDocumentList))
            If TypeOf sender Is ContactGenerateDocumentList Then
                If IsNumeric(sender.tag) Then
                    Try
                        ' A Tag outside the array raises an exception that is ignored, leaving the
                        ' previous RightClickedList in place.
                        RightClickedList = Lists(sender.tag)
                    Catch ex As Exception
                        'Tag is out of boundaries
                    End Try
                Else
                    RightClickedList = Nothing
                End If
            Else
                RightClickedList = Nothing
            End If
            ContextMenu1.Show(CType(sender, Control), New Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Handles both a list double-click and the Run menu item; for a menu item the sender is not a
    ''' list, so the list recorded by List_MouseDown is used.
    ''' </summary>
    Private Sub List_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is ContactGenerateDocumentList Then
            If IsNumeric(sender.tag) Then
                Try
                    RightClickedList = Lists(sender.tag)
                Catch ex As Exception
                    'Tag is out of boundaries
                End Try
            Else
                RightClickedList = Nothing
            End If
        End If
        If Not RightClickedList Is Nothing Then
            With RightClickedList
                ' When the status is NotOK and the trial dialog is declined, nothing is opened.
                If CurrentStatus = CheckStatus.Status.NotOK AndAlso Not DisplayNag() Then
                    'Do nothing
                Else
                    Dim templateFile As System.IO.FileInfo, sFileName As String
                    If .SelectedItems.Count > 0 Then
                        ' Each selected template is written as its own document, one after
                        ' another.
                        For i As Int32 = 0 To .SelectedItems.Count - 1
                            Dim Template As Template = CType(.SelectedItems(i), Template)
                            If Not Template Is Nothing Then
                                sFileName = Template.Template
                            End If
                            If Not sFileName = String.Empty Then

                                'Open the windows file
                                templateFile = New FileInfo(sFileName)
                                If templateFile.Exists Then
                                    ACTAPP.UICorrespondenceManager.WriteOther(templateFile.FullName)
                                    'Try to build a filename from the templates Path
                                Else
                                    ' Fallback: "Letter.tpl" with templates path "D:\Tpl" is
                                    ' looked up as "D:\Tpl\Letter.tpl".
                                    templateFile = New FileInfo(cTemplatesPath & "\" & sFileName)
                                    If templateFile.Exists Then
                                        ACTAPP.UICorrespondenceManager.WriteOther(templateFile.FullName)
                                    Else
                                        MessageBox.Show("Cannot find template." & vbCr & sFileName)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Edit menu action: resolves each selected template like List_DoubleClick, but opens it for
    ''' editing; any exception is ignored.
    ''' </summary>
    Private Sub EditTemplate(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Int32
        Try
            If Not RightClickedList Is Nothing Then
                With RightClickedList
                    If CurrentStatus = CheckStatus.Status.NotOK Then
                        If Not DisplayNag() Then
                            Return
                        End If
                    End If

                    If .SelectedItems.Count > 0 Then
                        For i = 0 To .SelectedItems.Count - 1
                            Dim Template As Template = CType(.SelectedItems(i), Template)
                            Dim sTempFile As String
                            If Not Template Is Nothing Then
                                sTempFile = Template.Template
                            End If
                            If Not sTempFile = String.Empty Then
                                'Open the windows file
                                Dim templateFile As New System.IO.FileInfo(sTempFile)
                                If templateFile.Exists Then
                                    ACTAPP.UICorrespondenceManager.EditTemplate(templateFile.FullName)
                                Else
                                    templateFile = New FileInfo(cTemplatesPath & "\" & sTempFile)
                                    If templateFile.Exists Then
                                        ACTAPP.UICorrespondenceManager.EditTemplate(templateFile.FullName)
                                    Else
                                        MessageBox.Show("Cannot find template." & vbCr & sTempFile)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' About menu action: shows the about form in serial mode when clsLanlerex reports a serial
    ''' registration, otherwise in registration-code mode with the remaining trial days.
    ''' </summary>
    Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
        If CurrentStatus = CheckStatus.Status.NotChecked Then CurrentStatus = CheckStatus.GetStatus
        Dim frmAbout As FormAboutReg
        Dim nDaysLeft As Int32

        If clsLanlerex.isRegBySerial() Then
            'the software is already registered with the new serial way
            frmAbout = New FormAboutReg(cAppName, cAppVersion, clsLanlerex.SerialNumber(cPluginKey))
            frmAbout.ShowDialog()
        Else

            ' This local hides the module-level bRegistered, so that field is not changed here.
            Dim bRegistered As Boolean = ExpReg.Registered
            bAlreadyDisplayed = True
            If Not bRegistered Then
                Lock = New clsLock(cAppName, cSoftwareCode)
                ' Set only when unregistered; for a registered copy nDaysLeft stays 0.
                nDaysLeft = cTrialDays - Lock.UsedDays
            End If
            frmAbout = New FormAboutReg(cAppName, cAppVersion, ExpReg, nDaysLeft, CurrentStatus)
            If frmAbout.ShowDialog = DialogResult.OK Then
                ' Only a copy that was unregistered before the dialog is checked: a code now
                ' accepted is stored under cAppKey\Registration, with the username as the value
                ' name; otherwise the entered code is cleared.
                If Not bRegistered Then
                    If ExpReg.Registered Then
                        MessageBox.Show("Congratulations. You are now fully registered." & vbCrLf & "Please restart ACT! and enjoy your newly registered add-on!")
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")

                        Key.SetValue(ExpReg.Username, ExpReg.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ExpReg.RegCode = ""
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the trial dialog modally and returns True only for an OK result; every action calls it
    ''' as a gate when the status is NotOK.
    ''' </summary>
    Private Function DisplayNag() As Boolean

        Dim FrmTrial As New FormTrial(ExpReg, cAppName, cSoftwareCode, cTrialDays, cAppKey)
        Return (FrmTrial.ShowDialog() = DialogResult.OK)

    End Function

End Module
