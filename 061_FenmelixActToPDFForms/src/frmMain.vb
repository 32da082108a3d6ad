' Lets the user pick a PDF form template, an autonumber and whether the filled document is opened
' or attached, then fills the form from the current ACT record through a Merge operation. On load
' the form restores the last choices from the application settings and builds currentExpoPDF from
' the chosen template. Each settings menu edits that object's stored settings and then rebuilds it
' from cboTemplate.Text. btnOK_Click runs its checks in a fixed order: template text, file
' existence, document folder, loaded template, form presence, field mapping and entity
' compatibility. Only then does it hand currentExpoPDF to Merge. The window width and the
' More/Less state are written back to the settings so they carry over to the next run.
Imports Fenmelix.ActExpo
Imports Syncfusion.Pdf.Parsing
Imports System.IO
Imports Fenmelix.ActExpo.ACTFunctions
Imports Fenmelix.ACTExpo.ApplicationSettings

Public Class frmMain

#Region "Class variables"

    ''' <summary>
    ''' The difference of 92 pixels between the two heights is the room taken by gbAutoNumber, which
    ''' is shown only in the expanded state.
    ''' </summary>
    Private EXPANDED_HEIGHT As Integer = 346
    Private COLLAPSED_HEIGHT As Integer = 254
    ''' <summary>
    ''' The main entity type of the ACT view at load time; it keys LAST_TEMPLATE so each entity type
    ''' remembers its own template, and it names the entity in the OK error message.
    ''' </summary>
    Private currentTable As TableType
    ''' <summary>
    ''' Nothing when no template is selected or the last load failed; ActivateFileMenuItems enables
    ''' the template menus only when this is set.
    ''' </summary>
    Friend currentExpoPDF As ExpoPDF
    Friend throughButton As Boolean
    ''' <summary>
    ''' Holds the message of the most recent failed ExpoPDF construction, from load or from
    ''' SetNewSelectedTemplate; it is shown only when OK finds currentExpoPDF to be Nothing.
    ''' </summary>
    Private errorMessageLoadingSelectedPDFAtStartup As String = Nothing

#End Region

#Region "Constructor"
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The width is restored only when a value was stored; FormClosing saves it as a string,
        ' and it is converted back to Integer here.
        If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.MAIN_WITH) <> "" Then
            Width = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.MAIN_WITH)
        End If
    End Sub

#End Region

