' Checks phone numbers against the DNC list files configured as defaults, for the current ACT!
' record or for a number the user types. On load the form restores the last chosen mode and fills
' lstNumbers with the record's non-empty default field values. It also loads DefaultFiles and
' warns about lists whose first-line date is older than the configured number of days. RunIt picks
' the check to run from the radio buttons or from a value passed in, and looks numbers up through
' isListed after reducing them to digits. DefaultFiles and lstNumbers are shared state, reloaded
' after the preferences and convert dialogs.
Imports System.IO
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo
Imports Fenmelix.ActMonitoring

Public Class frmMain
    ''' <summary>
    ''' One reader shared by CheckDate and isListed; each of them opens a new StreamReader on it and
    ''' closes it before moving to the next file.
    ''' </summary>
    Dim Reader As StreamReader
    ''' <summary>
    ''' Nothing is read as no default files configured: Load then skips the date check and check
    ''' mode refuses to run.
    ''' </summary>
    Dim DefaultFiles As List(Of ACTExpo.FileInfoExt)
    ''' <summary>
    ''' Resolved once at load from the current view, then passed to PopulateNumbers, frmWizard and
    ''' frmPreferences.
    ''' </summary>
    Dim curTable As ACTExpo.ACTFunctions.TableType

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.curTable = ACTFunctions.GetTableTypeFromView(Plugin.ACTAPPL)

        ' The order menu is shown only to users who are not registered.
        mnuOrderNow.Visible = Not Plugin.ThisAddon.Registration.IsCurrentUserRegistered

        ' RunIt writes "0" for check mode and "1" for number mode; any other stored value,
        ' including "2" or no value, selects lookup mode.
        Select Case Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LAST_RB)
            Case "0"
                rbCheck.Checked = True
            Case "1"
                rbNumber.Checked = True
            Case Else
                rbLookup.Checked = True
        End Select

        ' Some views disable one of the modes: Groupware and FirstLook lose lookup, GlobalContacts
        ' and Calendar lose the record check.
        Select Case ACTFunctions.GetCurrentViewType(Plugin.ACTAPPL)
            Case ACTFunctions.ViewType.Groupware, ACTFunctions.ViewType.FirstLook
                rbLookup.Enabled = False
            Case ACTFunctions.ViewType.GlobalContacts, ACTFunctions.ViewType.Calendar
                rbCheck.Enabled = False
        End Select

        ' retrieve default fields and values
        PopulateNumbers(curTable)

        ' get list of default files
        DefaultFiles = modGetDefault.GetDefaultFiles

        ' If there is at least one default file...
        If (Not DefaultFiles Is Nothing) Then
            ' check files date
            CheckDate()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds lstNumbers with one row per default field of Table that has a value on the current
    ''' record: the text is the display name plus a colon and SubItems(1) is the value, which RunIt
    ''' reads. Fields with empty values get no row, so the list can end up empty.
    ''' </summary>
    Private Sub PopulateNumbers(ByVal Table As ACTFunctions.TableType)
        Dim Defaults As List(Of DBFieldDescriptor)
        Dim subList As ListViewItem
        Dim curValue As String

        Me.lstNumbers.Items.Clear()
        Defaults = modGetDefault.GetDefaultFields(Table)

        If Not Defaults Is Nothing Then
            For Each curDefault As DBFieldDescriptor In Defaults
                curValue = CurrentRecordManager.Values.GetFieldValue(curDefault, Plugin.Log, Nothing)
                If curValue <> String.Empty Then
                    subList = New ListViewItem(curDefault.DisplayName & ":")
                    subList.SubItems.Add(curValue)
                    Me.lstNumbers.Items.Add(subList)
                End If
            Next
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' An empty value makes RunIt choose its work from the selected radio button instead of
        ' checking a single given number.
        RunIt("")
    End Sub

    ''' <summary>
    ''' Reads the first line of every default file as its date and collects one sentence per file
    ''' older than WARNING_DAYS days, then shows them all in a single warning. Any error, such as a
    ''' non-numeric WARNING_DAYS setting, is swallowed and no warning appears.
    ''' </summary>
    Private Sub CheckDate()
        Dim FileDate As String = Nothing

        Try
            If Not DefaultFiles Is Nothing Then
                ' MD runs in step with DefaultFiles; a file that cannot be read leaves its slot
                ' Nothing, which IsDate then rejects.
                Dim MD(DefaultFiles.Count - 1) As String
                Dim Delay As String = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.WARNING_DAYS)

                ' open all DNC files and read their 1st line (date)
                For i As Integer = 0 To DefaultFiles.Count - 1
                    Try
                        Reader = New StreamReader(DefaultFiles(i).FullName)
                        ' The UNSORTED marker is stripped so the date on an unsorted file's first
                        ' line still parses.
                        MD(i) = Reader.ReadLine().Replace(Plugin.UNSORTED, "")
                    Catch ex As Exception
                    Finally
                        Try
                            ' Close has its own Try because Reader may be Nothing when the first
                            ' constructor fails.
                            Reader.Close()
                        Catch exi As Exception
                        End Try
                    End Try
                Next

                ' get only the date line, skip the version ones when updating
                For i As Integer = 0 To DefaultFiles.Count - 1
                    If IsDate(MD(i)) Then
                        ' Example: with Delay "30", a file dated 45 days ago gives date+30 = 15
                        ' days ago, which is before Now, so it is reported as 45 days old. A file
                        ' dated 10 days ago is not reported.
                        If DateAdd(DateInterval.Day, CInt(Delay), CDate(MD(i))) < Now Then
                            FileDate &= "The list named '" & DefaultFiles(i).CoreFileName & "' is " & DateDiff(DateInterval.Day, CDate(MD(i)), Now) & " days old."
                        End If
                    End If
                Next

                ' if date is wrong - warn user
                If Not FileDate Is Nothing Then
                    ' FileDate stays Nothing unless at least one file is stale, so the message
                    ' appears only in that case.
                    MessageBox.Show(FileDate, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A non-empty Value, coming from a list double-click, is checked directly. Otherwise the mode
    ''' is chosen by radio button: wizard lookup, every number of the record, or the typed number.
    ''' The chosen mode is saved at the end unless a validation message returns early.
    ''' </summary>
    Private Sub RunIt(ByVal Value As String)
        Dim count As Integer
        ' Numbers and Lists grow in step and always keep one empty slot at the end, so an upper
        ' bound of 0 means nothing was found. Example: two matches leave an upper bound of 2,
        ' which is trimmed to 1 later.
        Dim Numbers(0) As String
        Dim Lists(0) As String
        Dim ValueList As String = ""
        Dim Found As String

        If Value <> "" Then
            Found = isListed(RemoveNotNumericCharacters(Value))
            If Found <> "" Then
                ValueList = Value & " was found in " & Found
                With New frmResult(Value, True, "is listed!", ValueList)
                    .ShowDialog()
                End With
            Else
                With New frmResult(Value, False, "is not listed!", "")
                    .ShowDialog()
                End With
            End If
        Else
            If rbLookup.Checked Then
                ' If the wizard returns OK this form closes; otherwise it is shown again.
                Dim myWizard As New frmWizard(Me.curTable, Me)

                If myWizard.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Me.Close()
                Else
                    Me.Show()
                End If
            ElseIf rbCheck.Checked Then
                ' check that all is valid before proceeding
                If DefaultFiles Is Nothing Then
                    ' Both guards return before the cursor changes and before the mode is saved.
                    MessageBox.Show("You need to setup default DNC files before running this operation! See Options > Preferences", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                ElseIf lstNumbers.Items.Count = 0 Then
                    MessageBox.Show("You need to setup default ACT! fields to match your DNC files before running this operation!See Options > Preferences", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If

                ' loop to check
                Me.Cursor = Cursors.WaitCursor

                For count = 0 To Me.lstNumbers.Items.Count - 1
                    ' The digits-only form is used for the lookup, while the displayed text is
                    ' kept for the report.
                    Found = isListed(RemoveNotNumericCharacters(lstNumbers.Items(count).SubItems(1).Text))

                    If Found <> "" Then
                        ' Each match fills the current last slot and then adds a new empty one.
                        Numbers(Numbers.GetUpperBound(0)) = Me.lstNumbers.Items(count).SubItems(1).Text
                        ReDim Preserve Numbers(Numbers.GetUpperBound(0) + 1)
                        Lists(Lists.GetUpperBound(0)) = Found
                        ReDim Preserve Lists(Lists.GetUpperBound(0) + 1)
                    End If
                Next

                Me.Cursor = Cursors.Default

                ' if nothing found at all - exit
                If Numbers.GetUpperBound(0) = 0 Then
                    ' With a single row the result names that number; with several it speaks of
                    ' the whole record.
                    If Me.lstNumbers.Items.Count = 1 Then
                        With New frmResult(lstNumbers.Items(0).SubItems(1).Text, False, "is not listed!", "", Me)
                            .ShowDialog()
                        End With
                    Else
                        With New frmResult("The current record", False, "is not listed!", "", Me)
                            .ShowDialog()
                        End With
                    End If
                Else
                    ' there is something... do cleanup and form a string
                    ReDim Preserve Numbers(Numbers.GetUpperBound(0) - 1)
                    ReDim Preserve Lists(Lists.GetUpperBound(0) - 1)

                    For count = 0 To Numbers.GetUpperBound(0)
                        ValueList &= vbCr & Numbers(count) & " was found in the list named '" & Lists(count) & "'.     "
                    Next

                    With New frmResult("The current record", True, "is listed!", ValueList, Me)
                        .ShowDialog()
                    End With
                End If

                ' Check mode always closes the form once the result dialog is dismissed.
                Me.Close()
            Else
                If Me.txtNumber.Text <> "" Then
                    Found = Me.isListed(Me.RemoveNotNumericCharacters(Me.txtNumber.Text))

                    If Found <> "" Then
                        ValueList = Me.txtNumber.Text & " was found in " & Found
                        With New frmResult(Me.txtNumber.Text, True, "is listed!", ValueList)
                            .ShowDialog()
                        End With
                    Else
                        With New frmResult(Me.txtNumber.Text, False, "is not listed!", "")
                            .ShowDialog()
                        End With
                    End If
                Else
                    MessageBox.Show("You need to enter a number to check!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Exit Sub also skips saving the mode.
                    Exit Sub
                End If
            End If
        End If

        ' save settings
        If Me.rbLookup.Checked Then
            ' The codes written here are the ones Load's Select Case reads back.
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LAST_RB, "2", Plugin.AppSettingsLocation)
        ElseIf Me.rbCheck.Checked Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LAST_RB, "0", Plugin.AppSettingsLocation)
        Else
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LAST_RB, "1", Plugin.AppSettingsLocation)
        End If
    End Sub

    ''' <summary>
    ''' Returns CoreFileName of the first default file that has a line equal to Value, or "" when
    ''' none does. A file whose first line lacks the UNSORTED marker is treated as sorted ascending.
    ''' Its scan stops at the first line Value sorts before, e.g. Value "5551234" stops at "5559999"
    ''' without reading the rest.
    ''' </summary>
    Private Function isListed(ByVal Value As String) As String
        Dim Res As String
        Dim Pos As Decimal
        Dim found As Boolean

        If Value <> "" Then
            For count As Integer = 0 To DefaultFiles.Count - 1
                Reader = New StreamReader(DefaultFiles(count).Fullname)
                Res = Reader.ReadLine

                ' check if first line is not a "Date" - meaning the list is not sorted (ignore it then)
                found = Res.IndexOf(Plugin.UNSORTED) = -1

                Do
                    ' only check if first line is ok
                    If found Then
                        ' String comparison, so ordering is by character rather than by numeric
                        ' value.
                        If Value < Res Then Exit Do
                    End If

                    If Res = Value Then
                        ' num found
                        Reader.Close()
                        ' The reader is closed before the early return so the file is not left
                        ' open.
                        Return DefaultFiles(count).CoreFileName
                    Else
                        Res = Reader.ReadLine
                        Pos = Pos + 1
                    End If
                Loop Until Res Is Nothing

                Reader.Close()
            Next

            Return ""
        Else
            Return ""
        End If
    End Function

    Function RemoveNotNumericCharacters(ByVal PhoneNumber As String) As String
        Dim PureNumber As String = Nothing
        Dim curChar As Char

        ' Keeps only digits, e.g. "(555) 123-4567" gives "5551234567". Input with no digits
        ' returns Nothing, which VB compares equal to "", so isListed returns "".
        For pos As Integer = 0 To PhoneNumber.Length - 1
            curChar = CChar(PhoneNumber.Substring(pos, 1))

            If IsNumeric(curChar) Then
                PureNumber &= curChar
            End If
        Next

        Return PureNumber
    End Function

    Private Sub mnuPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreferences.Click
        ' open preferences dialog
        With New frmPreferences(curTable)
            .ShowDialog()
        End With

        ' refresh the content with new values
        PopulateNumbers(curTable)

        ' get list of default files
        DefaultFiles = modGetDefault.GetDefaultFiles
    End Sub

    Private Sub mnuConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCOnvert.Click
        With New frmConvert
            If (.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
                ' On success the converted file can be added to the defaults by opening
                ' preferences with it preselected, after which the list and files are reloaded.
                If MessageBox.Show("The file has been converting successfully (" & .ReturnedCount & " phone numbers have been found.)" & vbCrLf & vbCrLf & _
                "Do you want to add this list to your default DNC lists so that it is automatically scanned by the add-on when evaluating records?", _
                Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                    With New frmPreferences(curTable, .ReturnedFile)
                        .ShowDialog()
                    End With

                    ' refresh the content with new values
                    PopulateNumbers(curTable)

                    ' get list of default files
                    DefaultFiles = modGetDefault.GetDefaultFiles
                End If
            End If
        End With
    End Sub

    Private Sub lstNumbers_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        rbCheck.Checked = True
    End Sub

    Private Sub txtNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNumber.Click
        rbNumber.Checked = True
    End Sub

    ''' <summary>
    ''' Wired to Click despite its name. It focuses the box and selects any existing text so that
    ''' typing replaces it.
    ''' </summary>
    Private Sub rbNumber_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbNumber.Click
        txtNumber.Focus()
        If txtNumber.Text <> "" Then
            txtNumber.SelectionStart = 0
            txtNumber.SelectionLength = txtNumber.Text.Length
        End If
    End Sub

    Private Sub lstNumbers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstNumbers.DoubleClick
        If Me.lstNumbers.SelectedItems.Count > 0 AndAlso Not Me.lstNumbers.SelectedItems(0) Is Nothing Then
            ' The double-clicked row's value is checked directly whatever mode is selected; RunIt
            ' still saves the current mode afterwards.
            RunIt(Me.lstNumbers.SelectedItems(0).SubItems(1).Text)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult on a modal form closes it.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub mnuOrderNow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOrderNow.Click
        Plugin.ThisAddon.ShowOrderPage()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Plugin.ThisAddon.Registration.ShowAboutWindow()
    End Sub

    Private Sub mnuIntegrate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuIntegrate.Click
        With New ACTExpo.Forms.FormIntegrate(Plugin.ThisAddon, Plugin.AddonCommandInterface, Me.Icon, Plugin.ThisAddon.RegistryKey)
            .ShowDialog()
        End With
    End Sub

    Private Sub mnuUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
        Dim applicationUpdate As New Update(Plugin.ThisAddon)
        applicationUpdate.CheckForUpdate()
    End Sub

    Private Sub mnuOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineHelp.Click
        'Start help page
        Plugin.ThisAddon.OpenOnlineManual()
    End Sub
End Class
