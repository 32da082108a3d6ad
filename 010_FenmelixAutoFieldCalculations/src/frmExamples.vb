''' <summary>
''' Lets the user browse, view, edit and save example documents kept as .txt files in the Examples
''' subfolder of the add-on's data folder. Load restores the window geometry saved on close, then
''' Refresh_List fills the list from the folder's file names and calls the MouseUp handler to load
''' the selected file into the rich text box. bChanged is set by every text change and cleared after
''' each successful load, and it drives the save prompt in MouseDown. bSkip carries one suppression
''' from MouseDown to the next MouseUp so that unsaved edits are not loaded over. Saving refreshes
''' the list through Refresh_List, which reloads the saved file from disk.
''' </summary>
Friend Class frmExamples
    Private sExampleDir As String = Plugin.ThisAddon.DataFolder & "\Examples"
    Private Di As System.IO.DirectoryInfo
    Private bChanged As Boolean
    Private bSkip As Boolean

    Private Sub Examples_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The state is read first: when it was saved as maximized, the stored size and position
        ' are ignored, so the form keeps its designer bounds behind the maximized window.
        Dim nEditorState As Integer = CType(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EXAMPLE_STATE, ACTExpo.ApplicationSettings.Location.REGISTRY), Integer)

        If nEditorState <> FormWindowState.Maximized Then
            Dim nWidth, nHeight, nTop, nLeft As Integer

            nWidth = CType(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITOR_WIDTH, ACTExpo.ApplicationSettings.Location.REGISTRY), Integer)
            nHeight = CType(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITOR_HEIGHT, ACTExpo.ApplicationSettings.Location.REGISTRY), Integer)
            nLeft = CType(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITOR_LEFT, ACTExpo.ApplicationSettings.Location.REGISTRY), Integer)
            nTop = CType(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.EDITOR_TOP, ACTExpo.ApplicationSettings.Location.REGISTRY), Integer)

            ' Each value read back as -867 leaves that dimension at its designer default; any
            ' other number is applied as stored.
            If nWidth <> -867 Then Me.Width = nWidth
            If nHeight <> -867 Then Me.Height = nHeight
            If nLeft <> -867 Then Me.Left = nLeft
            If nTop <> -867 Then Me.Top = nTop
        Else
            ' set the window state
            Me.WindowState = FormWindowState.Maximized
        End If

        ' Di is kept for Populate_Functions; if the folder is missing, the list stays empty and no
        ' file is loaded.
        Di = New System.IO.DirectoryInfo(sExampleDir)

        If Not Di.Exists Then
            MessageBox.Show("Unable to find the examples folder", Plugin.ThisAddon.Name, MessageBoxButtons.OK)
            Exit Sub
        End If
        ' Nothing compares equal to String.Empty in Visual Basic string comparison, so this call
        ' keeps the first item selected.
        Call Refresh_List(Nothing)
    End Sub

    ''' <summary>
    ''' Selected is a list entry name without extension. The first item is chosen before the search,
    ''' so a name that is not found still leaves a valid selection, and the closing MouseUp call
    ''' loads whichever item ended up selected.
    ''' </summary>
    Private Sub Refresh_List(ByVal Selected As String)

        'dump the current items
        lstFunctions.Items.Clear()

        Call Populate_Functions()

        If lstFunctions.Items.Count > 0 Then
            lstFunctions.SelectedIndex = 0
        End If

        If Selected <> String.Empty Then
            Dim nIndex As Integer
            For nIndex = 0 To lstFunctions.Items.Count - 1
                If lstFunctions.Items(nIndex) = Selected Then
                    lstFunctions.SelectedIndex = nIndex
                    Exit For
                End If
            Next nIndex
        End If

        Call lstFunctions_MouseUp(Nothing, Nothing)

        lstFunctions.Focus()

    End Sub

    Private Sub Populate_Functions()
        Dim file As System.IO.FileInfo

        For Each file In Di.GetFiles("*.txt")

            ' Both casings of the extension are stripped wherever they occur, so "Sum.txt" lists
            ' as "Sum"; MouseUp later appends ".txt" to rebuild the path.
            lstFunctions.Items.Add(file.Name.Replace(".txt", "").Replace(".TXT", ""))

        Next file

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        dlgSave.DefaultExt = ".txt"
        dlgSave.InitialDirectory = sExampleDir
        dlgSave.AddExtension = True
        dlgSave.Filter = "Text files (*.txt)|*.txt"

        ' Prefilling the dialog with the current title makes overwriting the loaded example the
        ' default choice.
        If txtTitle.Text <> String.Empty Then dlgSave.FileName = txtTitle.Text

        Dim result As DialogResult = dlgSave.ShowDialog()

        If result = DialogResult.OK Then
            ' The RTF markup is written rather than plain text, so MouseUp can restore the
            ' formatting; CreateText replaces any existing file.
            Dim _file As System.IO.StreamWriter = System.IO.File.CreateText(dlgSave.FileName)
            _file.Write(rtfExample.Rtf)
            _file.Close()

            ' An empty title means a new example (btnNew clears it), so the list is refreshed to
            ' select the newly saved file. Otherwise the previously selected entry is reselected,
            ' even if the dialog saved under another name. Either refresh reloads from disk and
            ' clears bChanged.
            If txtTitle.Text = String.Empty Then
                Dim newfile As System.IO.FileInfo = New System.IO.FileInfo(dlgSave.FileName)

                If newfile IsNot Nothing Then Call Refresh_List(newfile.Name.Replace(newfile.Extension, ""))
            Else
                Call Refresh_List(lstFunctions.Items(lstFunctions.SelectedIndex))
            End If

        End If
    End Sub

    Private Sub frmExamples_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Minimized bounds are not saved, so the previous values stay in the registry; values are
        ' written as strings and converted back with CType on load.
        If Me.WindowState <> FormWindowState.Minimized Then
            ' Write the new setting to the registry
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EXAMPLE_STATE, CType(Me.WindowState, String), ACTExpo.ApplicationSettings.Location.REGISTRY)
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITOR_WIDTH, CType(Me.Width, String), ACTExpo.ApplicationSettings.Location.REGISTRY)
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITOR_HEIGHT, CType(Me.Height, String), ACTExpo.ApplicationSettings.Location.REGISTRY)
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITOR_LEFT, CType(Me.Left, String), ACTExpo.ApplicationSettings.Location.REGISTRY)
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EDITOR_TOP, CType(Me.Top, String), ACTExpo.ApplicationSettings.Location.REGISTRY)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        'clear everything out and set focus to the text box
        txtTitle.Text = String.Empty
        ' Clearing the text raises TextChanged, so bChanged becomes True and switching items will
        ' prompt even for an untouched new example.
        rtfExample.Rtf = String.Empty
        rtfExample.Focus()
    End Sub

    Private Sub rtfExample_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtfExample.TextChanged
        'keep track of whether or not a change was made to the example
        bChanged = True
    End Sub

    Private Sub lstFunctions_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstFunctions.MouseDown
        'check whether or user has selected a different list item before we've saved their changes to the first list item
        If bChanged Then
            ' Answering No discards the edits and loads the current selection immediately; Yes
            ' saves, and a completed save clears bChanged through Refresh_List.
            If MessageBox.Show("You have made changes to the example titled: " & vbCr & txtTitle.Text & vbCr & "Do you want to save your changes?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                bChanged = False

                lstFunctions_MouseUp(Nothing, Nothing)
            Else
                btnSave_Click(Nothing, Nothing)
                ' A cancelled save leaves the edits in place, so the following MouseUp must not load over them.
                bSkip = bChanged
            End If
        End If

    End Sub

    Private Sub lstFunctions_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstFunctions.MouseUp
        If bSkip Then
            bSkip = False
            Exit Sub
        End If

        ' SelectedIndex is -1 when the list is empty, which also covers calls from Refresh_List
        ' when no example files exist.
        If lstFunctions.SelectedIndex < 0 Then Exit Sub

        Dim nameTitle As String = lstFunctions.Items(lstFunctions.SelectedIndex)
        Dim fInfo As System.IO.FileInfo = New System.IO.FileInfo(System.IO.Path.Combine(sExampleDir, nameTitle & ".txt"))

        ' A listed name whose file has since been removed leaves the editor and bChanged
        ' untouched.
        If fInfo.Exists Then
            txtTitle.Text = nameTitle

            Dim _file As System.IO.StreamReader = System.IO.File.OpenText(fInfo.FullName)

            Try
                Dim sContent As String = _file.ReadToEnd
                Try
                    ' RichTextBox.Rtf throws ArgumentException for content that is not valid RTF,
                    ' so plain text files are shown as text instead.
                    rtfExample.Rtf = sContent
                Catch ex As ArgumentException
                    rtfExample.Text = sContent
                End Try

                ' This is set after loading because assigning the content raises TextChanged,
                ' which would otherwise mark a fresh load as changed.
                bChanged = False
            Finally
                _file.Close()
            End Try
        End If

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Plugin.ThisAddon.OpenOnlineManual()
    End Sub

End Class