#Region "Form & form elements events"
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        currentTable = GetMainEntityTypeFromView(Plugin.ACTAPPL)
        ' The label's designer text is used as a format string, and its placeholder receives the
        ' lower-cased entity type name.
        lbAttach.Text = String.Format(lbAttach.Text, GetMainEntityTypeFromView(Plugin.ACTAPPL).ToString.ToLower)
        ' The list is filled only afterwards by PopulateFrequents, so the template named here is
        ' loaded explicitly further down.
        cboTemplate.Text = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(APPSETTINGS.LAST_TEMPLATE(currentTable))
        PopulateFrequents()

        ' Both SaveOperationParametersForFuturePreSelect and btnMore_Click store MORE_BUTTON as a
        ' Boolean.
        If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(APPSETTINGS.MORE_BUTTON) Then
            Me.Height = EXPANDED_HEIGHT
            btnMore.Text = "Less"
            gbAutoNumber.Visible = True
        Else
            Me.Height = COLLAPSED_HEIGHT
            btnMore.Text = "More"
            gbAutoNumber.Visible = False
        End If

        If cboTemplate.Text <> String.Empty Then
            Try
                currentExpoPDF = New ExpoPDF(cboTemplate.Text)
            Catch ex As Exception
                ' A load failure does not stop the form from opening; the message is kept and
                ' reported when the user presses OK.
                errorMessageLoadingSelectedPDFAtStartup = ex.Message
            End Try
        End If

        ' A default autonumber saved with the template takes precedence over the last one used
        ' globally, which OK saves from cboAutoNumber.Text.
        If currentExpoPDF IsNot Nothing AndAlso currentExpoPDF.Settings.SavedSettings.DefaultAutoNumber <> String.Empty Then
            Populate_AutoNumberList(cboAutoNumber, currentExpoPDF.Settings.SavedSettings.DefaultAutoNumber)
        Else
            Dim DEFAULT_NUMBER As String = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(APPSETTINGS.LAST_AUTONUMBER)
            Populate_AutoNumberList(cboAutoNumber, DEFAULT_NUMBER)
        End If

        ' The list can hold entries that are not Autonumber objects, hence the type test; for a
        ' real autonumber the bypass box starts at the number that would be used anyway.
        If cboAutoNumber.SelectedItem IsNot Nothing AndAlso TypeOf (cboAutoNumber.SelectedItem) Is Autonumber Then
            Dim temp As Autonumber = cboAutoNumber.SelectedItem
            txtReplacementNumber.Text = temp.NextNumber
        End If

        ' The order menu is shown only to unregistered users.
        mnuOrderNow.Visible = Not Plugin.ThisAddon.Registration.IsCurrentUserRegistered
        If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(APPSETTINGS.ACTION_OPEN) Then
            rbOpen.Checked = True
        Else
            rbDoNotOpen.Checked = True
        End If

        Dim currentViewType As ACTFunctions.ViewType = GetCurrentViewType(Plugin.ACTAPPL)
        Select Case currentViewType
            Case ACTFunctions.ViewType.Calendar
                ' We cannot attach the document to the current activity even if
                ' this was selected by the user the last time he used this view.
                rbDoNotOpen.Enabled = False
            Case Else
                ' We're in a view where we can select the "Do not open the document" option because the ACT!
                ' db can handle the attachment.
        End Select

        ' Brings the template-specific menus in line with whether the startup load succeeded.
        ActivateFileMenuItems()
    End Sub

    Private Sub PopulateFrequents()
        Me.cboTemplate.Items.Clear()
        Dim files As String = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.FREQUENT_DOCUMENTS)
        If files <> String.Empty Then
            ' FREQUENT_DOCUMENTS holds paths separated by "|". RemoveEmptyEntries drops the
            ' blanks, so "a.pdf||b.pdf|" gives two items.
            Dim filesList() As String = files.Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
            Me.cboTemplate.Items.AddRange(filesList)
        End If
    End Sub

    ''' <summary>
    ''' These four menus all edit currentExpoPDF's settings. The method is called after every
    ''' template change so none of them can open with Nothing.
    ''' </summary>
    Private Sub ActivateFileMenuItems()
        Me.mnuAutoAttach.Enabled = (Me.currentExpoPDF IsNot Nothing)
        Me.mnuAutoNumber.Enabled = (Me.currentExpoPDF IsNot Nothing)
        Me.mnuNamingConvention.Enabled = (Me.currentExpoPDF IsNot Nothing)
        Me.mnuMapFields.Enabled = (Me.currentExpoPDF IsNot Nothing)
    End Sub

    Friend Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        'Do some initial checks to see if all fields are correctly filled in.
        If Trim(Me.cboTemplate.Text) = String.Empty Then
            MessageBox.Show("Please select a PDF Form first!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' A relative path in the combo text is resolved against the process's current directory.
        Dim templateFile As New System.IO.FileInfo(Me.cboTemplate.Text)
        If Not templateFile.Exists Then
            MessageBox.Show("This PDF Form does not seem to exist anymore!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Reset shared variable
        ResetSharedVariables()

        'If everything's allright, we start the procedure.
        SaveOperationParametersForFuturePreSelect()

        'Check if document location is available
        If Not DefaultDocumentLocationExists() Then
            ' DefaultDocumentLocationExists has already opened Preferences; the user must press OK
            ' again after fixing the folder.
            Exit Sub
        End If

        'Trying to save current record (ACT to be in edit mose to prevent error message caused by shared fields in "record locked" layouts)
        Try
            ' By this point the user's choices have already been saved, so they are remembered
            ' even if one of the checks below aborts the run.
            SaveCurrentRecord(Plugin.ACTAPPL)
        Catch ex As Exception
            'Do nothing, there could be a readonly version of this app
        End Try

        ' The template checks run only after the save, so an unusable template is still remembered
        ' as the last one for this entity type.
        If Me.currentExpoPDF Is Nothing Then
            MessageBox.Show("Unable to get the selected PDF form." & vbCrLf & vbCrLf & Me.errorMessageLoadingSelectedPDFAtStartup, _
                    Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Else
            ' Syncfusion leaves Form as Nothing for a PDF without an interactive form, and such a
            ' file has nothing to fill.
            If Me.currentExpoPDF.PdfLoadedDocument.Form Is Nothing Then
                MessageBox.Show("This pdf file is not a form! Please choose another PDF file.", _
                    Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' An empty FieldDictionary means no field mapping has been saved for this template.
            If Me.currentExpoPDF.Settings.FieldDictionary.Count = 0 Then
                MessageBox.Show("The fields of this PDF file have not been mapped. Please go to Settings > Map Fields first.", _
                    Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The entity type is queried from the view again here, while the message names
            ' currentTable, the type captured at load.
            If Not Me.currentExpoPDF.CanBeStartedFrom(ACTFunctions.GetMainEntityTypeFromView(Plugin.ACTAPPL)) Then
                MessageBox.Show("This PDF Form cannot be run from this view because none of its fields is mapped to a " & _
                        currentTable.ToString() & " field!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        Dim op As New Merge(Me.currentExpoPDF)
        op.OpenDocument = Me.rbOpen.Checked

        ' Any selection that is not an Autonumber, including none, means the merge runs without
        ' numbering.
        If TypeOf (Me.cboAutoNumber.SelectedItem) Is Autonumber Then
            op.AutoNumber = CType(Me.cboAutoNumber.SelectedItem, Autonumber)
        Else
            op.AutoNumber = Nothing
        End If
        'Associate a replacement number (if requested) in the object to use
        If Me.rbUseBypassNumber.Checked = True Then
            ' The replacement value is passed only when the bypass option is checked; otherwise an
            ' empty string is passed.
            op.AutoNumberReplacementValue = txtReplacementNumber.Text
        Else
            op.AutoNumberReplacementValue = ""
        End If

        ' When generation fails, the form stays open so the user can change the choices and try
        ' again.
        If op.GenerateDocument Then
            If op.OpenDocument Then
                Try
                    ' Starting the output path opens it with the shell's associated program; a
                    ' failure is ignored because the file has already been generated.
                    Process.Start(op.outputFilename)
                Catch ex As Exception
                    'Do nothing
                End Try
            Else
                Debug.Print("attach it")
                ' The form is hidden before attaching, so the result messages appear without it
                ' and it is closed once they are dismissed.
                Me.Hide()
                'Try to attach
                Dim fatalError As String = Nothing
                ' fatalError is filled with the cause when attaching fails and is shown in the
                ' prompt below.
                If Not op.AttachDocumentToCurrentRecord(op.outputFilename, fatalError) Then
                    If MessageBox.Show("Unable to attach the filled form" & vbCrLf & vbCrLf & "Cause:" & fatalError & vbCrLf & "Do you want to open it?", _
                            Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = System.Windows.Forms.DialogResult.Yes Then
                        Try
                            System.Diagnostics.Process.Start(op.outputFilename)
                        Catch ex As Exception
                            'Do nothing
                        End Try
                    End If
                Else
                    'Inform the user that the attachment was succesful
                    MessageBox.Show("The document has been successfully attached!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            ' The form closes after any successful generation, whether the attachment worked or
            ' the user declined to open the file.
            Me.Close()
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Clears the naming-convention value on Plugin before each run, so a value left from an
    ''' earlier run is not reused.
    ''' </summary>
    Private Sub ResetSharedVariables()
        Plugin.OppToBeUsedForNamingConvention = Nothing
    End Sub

    ''' <summary>
    ''' Stores the choices that Load reads back on the next run; the attach branch writes only
    ''' ACTION_OPEN.
    ''' </summary>
    Private Sub SaveOperationParametersForFuturePreSelect()
        If Me.rbOpen.Checked Then
            'We want to open the document
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ACTION_OPEN, True)
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ACTION_ATTACH, False)
        Else
            'We want to attach it.
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ACTION_OPEN, False)
        End If

        Plugin.ThisAddon.ApplicationSettings.SetSetting(APPSETTINGS.LAST_TEMPLATE(currentTable), Me.cboTemplate.Text)
        ' The button caption is the expanded flag: a caption of "Less" means the panel is showing,
        ' so True is stored.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(APPSETTINGS.MORE_BUTTON, Me.btnMore.Text = "Less")
        ' The visible autonumber text is saved, and Load later passes it to
        ' Populate_AutoNumberList as the preferred selection.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(APPSETTINGS.LAST_AUTONUMBER, Me.cboAutoNumber.Text)
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult closes the modal form, which raises FormClosing and saves the
        ' width.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Plugin.ThisAddon.Registration.ShowAboutWindow()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Filter = "PDF File|*.PDF"

        ' The dialog opens in the DEFAULTFORM_FOLDER set in the preferences.
        OpenFileDialog1.InitialDirectory = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DEFAULTFORM_FOLDER)

        If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
            cboTemplate.Text = OpenFileDialog1.FileName
            ' A browsed file may not be in the list, so no selection change fires and the template
            ' is loaded explicitly.
            SetNewSelectedTemplate(OpenFileDialog1.FileName)
        End If
    End Sub
    Private Sub cboTemplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTemplate.SelectedIndexChanged
        SetNewSelectedTemplate(Me.cboTemplate.Text)
    End Sub

    ''' <summary>
    ''' On failure it clears currentExpoPDF, keeps the message for OK and disables the template
    ''' menus. On success it also reselects the autonumber list on the template's default.
    ''' </summary>
    Private Sub SetNewSelectedTemplate(template As String)
        Try
            currentExpoPDF = New ExpoPDF(template)
        Catch ex As Exception
            currentExpoPDF = Nothing
            errorMessageLoadingSelectedPDFAtStartup = ex.Message
            Me.ActivateFileMenuItems()
            Exit Sub
        End Try
        Populate_AutoNumberList(Me.cboAutoNumber, currentExpoPDF.Settings.SavedSettings.DefaultAutoNumber)
        Me.ActivateFileMenuItems()
    End Sub

    Private Sub mnuPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreferences.Click
        Dim fp As New frmPreferences
        If fp.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' The frequent documents may have changed in Preferences, so the template list is
            ' rebuilt only after OK.
            PopulateFrequents()
        End If
    End Sub

    Private Sub mnuMapFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMapFields.Click
        ' The object is rebuilt from the template path whatever the dialog returns, so mappings
        ' saved in the dialog are read back.
        Dim fieldMap As New frmFieldMap(Me.currentExpoPDF)
        fieldMap.ShowDialog()

        'refresh object
        currentExpoPDF = New ExpoPDF(cboTemplate.Text)
    End Sub

    ''' <summary>
    ''' Writes each field's own name as its value into a copy in the same folder, for example
    ''' "Order.pdf" becomes "Order_fieldnames.pdf", and then opens it. The late-bound Text
    ''' assignment throws on field types without it, and those fields are skipped.
    ''' </summary>
    Private Sub mnuShowFieldNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim doc As New PdfLoadedDocument(Me.currentExpoPDF.FilePath)
        For Each field As PdfLoadedField In doc.Form.Fields
            Try
                CObj(field).Text = field.Name
            Catch ex As Exception
            End Try
        Next

        'Save file
        Dim f As New FileInfo(Me.currentExpoPDF.FilePath)
        Dim nFilename As String = Path.Combine(f.DirectoryName, Path.GetFileNameWithoutExtension(f.Name) & String.Format("_fieldnames{0}", f.Extension))
        Try
            doc.Save(nFilename)
        Catch ex As Exception
            ' A file held open by another program is recognised by the start of the exception
            ' message.
            If ex.Message.StartsWith("The process cannot access the file") Then
                MessageBox.Show("Looks like the file is already open. Please close it and try again!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Exit Sub
        Finally
            ' The Finally block closes the document even when the Catch block leaves through Exit
            ' Sub.
            doc.Close(True)
        End Try

        Try
            System.Diagnostics.Process.Start(nFilename)
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Any error while saving the width is swallowed so it can never block the form from
            ' closing.
            Plugin.ThisAddon.ApplicationSettings.SetSetting(APPSETTINGS.MAIN_WITH, CStr(Me.Width))
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuNamingConvention_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNamingConvention.Click
        ' As with the other settings dialogs, the object is rebuilt only on OK so that its saved
        ' settings are read back.
        Dim namingConventionForm As New frmNamingConvention(Me.currentExpoPDF)
        If namingConventionForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            'refresh object
            Me.currentExpoPDF = New ExpoPDF(cboTemplate.Text)
        End If
    End Sub

    Private Sub mnuAutoAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoAttach.Click
        Dim attNew As New frmAttachmentSettings(Me.currentExpoPDF)
        If attNew.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            'refresh object
            Me.currentExpoPDF = New ExpoPDF(cboTemplate.Text)
        End If
    End Sub

    Private Sub mnuAutoNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoNumbers.Click
        Dim an As New frmAutoNumbersList
        an.ShowDialog()

        'Refresh cboAutoNumber
        Populate_AutoNumberList(Me.cboAutoNumber, cboAutoNumber.Text)
    End Sub

    Private Sub mnuAutoNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoNumber.Click
        Dim fan As New frmDefaultAutoNumber(Me.currentExpoPDF)
        If fan.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            'refresh object
            Me.currentExpoPDF = New ExpoPDF(cboTemplate.Text)

            ' The autonumber is matched by Name against the template's new default; if nothing
            ' matches, the current selection stays.
            For Each item As Object In Me.cboAutoNumber.Items
                If TypeOf item Is Autonumber Then
                    If CType(item, Autonumber).Name = Me.currentExpoPDF.Settings.SavedSettings.DefaultAutoNumber Then
                        Me.cboAutoNumber.SelectedItem = item
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub btnMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMore.Click
        ' The button caption doubles as the state, and the new state is saved at once instead of
        ' waiting for OK.
        If btnMore.Text = "Less" Then
            'We must collapse the form
            Me.Height = COLLAPSED_HEIGHT
            btnMore.Text = "More"
            gbAutoNumber.Visible = False
            Plugin.ThisAddon.ApplicationSettings.SetSetting(APPSETTINGS.MORE_BUTTON, False)
        Else
            'We must expand the form
            Me.Height = EXPANDED_HEIGHT
            btnMore.Text = "Less"
            gbAutoNumber.Visible = True
            Plugin.ThisAddon.ApplicationSettings.SetSetting(APPSETTINGS.MORE_BUTTON, True)
        End If
    End Sub
    Private Sub mnuOrderNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOrderNow.Click
        Plugin.ThisAddon.ShowOrderPage()
    End Sub

    ''' <summary>
    ''' An empty setting and a missing folder get the same message and open Preferences. False is
    ''' returned whatever the user does there, so the run always stops.
    ''' </summary>
    Private Function DefaultDocumentLocationExists() As Boolean
        Dim docFolder As String = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(APPSETTINGS.DOCUMENT_FOLDER)
        If docFolder <> String.Empty Then
            Dim info As New IO.DirectoryInfo(docFolder)
            If Not info.Exists Then
                MessageBox.Show("The Default Document Location folder as set under Options>Preferences is not valid." & vbCr & "Please specify a valid folder before continuing.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                mnuPreferences_Click(Nothing, Nothing)
                Return False
            End If
        Else
            MessageBox.Show("The Default Document Location folder as set under Options>Preferences is not valid." & vbCr & "Please specify a valid folder before continuing.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            mnuPreferences_Click(Nothing, Nothing)
            Return False
        End If
        Return True
    End Function

    Private Sub cboAutoNumber_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAutoNumber.SelectedIndexChanged
        ' Without a real autonumber, both numbering options are disabled and the replacement text
        ' is cleared.
        If TypeOf (Me.cboAutoNumber.SelectedItem) Is Autonumber Then
            rbUseNextNumber.Enabled = True
            rbUseBypassNumber.Enabled = True
            Dim temp As Autonumber = CType(Me.cboAutoNumber.SelectedItem, Autonumber)
            txtReplacementNumber.Text = temp.NextNumber
        Else
            rbUseNextNumber.Enabled = False
            rbUseBypassNumber.Enabled = False
            txtReplacementNumber.Text = ""
        End If
    End Sub

    Private Sub mnuOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineHelp.Click
        Plugin.ThisAddon.OpenOnlineManual()
    End Sub

    Private Sub mnuIntegrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIntegrate.Click
        ' The integration dialog receives the add-on, its command interface, this form's icon and
        ' the add-on's registry key.
        Dim i As New Fenmelix.ActExpo.Forms.FormIntegrate(Plugin.ThisAddon, Plugin.AddonCommandInterface, Icon, Plugin.ThisAddon.RegistryKey)
        i.ShowDialog()
    End Sub

    Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
        Dim u As New Fenmelix.ActExpo.Update(Plugin.ThisAddon)
        ' The update check runs entirely inside the Update object created for this add-on.
        u.CheckForUpdate()
    End Sub

#End Region

End Class
