' Dialog that edits a FormAttachmentDetails: the instructions text, the maximum file size and
' count, and either one shared description/button text/extension set or a separate set for each
' file. Load copies the passed-in details, or built-in defaults, into two list views: one holds a
' single shared row and the other a numbered row per file, and the radio buttons decide which list
' is live. Cells are edited in place through a floating textbox laid over the clicked subitem,
' while the extension column opens a separate file-types dialog. OK validates the live list and
' copies it into ReturnedAttachmentDetails, which the caller reads once the dialog returns OK.
Imports System.ComponentModel

Public Class frmAttachmentDetails


    Public Const DEFAULT_INSTRUCTIONS As String = "You may now attach a PDF file."
    Public Const DEFAULT_EXTENSION As String = "PDF"
    Public Const DEFAULT_BUTTONTEXT As String = "Select File..."

    ''' <summary>
    ''' Values double as SubItems indexes and ListView column indexes; index 0 is the row-number
    ''' column, which is never edited.
    ''' </summary>
    Public Enum Columns
        Description = 1
        ButtonText = 2
        AllowedExtensions = 3
    End Enum

    ''' <summary>
    ''' Filled only by btnOK_Click after validation passes. In shared mode FormAttachments is left
    ''' untouched; in per-file mode Description, ButtonText and AllowedExtensions are left
    ''' untouched.
    ''' </summary>
    Friend ReturnedAttachmentDetails As New AutoForms.FormAttachmentDetails

    ''' <summary>
    ''' Details passed to the constructor and read only in Load; when Nothing, defaults are shown
    ''' instead.
    ''' </summary>
    Private _fad As AutoForms.FormAttachmentDetails

    ''' <summary>
    ''' Stays True until Load ends, so setting the radio buttons during Load does not run
    ''' rbNoSpecific_CheckedChanged.
    ''' </summary>
    Private bLoading As Boolean = True

    ''' <summary>
    ''' Subitem index (a Columns value) of the cell last opened for editing in each list; Escape
    ''' handling and the Validated handlers use it to find the cell.
    ''' </summary>
    Private ClickedColumnSpecific, ClickedColumnNotSpecific As Integer

    Private cLastColumnWithTextbox As Integer = Columns.ButtonText

    ''' <summary>
    ''' Row under the last MouseUp in either list, shared by both editors; Nothing when the click
    ''' missed every row.
    ''' </summary>
    Private lvItem As ListViewItem

    Public Sub New(ByVal fad As AutoForms.FormAttachmentDetails)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _fad = fad

    End Sub

    Private Sub frmAttachmentDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Details with a file count of zero or less are handled like no details at all and fall
        ' through to the defaults below.
        If Not _fad Is Nothing AndAlso _fad.MaxAllowedFileCount > 0 Then
            txtInstructions.Text = _fad.Instructions
            udMaxFileSize.Value = _fad.MaxAllowedFileSize
            udMaxNumberOfFiles.Value = _fad.MaxAllowedFileCount
            ' A FormAttachments list marks per-file mode; each entry becomes a row whose column 0
            ' holds its number counted from 1.
            If Not _fad.FormAttachments Is Nothing Then
                For i As Integer = 0 To _fad.FormAttachments.Count - 1
                    Dim fa As AutoForms.FormAttachment = _fad.FormAttachments.Item(i)
                    Dim lvi As New ListViewItem(CStr(i + 1))
                    lvi.SubItems.Add(fa.Description)
                    lvi.SubItems.Add(fa.ButtonText)
                    lvi.SubItems.Add(fa.AllowedExtensions)
                    Me.lvwSpecific.Items.Add(lvi)
                Next
                Me.rbSpecific.Checked = True
                Me.lvwSpecific.Enabled = True
                Me.lvwNotSpecific.Enabled = False
            Else
                Me.rbNoSpecific.Checked = True
                Me.lvwNotSpecific.Enabled = True
                Me.lvwSpecific.Enabled = False
            End If
            ' The shared row is filled in both modes, so switching to shared mode later still
            ' shows the stored shared values.
            Dim lvi2 As New ListViewItem("")
            lvi2.SubItems.Add(_fad.Description)
            lvi2.SubItems.Add(_fad.ButtonText)
            lvi2.SubItems.Add(_fad.AllowedExtensions)

            Me.lvwNotSpecific.Items.Add(lvi2)
        Else
            ' Without usable details, the count control keeps its designer value and the shared
            ' row gets the default texts.
            Me.txtInstructions.Text = DEFAULT_INSTRUCTIONS
            Me.rbNoSpecific.Checked = True
            Me.lvwNotSpecific.Enabled = True
            Me.lvwSpecific.Enabled = False

            Dim lvi2 As New ListViewItem("")
            lvi2.SubItems.Add("Uploaded Files")
            lvi2.SubItems.Add(DEFAULT_BUTTONTEXT)
            lvi2.SubItems.Add(DEFAULT_EXTENSION)
            Me.lvwNotSpecific.Items.Add(lvi2)
        End If
        bLoading = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Instructions are trimmed here, but list cells are trimmed only for the emptiness checks
        ' and are stored as typed.
        Me.txtInstructions.Text = Trim(txtInstructions.Text)
        Dim i As Integer
        If Me.rbSpecific.Checked Then
            Dim AnyWarning As Boolean
            For i = 0 To Me.lvwSpecific.Items.Count - 1
                ' A row fails if its description or button text is blank after trimming, or if its
                ' extension cell is empty; the first failing row stops the scan.
                If Trim(lvwSpecific.Items.Item(i).SubItems(Columns.Description).Text) = String.Empty OrElse _
                   Trim(lvwSpecific.Items.Item(i).SubItems(Columns.ButtonText).Text) = String.Empty OrElse _
                   lvwSpecific.Items.Item(i).SubItems(Columns.AllowedExtensions).Text = String.Empty Then
                    AnyWarning = True
                    Exit For
                End If
            Next
            If AnyWarning Then
                MessageBox.Show("If you choose to use file-specific settings, you need to enter a description, a button text and file types for each of the files.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            Else
                Dim sUniqueDescriptions As New List(Of String)
                For i = 0 To Me.lvwSpecific.Items.Count - 1
                    ' The duplicate check ignores case but not spaces: "Invoice" and "invoice"
                    ' clash, while "Invoice " and "invoice" do not.
                    If sUniqueDescriptions.Contains(lvwSpecific.Items.Item(i).SubItems(Columns.Description).Text.ToLower) Then
                        MessageBox.Show("At least 2 files have the same description under Use File-Specific Settings. Descriptions need to be unique.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                        Exit Sub
                    End If
                    sUniqueDescriptions.Add(lvwSpecific.Items.Item(i).SubItems(Columns.Description).Text.ToLower)
                Next
            End If
            
        Else
            ' Shared mode checks only row 0, which every branch of Load creates.
            If Trim(lvwNotSpecific.Items.Item(0).SubItems(Columns.Description).Text) = String.Empty OrElse _
                   Trim(lvwNotSpecific.Items.Item(0).SubItems(Columns.ButtonText).Text) = String.Empty OrElse _
                   lvwNotSpecific.Items.Item(0).SubItems(Columns.AllowedExtensions).Text = String.Empty Then
                MessageBox.Show("you need to enter a description, a button text and file types.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            End If
        End If

        ReturnedAttachmentDetails.Instructions = Me.txtInstructions.Text
        ReturnedAttachmentDetails.MaxAllowedFileCount = CInt(udMaxNumberOfFiles.Value)
        ReturnedAttachmentDetails.MaxAllowedFileSize = CInt(udMaxFileSize.Value)
        If rbNoSpecific.Checked Then
                ReturnedAttachmentDetails.Description = lvwNotSpecific.Items(0).SubItems(Columns.Description).Text
                ReturnedAttachmentDetails.ButtonText = lvwNotSpecific.Items(0).SubItems(Columns.ButtonText).Text
                ReturnedAttachmentDetails.AllowedExtensions = lvwNotSpecific.Items(0).SubItems(Columns.AllowedExtensions).Text
            Else
                ' A new list replaces any earlier one, with one entry per row in row order.
                ReturnedAttachmentDetails.FormAttachments = New List(Of AutoForms.FormAttachment)
                For i = 0 To lvwSpecific.Items.Count - 1
                    Dim fa As New AutoForms.FormAttachment
                    fa.Description = lvwSpecific.Items(i).SubItems(Columns.Description).Text
                    fa.ButtonText = lvwSpecific.Items(i).SubItems(Columns.ButtonText).Text
                    ' Spaces are stripped from per-file extensions, so "PDF, DOC" becomes
                    ' "PDF,DOC"; the shared extensions above are stored as typed.
                    fa.AllowedExtensions = lvwSpecific.Items(i).SubItems(Columns.AllowedExtensions).Text.Replace(" ", "")
                    ReturnedAttachmentDetails.FormAttachments.Add(fa)
                Next
            End If
            ' Setting DialogResult closes the modal dialog; the validation exits above leave it
            ' open so the user can correct the input.
            DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Keeps the number of per-file rows equal to the count control, but only in per-file mode;
    ''' changes made while shared mode is on are ignored here.
    ''' </summary>
    Private Sub udMaxNumberOfFiles_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udMaxNumberOfFiles.ValueChanged
        If rbSpecific.Checked Then
            Dim i As Integer
            Dim iCurrentCount As Integer = lvwSpecific.Items.Count
            If lvwSpecific.Items.Count > udMaxNumberOfFiles.Value Then
                ' Trailing rows are removed from the end down to the new count; 3 rows and a new
                ' value of 1 remove indexes 2 and then 1, and any edits in them are lost.
                For i = iCurrentCount - 1 To CInt(udMaxNumberOfFiles.Value) Step -1
                    lvwSpecific.Items.RemoveAt(i)
                Next
            ElseIf iCurrentCount < udMaxNumberOfFiles.Value Then
                ' New rows are numbered after the existing ones, with blank texts and the default
                ' extension; 2 rows and a value of 4 add rows "3" and "4".
                For i = iCurrentCount To CInt(udMaxNumberOfFiles.Value - 1)
                    Dim lvi As New ListViewItem(CStr(i + 1))
                    lvi.SubItems.Add("")
                    lvi.SubItems.Add("")
                    lvi.SubItems.Add(DEFAULT_EXTENSION)
                    lvwSpecific.Items.Add(lvi)
                Next
            End If
        End If
    End Sub

    Private Sub rbNoSpecific_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbNoSpecific.CheckedChanged
        If bLoading Then Exit Sub
        Me.lvwSpecific.Enabled = Not Me.rbNoSpecific.Checked
        Me.lvwNotSpecific.Enabled = Me.rbNoSpecific.Checked
        ' Switching to per-file mode resizes the per-file list to the current count, because count
        ' changes made in shared mode were not applied to it.
        If Not Me.rbNoSpecific.Checked Then udMaxNumberOfFiles_ValueChanged(Nothing, Nothing)
    End Sub

#Region "ListView Editable Subitems"
    ''' <summary>
    ''' Enter only hides the box; Escape first restores the cell's own text, so the edit is thrown
    ''' away. The cell itself is written only by the Validated handler.
    ''' </summary>
    Private Sub txtFloatingSpecific_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFloatingSpecific.KeyPress
        Select Case e.KeyChar
            Case ChrW(13)
                Me.txtFloatingSpecific.Visible = False
            Case ChrW(27)
                Me.txtFloatingSpecific.Text = lvItem.SubItems(ClickedColumnSpecific).Text
                Me.txtFloatingSpecific.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Turns a click on a per-file row into an edit: a description or button-text cell gets the
    ''' floating textbox, the extension cell opens the file-types dialog, and column 0 is ignored.
    ''' </summary>
    Private Sub lvwSpecific_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwSpecific.MouseUp
        Dim rTarget As Rectangle
        lvItem = Me.lvwSpecific.GetItemAt(e.X, e.Y)

        'Exit if the user clicks anywhere in the first column.. (No Editing)
        If e.X < Me.lvwSpecific.Columns(0).Width Then
            Exit Sub
        End If

        Dim iTop As Integer
        Dim rItem As Rectangle
        'Find out where they clicked
        If e.X < (Me.lvwSpecific.Columns(0).Width + Me.lvwSpecific.Columns(1).Width) Then
            iTop = Me.lvwSpecific.Columns(0).Width
            ClickedColumnSpecific = Columns.Description
        ElseIf e.X < (Me.lvwSpecific.Columns(0).Width + Me.lvwSpecific.Columns(1).Width + Me.lvwSpecific.Columns(2).Width) Then
            iTop = Me.lvwSpecific.Columns(0).Width + Me.lvwSpecific.Columns(1).Width
            ClickedColumnSpecific = Columns.ButtonText
        ElseIf e.X < (Me.lvwSpecific.Columns(0).Width + Me.lvwSpecific.Columns(1).Width + Me.lvwSpecific.Columns(2).Width + Me.lvwSpecific.Columns(3).Width) Then
            If Not lvItem Is Nothing Then
                ' The file-types dialog starts from the cell's current text and writes back only
                ' on OK.
                Dim frm As New frmAttachmentFileTypes(Me.lvItem.SubItems(3).Text)
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Me.lvItem.SubItems(3).Text = frm.ReturnedTypes
                End If
            End If
            Exit Sub
        Else
            Exit Sub
        End If

        'Get the bounds of the item the user selected
        If Not lvItem Is Nothing Then
            ' The editor rectangle starts at the clicked column's left edge and width, with the
            ' row's Y and height.
            rItem = lvItem.Bounds

            'Get their exact click width within the bounds of the clicked LvwItem.
            rTarget = New Rectangle(iTop, rItem.Y, lvwSpecific.Columns(ClickedColumnSpecific).Width, rItem.Height)

            'Now that we have the bounds of the ListView Subitem, we can 
            'assign those bounds to our textbox.

            'If it's "off screen," don't show it.
            If ((rTarget.Left + Me.lvwSpecific.Columns(ClickedColumnSpecific).Width) < 0) Then
                Exit Sub
            End If

            ' A cell cut off on the left is clipped to its visible part, or to the whole list
            ' width if it also overruns the right edge.
            If rTarget.Left < 0 Then
                If (rTarget.Left + Me.lvwSpecific.Columns(ClickedColumnSpecific).Width) > Me.lvwSpecific.Width Then
                    rTarget.Width = Me.lvwSpecific.Width
                    rTarget.X = 0
                Else
                    rTarget.Width = Me.lvwSpecific.Columns(ClickedColumnSpecific).Width + rTarget.Left
                    rTarget.X = iTop
                End If
            Else
                ' A cell running past the right edge is narrowed to end at the list's width; a
                ' list width of 350, iTop of 180 and column width of 200 give a width of 170.
                If (iTop + Me.lvwSpecific.Columns(ClickedColumnSpecific).Width) > Me.lvwSpecific.Width Then
                    rTarget.Width = Me.lvwSpecific.Columns(ClickedColumnSpecific).Width + ((Me.lvwSpecific.Width) - iTop - Me.lvwSpecific.Columns(ClickedColumnSpecific).Width)
                Else
                End If
            End If

            'Offset everything by the proper number of pixels.
            rTarget.Y = rTarget.Y + (Me.lvwSpecific.Top + 3)
            ' Up to here the rectangle is in the list's own coordinates; adding the list's Left
            ' and Top, plus a few pixels, moves the box over the cell.
            rTarget.X = rTarget.X + (Me.lvwSpecific.Left + 5)

            'Drop the paddings.
            rTarget.Width = rTarget.Width - 4
            ' Shrinking by 4 and 3 pixels keeps the box inside the cell's borders.
            rTarget.Height = rTarget.Height - 3

            'Finally, assign the newly calculated bounds to the textbox control.
            'AND move it to the front of the Z-Order so we can see it.
            Me.txtFloatingSpecific.Bounds = rTarget
            ' A row without that subitem throws on the read, and the box then opens empty.
            Try
                Me.txtFloatingSpecific.Text = lvItem.SubItems(ClickedColumnSpecific).Text
                Me.txtFloatingSpecific.Text = Trim(txtFloatingSpecific.Text)
            Catch ex As Exception
                Me.txtFloatingSpecific.Text = ""
            End Try
            Me.txtFloatingSpecific.Visible = True
            Me.txtFloatingSpecific.BringToFront()
            ' Focus lets Leave and Validated fire when the user moves on, which hides the box and
            ' commits its text.
            Me.txtFloatingSpecific.Focus()
        End If
    End Sub

    Private Sub lvwSpecific_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSpecific.Click
        ' Any plain click on the list hides an open editor.
        Me.txtFloatingSpecific.Visible = False
    End Sub

    Private Sub lvwSpecific_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwSpecific.ColumnClick
        Me.txtFloatingSpecific.Visible = False
    End Sub
    Private Sub txtFloating_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFloatingSpecific.Leave
        Me.txtFloatingSpecific.Visible = False
    End Sub
    Private Sub txtFloatingSpecific_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFloatingSpecific.Validated
        ' Commits the box text, untrimmed, into the remembered row and column. Because lvItem is
        ' shared with the other list, the row belongs to whichever list was clicked last.
        Me.lvItem.SubItems(ClickedColumnSpecific).Text = Me.txtFloatingSpecific.Text
    End Sub
#End Region

#Region "ListView Editable Subitems"

    ''' <summary>
    ''' Same Enter/Escape handling as the per-file editor, applied to the single shared row.
    ''' </summary>
    Private Sub txtFloatingNotSpecific_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFloatingNotSpecific.KeyPress
        Select Case e.KeyChar
            Case ChrW(13)
                Me.txtFloatingNotSpecific.Visible = False
            Case ChrW(27)
                Me.txtFloatingNotSpecific.Text = lvItem.SubItems(ClickedColumnNotSpecific).Text
                Me.txtFloatingNotSpecific.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Mirrors lvwSpecific_MouseUp for the shared list, using its own column tracker and floating
    ''' textbox but the same lvItem field.
    ''' </summary>
    Private Sub lvwNotSpecific_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwNotSpecific.MouseUp
        Dim rTarget As Rectangle
        lvItem = Me.lvwNotSpecific.GetItemAt(e.X, e.Y)

        'Exit if the user clicks anywhere in the first column.. (No Editing)
        If e.X < Me.lvwNotSpecific.Columns(0).Width Then
            Exit Sub
        End If

        Dim iTop As Integer
        Dim rItem As Rectangle
        'Find out where they clicked
        If e.X < (Me.lvwNotSpecific.Columns(0).Width + Me.lvwNotSpecific.Columns(1).Width) Then
            iTop = Me.lvwNotSpecific.Columns(0).Width
            ClickedColumnNotSpecific = Columns.Description
        ElseIf e.X < (Me.lvwNotSpecific.Columns(0).Width + Me.lvwNotSpecific.Columns(1).Width + Me.lvwNotSpecific.Columns(2).Width) Then
            iTop = Me.lvwNotSpecific.Columns(0).Width + Me.lvwNotSpecific.Columns(1).Width
            ClickedColumnNotSpecific = Columns.ButtonText
        ElseIf e.X < (Me.lvwNotSpecific.Columns(0).Width + Me.lvwNotSpecific.Columns(1).Width + Me.lvwNotSpecific.Columns(2).Width + Me.lvwNotSpecific.Columns(3).Width) Then
            If Not lvItem Is Nothing Then
                Dim frm As New frmAttachmentFileTypes(Me.lvItem.SubItems(3).Text)
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Me.lvItem.SubItems(3).Text = frm.ReturnedTypes
                End If
            End If
            Exit Sub
        Else
            Exit Sub
        End If



        'Get the bounds of the item the user selected
        If Not lvItem Is Nothing Then
            rItem = lvItem.Bounds

            'Get their exact click width within the bounds of the clicked LvwItem.
            rTarget = New Rectangle(iTop, rItem.Y, lvwNotSpecific.Columns(ClickedColumnNotSpecific).Width, rItem.Height)

            'Now that we have the bounds of the ListView Subitem, we can 
            'assign those bounds to our textbox.

            'If it's "off screen," don't show it.
            If ((rTarget.Left + Me.lvwNotSpecific.Columns(ClickedColumnNotSpecific).Width) < 0) Then
                Exit Sub
            End If

            If rTarget.Left < 0 Then
                If (rTarget.Left + Me.lvwNotSpecific.Columns(ClickedColumnNotSpecific).Width) > Me.lvwNotSpecific.Width Then
                    rTarget.Width = Me.lvwNotSpecific.Width
                    rTarget.X = 0
                Else
                    rTarget.Width = Me.lvwNotSpecific.Columns(ClickedColumnNotSpecific).Width + rTarget.Left
                    rTarget.X = iTop
                End If
            Else
                If (iTop + Me.lvwNotSpecific.Columns(ClickedColumnNotSpecific).Width) > Me.lvwNotSpecific.Width Then
                    rTarget.Width = Me.lvwNotSpecific.Columns(ClickedColumnNotSpecific).Width + ((Me.lvwNotSpecific.Width) - iTop - Me.lvwNotSpecific.Columns(ClickedColumnNotSpecific).Width)
                Else
                End If
            End If


            'Offset everything by the proper number of pixels.
            rTarget.Y = rTarget.Y + (Me.lvwNotSpecific.Top + 3)
            rTarget.X = rTarget.X + (Me.lvwNotSpecific.Left + 5)

            'Drop the paddings.
            rTarget.Width = rTarget.Width - 4
            rTarget.Height = rTarget.Height - 3

            'Finally, assign the newly calculated bounds to the textbox control.
            'AND move it to the front of the Z-Order so we can see it.
            Me.txtFloatingNotSpecific.Bounds = rTarget
            Try
                Me.txtFloatingNotSpecific.Text = lvItem.SubItems(ClickedColumnNotSpecific).Text
                Me.txtFloatingNotSpecific.Text = Trim(txtFloatingNotSpecific.Text)
            Catch ex As Exception
                Me.txtFloatingNotSpecific.Text = ""
            End Try
            Me.txtFloatingNotSpecific.Visible = True
            Me.txtFloatingNotSpecific.BringToFront()
            Me.txtFloatingNotSpecific.Focus()
        End If
    End Sub

    Private Sub lvwNotSpecific_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwNotSpecific.Click
        Me.txtFloatingNotSpecific.Visible = False
    End Sub

    Private Sub lvwNotSpecific_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwNotSpecific.ColumnClick
        Me.txtFloatingNotSpecific.Visible = False
    End Sub
    Private Sub txtFloatingNotSpecific_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFloatingNotSpecific.Leave
        Me.txtFloatingNotSpecific.Visible = False
    End Sub
    Private Sub txtFloatingNotSpecific_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFloatingNotSpecific.Validated
        ' Writes the shared editor's text into the clicked cell of the shared row.
        Me.lvItem.SubItems(ClickedColumnNotSpecific).Text = Me.txtFloatingNotSpecific.Text
    End Sub
#End Region

    Private Sub btnDefaultInstructions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDefaultInstructions.Click
        Me.txtInstructions.Text = DEFAULT_INSTRUCTIONS
    End Sub

    Private Sub txtInstructions_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtInstructions.MouseDoubleClick
        ' Double-clicking the instructions opens the same HTML editor as the HTML button.
        btnHTML_Click(Nothing, Nothing)
    End Sub

    Private Sub btnHTML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHTML.Click
        ' The editor starts from the current instructions and replaces them only on OK.
        Dim frm As New frmHTMLEditor(txtInstructions.Text, "Instructions")
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtInstructions.Text = frm.ReturnedText
        End If
    End Sub
End Class
