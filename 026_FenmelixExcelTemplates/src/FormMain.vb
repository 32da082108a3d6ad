' Drives a template-based spreadsheet workflow from one form: the user picks a template file,
' chooses whether to open the result and whether to attach it or update the contact, and can pick
' an auto-number sequence from an INI file. Settings are read from and written to per-user
' registry subkeys under cAppKey through the shared Key variable, which each block reopens before
' use. A run goes btnOK_Click → Initiate_Process → Rename_and_Launch, which copies the template to
' the temp folder and hands it to Launch_Excel. Unattended follows the same path from a
' command-line argument and then calls KillExcel. Menu handlers cover creating and editing
' templates, preferences, registration, updates and help.
Imports System.IO
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports Fenmelix.Act.Monitor
Imports Fenmelix.Act.Controls
Imports System.Text
Imports Act.Framework.Contacts
Imports Act.Framework.Opportunities

Public Class FormMain

    Public cColumnWithCombo As Integer = 1
    Private lvItem As ListViewItem
    Private colHeader As ColumnHeader
    Private bChanged As Boolean = False
    Private sRefFieldName As String

    Private ContactLayouts() As Global.Act.UI.LayoutDesigner.LayoutFileInfo
    Private CompanyLayouts() As Global.Act.UI.LayoutDesigner.LayoutFileInfo
    Private GroupLayouts() As Global.Act.UI.LayoutDesigner.LayoutFileInfo
    Private bFromTray As Boolean
    Private sOriginalCompanyRefField As String
    Private sOriginalContactRefField As String
    ''' <summary>
    ''' Filled by Unattended with the IDs returned by GetOpenExcelIDs before the launch, and later
    ''' passed to KillExcel.
    ''' </summary>
    Private sOpenProcessIDs As String

    Private sOriginalGroupRefField As String
    ''' <summary>
    ''' Form heights in pixels for the expanded and collapsed layouts. btnMore_Click works out the
    ''' current state by comparing Me.Height with cExpandedHeight, so the two values must stay
    ''' different.
    ''' </summary>
    Private Const cExpandedHeight As Integer = 367
    Private Const cCollapsedHeight As Integer = 272
    ''' <summary>
    ''' Cleared at the start of each Rename_and_Launch call.
    ''' </summary>
    Private bComingFromLaunchExcel As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Restores the last session from the registry in this order: the open, attach and update
    ''' choices and the last template from the Application subkey, the template folder from
    ''' Preferences, then the auto-number list and the expanded or collapsed layout. Registry flags
    ''' are stored as the strings "1" and "0".
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim sTemp As String

        ' The QIM version keeps the More button and sets its own title. Any other version hides
        ' the button and collapses the form.
        If Plugin.Version = VersionType.QIM Then
            Me.Text = "Excel Templates w/ Quote/Invoice Maker"
        Else
            btnMore.Visible = False
            Me.Height = cCollapsedHeight
        End If

        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")

        ' The two checkboxes are restored only when "do not open" was saved. btnOK_Click writes
        ' "0" for both whenever "open" is chosen, so nothing is lost.
        If Key.GetValue("rbOpen", "1") = "1" Then
            rbOpen.Checked = True
        Else
            rbDoNotOpen.Checked = True

            If Key.GetValue("chkAttach", "0") = "1" Then
                chkAttach.Checked = True
            Else
                chkAttach.Checked = False
            End If

            If Key.GetValue("chkBi", "0") = "1" Then
                chkBi.Checked = True
            Else
                chkBi.Checked = False
            End If
        End If


        txtTemplate.Text = Key.GetValue("LastTemplateUsed", "")

        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Preferences")
        ' Without a saved preference, templates are looked for under
        ' StartupPath\Plugins\Fenmelix\<cAppName>\Templates.
        sDefaultTemplateLocation = Key.GetValue("DefaultTemplateLocation", Application.StartupPath & "\Plugins\Fenmelix\" & cAppName & "\Templates")

        ' The INI file that lists the auto-number sequences sits in the template folder, so it
        ' must be reloaded whenever that folder changes, as mnuPreferences_Click does.
        iniAutoNumber = New IniReader(sDefaultTemplateLocation & "\Autonumbers.ini")

        ' The ET version has no auto-number feature, so its group box and menu are hidden and the
        ' saved number is not read.
        If Plugin.Version = VersionType.ET Then
            gbAutoNumber.Visible = False
            mnuAutoNumbers.Visible = False
            Me.Height = cCollapsedHeight
        Else

            'Load saved autonumber
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
            sTemp = Key.GetValue("LastAutoNumber")

            'Populate autonumber list
            Populate_AutoNumberList(sTemp)
        End If


        ' This runs after the version checks, so the saved ButtonMore value sets the final height,
        ' button caption and group-box visibility. "0" or no value gives the expanded layout; "1"
        ' gives the collapsed one.
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        'Set position and
        If Key.GetValue("ButtonMore", "0") = "0" Then
            Me.Height = cExpandedHeight
            btnMore.Text = "Less"
            gbAutoNumber.Visible = True
        Else
            Me.Height = cCollapsedHeight
            btnMore.Text = "More"
            gbAutoNumber.Visible = False
        End If

        ' The order menu is shown only while ExpReg reports the product as unregistered.
        mnuOrder.Visible = Not (ExpReg.Registered())

    End Sub

    ''' <summary>
    ''' Fills the combo with the INI section names, selects the one equal to DefaultItem or else
    ''' index 0, and shows that section's "Next" value.
    ''' </summary>
    Private Sub Populate_AutoNumberList(ByVal DefaultItem As String)
        'Populate autonumber list
        Dim i As Integer
        Dim asNames As ArrayList

        ' Clearing first keeps repeated calls from duplicating entries.
        cboAutoNumber.Items.Clear()
        asNames = iniAutoNumber.GetSectionNames
        For i = 0 To asNames.Count - 1
            cboAutoNumber.Items.Add(asNames(i))
        Next i

        'Set combo last selected value
        If cboAutoNumber.Items.Count > 0 Then
            For i = 0 To cboAutoNumber.Items.Count - 1
                If CType(cboAutoNumber.Items(i), String) = DefaultItem Then
                    cboAutoNumber.SelectedIndex = i
                    Exit For
                End If
            Next i
            ' No section matched DefaultItem, so the first sequence is used.
            If cboAutoNumber.SelectedIndex = -1 Then
                cboAutoNumber.SelectedIndex = 0
            End If
        End If
        ' Setting SelectedIndex above also raises cboAutoNumber_SelectedIndexChanged, which fills
        ' this box the same way. This line keeps the box in step even when no selection event
        ' fires.
        txtReplacementNumber.Text = iniAutoNumber.ReadString(cboAutoNumber.Text, "Next")
    End Sub

    ''' <summary>
    ''' Starts a run with the template path and the two checkbox states from the form.
    ''' </summary>
    Private Function Initiate_Process() As Boolean
        'Initiate the whole of Excel template process
        Return Rename_and_Launch(txtTemplate.Text, chkAttach.Checked, chkBi.Checked)
    End Function

    ''' <summary>
    ''' Makes a temp copy of the template with a cleaned name and an .XLS extension, then returns
    ''' whatever Launch_Excel returns. A failed copy shows an error and returns False. Example:
    ''' TemplateName C:\T\Quote.xbt gives Name Quote.xbt and Extension .xbt. The stem Quote goes
    ''' through RemoveIllegalCharacters, and the copy is written to sWinTmpDir &amp; &lt;cleaned
    ''' stem&gt; &amp; .XLS.
    ''' </summary>
    Private Function Rename_and_Launch(ByVal TemplateName As String, ByVal AttachFile As Boolean, ByVal UpdateContact As Boolean) As Boolean
        'Copy template to temp directory
        Dim sTemplateName As String
        Dim sDocName As String
        Dim sExtension As String

        Me.Cursor = Cursors.WaitCursor

        bComingFromLaunchExcel = False
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Preferences")

        Dim xlsDocs As New FileInfo(TemplateName)

        sDocName = xlsDocs.Name
        sExtension = xlsDocs.Extension
        ' Only the part before the extension is cleaned, so the extension itself is kept as it
        ' was.
        sDocName = RemoveIllegalCharacters(If(sExtension = "", xlsDocs.Name, xlsDocs.Name.Replace(sExtension, ""))) & sExtension
        ' The renamed FileInfo only supplies the new name; the copy below still reads from the
        ' original TemplateName.
        xlsDocs = New FileInfo(xlsDocs.FullName.Replace(xlsDocs.Name, sDocName))

        If sExtension <> String.Empty Then
            sTemplateName = sWinTmpDir & xlsDocs.Name.Replace(sExtension, ".XLS")
        Else
            sTemplateName = sWinTmpDir & ".XLS"
        End If

        Try
            ' Overwrite is True, so a copy left from an earlier run with the same name is
            ' replaced.
            File.Copy(TemplateName, sTemplateName, True)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Unable to create the temporary file: " & vbCr & sTemplateName & vbCr & "From: " & TemplateName, cAppName, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        ' The auto-number choice comes from the form: rbIncrement, the selected sequence and the
        ' typed replacement number.
        Return Launch_Excel(Me, sTemplateName, False, AttachFile, UpdateContact, rbIncrement.Checked, cboAutoNumber.SelectedItem, txtReplacementNumber.Text)

    End Function

    ''' <summary>
    ''' Runs a template without the form. The argument may carry a trailing option after \/:
    ''' NOTRANSFER turns off the contact update and NOATTACH turns off attaching. Both are on
    ''' otherwise, and only one option is read. A ? in the path stands for a space. Example:
    ''' /C:\T\My?Quote.xbt\/NOATTACH becomes C:\T\My Quote.xbt with bAttach False and bUpdateContact
    ''' True.
    ''' </summary>
    Public Sub Unattended(ByVal sPath As String)
        'This is where it comes if the program runs in unattended mode (with the "/" argument)
        Dim nPos As Integer
        Dim sOption As String
        Dim bAttach As Boolean = True
        Dim bUpdateContact As Boolean = True
        Dim sExcelProcessNumber() As String

        If sPath.Substring(0, 1) = "/" Then sPath = sPath.Substring(1)
        nPos = sPath.IndexOf("\/")
        If nPos <> -1 Then
            ' nPos + 2 skips the two characters of the \/ separator, and the option match ignores
            ' case.
            sOption = sPath.Substring(nPos + 2)
            If sOption.ToUpper = "NOTRANSFER" Then
                bUpdateContact = False
            ElseIf sOption.ToUpper = "NOATTACH" Then
                bAttach = False
            End If
            sPath = sPath.Substring(0, nPos)
        End If

        sPath = sPath.Replace("?", " ")
        fFileInfo = New FileInfo(sPath)
        If Not fFileInfo.Exists Then
            MessageBox.Show("Invalid template path specified: " & vbCr & sPath)
            Exit Sub
        End If

        'All seems fine with the specified template: we proceed
        Key = Registry.CurrentUser.CreateSubKey(cSettingsPathForExcel)
        Key.SetValue("AutoCloseExcel", "True")

        'Get a list of all Excel processes running before we run our routine
        sOpenProcessIDs = GetOpenExcelIDs()

        Rename_and_Launch(sPath, bAttach, bUpdateContact)

        'Pause before we kill Excel
        System.Threading.Thread.Sleep(5000)

        ' KillExcel runs only after a fixed five-second pause. Any exception it throws is
        ' swallowed, so Unattended returns without a message.
        Try
            KillExcel(sOpenProcessIDs)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Copies the master template from cAppPath to Document.XBT in the temp folder, overwriting any
    ''' earlier copy. It then opens that copy through Launch_Excel with no attach, update or
    ''' auto-number, and closes the form. Without the master file, only an error is shown.
    ''' </summary>
    Private Sub mnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click

        Dim sTemplateName As String

        'Copy template to temp directory
        sTemplateName = sWinTmpDir & "Document.XBT"
        fFileInfo = New FileInfo(cAppPath & "\Master_Excel_Template.XLS")
        If fFileInfo.Exists Then
            File.Copy(fFileInfo.FullName, sTemplateName, True)

            'Open template in Excel
            Launch_Excel(Me, sTemplateName, True, False, False, False, Nothing, Nothing)
            Me.Close()
        Else
            MessageBox.Show("Unable to locate the Master_Excel_Template.xls file", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick an existing .XBT template and opens that file in place, without the temp
    ''' copy that Rename_and_Launch makes. The DefaultDocumentLocation setting, read with
    ''' GetSetting, must name an existing folder; an empty or missing one stops with an error before
    ''' launching.
    ''' </summary>
    Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click

        Dim sFilePath As String
        Dim NewDir As DirectoryInfo

        With OpenDlg
            .InitialDirectory = sDefaultTemplateLocation
            .CheckFileExists = True
            .Filter = "Excel templates for ACT! (*.XBT)|*.XBT"

            If .ShowDialog() = DialogResult.OK Then
                'OK, check default location if it exists
                sFilePath = GetSetting("ExcelTemplates", "Settings", "DefaultDocumentLocation", "")
                If sFilePath <> "" Then
                    NewDir = New DirectoryInfo(sFilePath)
                    If Not NewDir.Exists Then
                        MessageBox.Show("The Default Document Location folder as set under Options>Preferences is not valid." & vbCr & _
                                        "Please specify a valid folder before continuing.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                Else
                    MessageBox.Show("The Default Document Location folder as set under Options>Preferences is not valid." & vbCr & _
                                    "Please specify a valid folder before continuing.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub

                End If

                Launch_Excel(Me, .FileName, True, False, False, False, Nothing, Nothing)

                Me.Close()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Only fills txtTemplate; the path is checked again in btnOK_Click.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        With OpenDlg
            .InitialDirectory = sDefaultTemplateLocation
            .CheckFileExists = True
            .Filter = "Excel templates for ACT! (*.XBT)|*.XBT"

            If .ShowDialog() = DialogResult.OK Then
                txtTemplate.Text = .FileName
            End If
        End With

    End Sub

    ''' <summary>
    ''' The combo is rebuilt after the dialog closes so it reflects the INI sections as they now
    ''' stand.
    ''' </summary>
    Private Sub mnuAutoNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoNumbers.Click
        Dim frmList As New frmAutoNumbersList
        frmList.ShowDialog()

        Populate_AutoNumberList(Nothing)
    End Sub

    ''' <summary>
    ''' Validates the choices, saves them, checks the folder and template, then starts the run.
    ''' Settings are written before the folder and template checks, so they persist even when the
    ''' run is stopped there.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim sFilePath As String = GetSetting("ExcelTemplates", "Settings", "DefaultDocumentLocation", "")
        Dim NewDir As DirectoryInfo

        If rbDoNotOpen.Checked Then
            ' A run that would neither open the document, attach it nor update the contact is
            ' refused.
            If Not chkBi.Checked And Not chkAttach.Checked Then
                MessageBox.Show("Since you chose not to open the document in Excel, you need to check at least one of the checkboxes.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")

        If rbOpen.Checked Then
            Key.SetValue("rbOpen", "1")
            Key.SetValue("chkAttach", "0")
            Key.SetValue("chkBi", "0")
        Else
            Key.SetValue("rbOpen", "0")
            If chkAttach.Checked Then
                Key.SetValue("chkAttach", "1")
            Else
                Key.SetValue("chkAttach", "0")
            End If
            If chkBi.Checked Then
                Key.SetValue("chkBi", "1")
            Else
                Key.SetValue("chkBi", "0")
            End If
        End If

        Key.SetValue("LastTemplateUsed", txtTemplate.Text)

        'Set position
        If btnMore.Text = "More" Then
            Key.SetValue("ButtonMore", "1")
        Else
            Key.SetValue("ButtonMore", "0")
        End If


        'OK, check default location if it exists
        If sFilePath <> "" Then
            NewDir = New DirectoryInfo(sFilePath)
            If Not NewDir.Exists Then
                MessageBox.Show("Please check the Default Document Location folder as set under Options>Preferences: it is not valid." & vbCr & _
                                "Please specify a valid folder before continuing.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                mnuPreferences_Click(Nothing, Nothing)
                Exit Sub
            End If

        Else
            MessageBox.Show("Please check the Default Document Location folder as set under Options>Preferences: it is not valid." & vbCr & _
                            "Please specify a valid folder before continuing.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            mnuPreferences_Click(Nothing, Nothing)
            Exit Sub

        End If

        ' The template path is checked only here; Rename_and_Launch copies from it without its own
        ' check.
        fFileInfo = New FileInfo(txtTemplate.Text)
        If Not fFileInfo.Exists Then
            MessageBox.Show("Cannot locate the specified template!", "Invalid File Specified", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If


        If Initiate_Process() Then
            Me.Cursor = Cursors.Default
            ' When the result is attached or transferred, the form is hidden instead of closed and
            ' Timer1 starts with a 3000 ms interval. The last auto-number is saved only on this
            ' path.
            If chkAttach.Checked OrElse chkBi.Checked Then 'Time delay if the file will be attached
                Me.Visible = False
                Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
                Key.SetValue("LastAutoNumber", cboAutoNumber.Text)

                ' Both global exception handlers are detached before the timer starts, so later
                ' exceptions no longer reach UnhandledException or GlobalExceptionControl.
                RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
                RemoveHandler System.Windows.Forms.Application.ThreadException, AddressOf GlobalExceptionControl

                Timer1.Interval = 3000
                Timer1.Enabled = True
            Else
                Me.Close()
            End If
        Else
            ' On failure the form stays open so the user can change the template or settings.
            Me.Cursor = Cursors.Default
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' bAlreadyRegistered is captured before the dialog is shown. When unregistered and the dialog
    ''' returns 1, a 17-character code is tried against ExpRegQIM and any other length against
    ''' ExpRegET. When already registered, the ET version tries ExpRegQIM for codes not 13
    ''' characters long, and the other version tries ExpRegET for codes not 17 long. A valid code is
    ''' saved under the Registration subkey as a value named after the user name.
    ''' </summary>
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim ExpRegSwitch As FenmelixRegistrationInfo
        Dim bAlreadyRegistered As Boolean
        bAlreadyRegistered = Plugin.ExpReg.Registered

        Dim AboutBox As FormAboutReg = New FormAboutReg(Plugin.Version, cAppVersion, ExpReg) 'Display registration info
        AboutBox.ShowDialog()

        If Not bAlreadyRegistered Then 'Try registering the second plugin if not already registered
            If AboutBox.DialogResult = 1 Then
                If ExpReg.RegCode.Length = 17 Then
                    ExpRegQIM.Username = ExpReg.Username
                    ExpRegQIM.RegCode = ExpReg.RegCode
                    ExpRegSwitch = ExpRegQIM
                    If ExpRegSwitch.Registered Then 'Try an AL key on the PL
                        MessageBox.Show("Congratulations. You have now registered Excel Templates w/ Quote/Invoice Maker." & vbCrLf & "Please restart the program and enjoy it!")
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                        Key.SetValue(ExpRegSwitch.Username, ExpRegSwitch.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Else
                    ExpRegET.Username = ExpReg.Username
                    ExpRegET.RegCode = ExpReg.RegCode
                    ExpRegSwitch = ExpRegET
                    If ExpRegSwitch.Registered Then 'Try an AL key on the PL
                        MessageBox.Show("Congratulations. You have now registered Excel Templates for ACT!." & vbCrLf & "Please restart the program and enjoy it!")
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                        Key.SetValue(ExpRegSwitch.Username, ExpRegSwitch.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
        Else

            If Plugin.Version = VersionType.ET Then
                If Not ExpReg.RegCode.Length = 13 Then
                    ExpRegQIM.Username = ExpReg.Username
                    ExpRegQIM.RegCode = ExpReg.RegCode
                    ExpRegSwitch = ExpRegQIM
                    If ExpRegSwitch.Registered Then 'Try an AL key on the PL
                        MessageBox.Show("Congratulations. You have now registered Excel Templates w/ Quote/Invoice Maker." & vbCrLf & "Please restart the program and enjoy it!")
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                        Key.SetValue(ExpRegSwitch.Username, ExpRegSwitch.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            Else
                If Not ExpReg.RegCode.Length = 17 Then
                    ExpRegET.Username = ExpReg.Username
                    ExpRegET.RegCode = ExpReg.RegCode
                    ExpRegSwitch = ExpRegET
                    If ExpRegSwitch.Registered Then 'Try an AL key on the PL
                        MessageBox.Show("Congratulations. You have now registered Excel Templates for ACT!." & vbCrLf & "Please restart the program and enjoy it!")
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
                        Key.SetValue(ExpRegSwitch.Username, ExpRegSwitch.RegCode)
                    Else
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the field-mapping dialog modally, passing the form icon and cAppKey.
    ''' </summary>
    Private Sub mnuIntegrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmMapFields As FormIntegrate = New FormIntegrate(Me.Icon, cAppKey)
        frmMapFields.ShowDialog()
    End Sub

    ''' <summary>
    ''' After OK, the template folder and the INI file are reloaded from the Preferences subkey. The
    ''' auto-number list is then rebuilt, keeping the current selection if that sequence still
    ''' exists.
    ''' </summary>
    Private Sub mnuPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreferences.Click
        Dim frmPrefs As New frmPreferences
        If frmPrefs.ShowDialog() = DialogResult.OK Then
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Preferences")

            sDefaultTemplateLocation = Key.GetValue("DefaultTemplateLocation", Application.StartupPath & "\Plugins\Fenmelix\" & cAppName & "\Templates")
            iniAutoNumber = New IniReader(sDefaultTemplateLocation & "\Autonumbers.ini")

            Populate_AutoNumberList(cboAutoNumber.Text)
        End If

    End Sub

    ''' <summary>
    ''' Writes a text file listing the current database name and then one line per contact field,
    ''' sorted. It then opens the file with the program associated with its type.
    ''' </summary>
    Private Sub mnuFieldNames_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim saList() As String
        Dim nCount As Integer
        Dim FileOrder As String = cAppPath & "\\DatabaseFields.txt"
        Dim Writer As New StreamWriter(FileOrder, False, Encoding.Default)
        Dim ContactDescriptors() As ContactFieldDescriptor
        Dim ContactDescriptor As ContactFieldDescriptor
        Dim OpportunityDescriptors() As OpportunityFieldDescriptor
        Dim OpportunityDescriptor As OpportunityFieldDescriptor


        Writer.WriteLine("Database: " & ACTAPP.ActFramework.CurrentDatabase.ToString)
        Writer.WriteLine("=========================")
        Try
            ContactDescriptors = ACTAPP.ActFramework.Contacts.GetContactFieldDescriptors
        Catch ex As Exception
            MessageBox.Show("Unable to retrieve the contact field descriptors.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' GetUpperBound gives the last index, so saList has one slot per descriptor. An empty
        ' descriptor array gives an upper bound of -1, an empty list and no loop passes.
        ReDim saList(ContactDescriptors.GetUpperBound(0))

        For nCount = 0 To ContactDescriptors.GetUpperBound(0)
            ContactDescriptor = ContactDescriptors(nCount)
            ' Each line is the descriptor text, two tabs, then Table.Column. Since the descriptor
            ' text comes first, Array.Sort orders the file by it.
            saList(nCount) = ContactDescriptor.ToString & vbTab & vbTab & ContactDescriptor.TableName & "." & ContactDescriptor.ColumnName
        Next

        Array.Sort(saList)

        For nCount = 0 To saList.GetUpperBound(0)
            Writer.WriteLine(saList(nCount))
        Next

        ' The writer is flushed and closed before Process.Start, so the opened file holds every
        ' line.
        Writer.Flush()
        Writer.Close()

        Process.Start(FileOrder)

    End Sub

    ''' <summary>
    ''' Opens the PDF manual in cAppPath with its associated viewer. Any failure shows one message
    ''' covering both a missing viewer and a missing file.
    ''' </summary>
    Private Sub mnuOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineHelp.Click
        Try
            Process.Start(cAppPath & "\Manual_ExcelTemplates2006.pdf")
        Catch ex As Exception
            MessageBox.Show("Either you don't have Acrobat Reader installed on your machine or thee User's manual is missing.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The replacement number can be edited only while the no-increment option is selected.
    ''' </summary>
    Private Sub rbNoIncrement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbNoIncrement.CheckedChanged
        txtReplacementNumber.Enabled = rbNoIncrement.Checked
    End Sub

    ''' <summary>
    ''' Lets through digits and control keys such as Backspace; every other typed character is
    ''' discarded by setting Handled.
    ''' </summary>
    Private Sub txtReplacementNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtReplacementNumber.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the "Next" value stored in the chosen sequence's INI section.
    ''' </summary>
    Private Sub cboAutoNumber_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAutoNumber.SelectedIndexChanged
        txtReplacementNumber.Text = iniAutoNumber.ReadString(cboAutoNumber.Text, "Next")
    End Sub

    ''' <summary>
    ''' Toggles between the two heights and saves the new state at once, using the same flag as
    ''' btnOK_Click: "1" for collapsed, "0" for expanded. Any height other than cExpandedHeight is
    ''' treated as collapsed.
    ''' </summary>
    Private Sub btnMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMore.Click
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        If Me.Height = cExpandedHeight Then
            Me.Height = cCollapsedHeight
            btnMore.Text = "More"
            gbAutoNumber.Visible = False
            Key.SetValue("ButtonMore", "1")
        Else
            Me.Height = cExpandedHeight
            btnMore.Text = "Less"
            gbAutoNumber.Visible = True
            Key.SetValue("ButtonMore", "0")
        End If
    End Sub

    ''' <summary>
    ''' Asks clsUpdate for the status of this product, identified by a per-version product code and
    ''' label. Error and up-to-date results show a message. An obsolete result offers to open
    ''' DownloadURL in a prompt titled with MostRecentVersion.
    ''' </summary>
    Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
        Dim sProductName As String, sProductLabel As String

        Dim UpdateInfo As clsUpdate
        Dim eUpdateStatus As clsUpdate.UpdateStatus

        Select Case Plugin.Version
            Case VersionType.ET
                sProductName = "929"
                sProductLabel = "Excel Templates"
            Case VersionType.QIM
                sProductName = "930"
                sProductLabel = "Excel Templates w/ Quote/Invoice Maker"
        End Select
        UpdateInfo = New clsUpdate(sProductName, "8.0", cAppVersion)
        eUpdateStatus = UpdateInfo.GetUpdateStatus

        Select Case eUpdateStatus
            Case clsUpdate.UpdateStatus.NotFoundError
                MessageBox.Show("Unable to connect to the server. Please check again later.", "Check for update", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Case clsUpdate.UpdateStatus.NotConnectedError
                MessageBox.Show("Unable to connect to the server. Please check that you are connected to the Internet.", "Check for update", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Case clsUpdate.UpdateStatus.UpToDate
                MessageBox.Show("You already have the latest version of " & sProductLabel & ".", "Check for update", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Case clsUpdate.UpdateStatus.Obsolete 'Exactly what we want!
                If MessageBox.Show("There is a newer version of " & sProductLabel & " available from www.fenmelix.com. Do you wish to download it now?" & _
                    vbCr & "(NOTE: You can download and install later)." _
                    , "v. " & UpdateInfo.MostRecentVersion & " is available", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    Call Process.Start(UpdateInfo.DownloadURL)
                End If
        End Select

    End Sub


    Private Sub mnuOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOrder.Click
        ' This local variable hides the fFileInfo used by the other handlers, which this handler
        ' therefore leaves unchanged.
        Dim fFileInfo As FileInfo
        ' When actsolutions.txt exists in cAppPath, the ACT! solutions page for the current
        ' version is opened; otherwise the Fenmelix order page.
        fFileInfo = New FileInfo(cAppPath & "\actsolutions.txt")
        If fFileInfo.Exists Then
            If Plugin.Version = VersionType.ET Then
                Process.Start("http://act.com/products/solutions/company/index.cfm?TYPE=comp&SID=65")

            Else
                Process.Start("http://act.com/products/solutions/company/index.cfm?TYPE=comp&SID=67")
            End If
        Else
            Process.Start("http://www.fenmelix.com/order.php")
        End If
    End Sub

    ''' <summary>
    ''' The checkboxes are enabled only while rbOpen is not checked. sender is read late-bound,
    ''' which requires Option Strict to be off.
    ''' </summary>
    Private Sub rbOpen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOpen.CheckedChanged
        chkAttach.Enabled = Not sender.checked
        chkBi.Enabled = Not sender.checked
    End Sub

    Enum ACTFieldType
        Contact
        Group
        Company
    End Enum
End Class
