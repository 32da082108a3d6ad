' 012's frmEditPagesAndGroups (pages and sections of a form), for the second generation's forms (AutoFormV2).
Imports System.Collections.Generic
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class frmPagesAndGroups
    Private Sub frmMultiplePages_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.MULTIPAGES_WINDOW_WIDTH, Me.Width, ACTExpo.ApplicationSettings.Location.User)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.MULTIPAGES_WINDOW_HEIGHT, Me.Height, ACTExpo.ApplicationSettings.Location.User)
    End Sub

    Private _curForm As AutoFormV2

    Private Original_Pages As List(Of AutoFormPage)
    Private Original_Data_DisplayGroupingsAsGroup As Boolean
    Private Original_Data_GroupUseBorders As String

    Private lsttxtTitle As New List(Of TextBox)
    Private lsttxtIntro As New List(Of TextBox)
    Private lstcboLastField As New List(Of ComboBox)
    Private lsttxtFirstField As New List(Of TextBox)
    Private lstlbl As New List(Of Label)
    Private lstcboNextPage As New List(Of ComboBox)
    Private lstbtnWorkflow As New List(Of Button)
    Private lstbtnHTML As New List(Of Button)
    Private bLoading As Boolean = True
    Private cColumnWithCombo As Int32 = 1

    Private lvItem As ListViewItem
    Private curLastField As FieldDetailsAndSchema
    Private curPageIndex As Int32
    Private Const CONDITIONAL_BRANCH_OUT As String = "Conditional Branches"

    Public Sub New(ByVal curForm As AutoFormV2)
        MyBase.New()
        InitializeComponent()
        _curForm = curForm
    End Sub

    Private Sub frmMultiplePages_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Size is restored per user from the values written in FormClosed.
        Me.Width = ThisAddon.ApplicationSettings.GetSetting(AppSettings.MULTIPAGES_WINDOW_WIDTH, ACTExpo.ApplicationSettings.Location.User)
        Me.Height = ThisAddon.ApplicationSettings.GetSetting(AppSettings.MULTIPAGES_WINDOW_HEIGHT, ACTExpo.ApplicationSettings.Location.User)

        lsttxtTitle.Add(txtTitle0)
        lsttxtTitle.Add(txtTitle1)
        lsttxtTitle.Add(txtTitle2)
        lsttxtTitle.Add(txtTitle3)
        lsttxtTitle.Add(txtTitle4)
        lsttxtTitle.Add(txtTitle5)

        lsttxtIntro.Add(txtIntro0)
        lsttxtIntro.Add(txtIntro1)
        lsttxtIntro.Add(txtIntro2)
        lsttxtIntro.Add(txtIntro3)
        lsttxtIntro.Add(txtIntro4)
        lsttxtIntro.Add(txtIntro5)

        lsttxtFirstField.Add(txtFirstField0)
        lsttxtFirstField.Add(txtFirstField1)
        lsttxtFirstField.Add(txtFirstField2)
        lsttxtFirstField.Add(txtFirstField3)
        lsttxtFirstField.Add(txtFirstField4)
        lsttxtFirstField.Add(txtFirstField5)

        lstcboLastField.Add(cboLastField0)
        lstcboLastField.Add(cboLastField1)
        lstcboLastField.Add(cboLastField2)
        lstcboLastField.Add(cboLastField3)
        lstcboLastField.Add(cboLastField4)
        lstcboLastField.Add(cboLastField5)

        lstlbl.Add(Label3)
        lstlbl.Add(Label4)
        lstlbl.Add(Label5)
        lstlbl.Add(Label6)
        lstlbl.Add(Label7)
        lstlbl.Add(Label8)

        lstcboNextPage.Add(cboNextPage0)
        lstcboNextPage.Add(cboNextPage1)
        lstcboNextPage.Add(cboNextPage2)
        lstcboNextPage.Add(cboNextPage3)
        lstcboNextPage.Add(cboNextPage4)
        lstcboNextPage.Add(cboNextPage5)

        lstbtnWorkflow.Add(btnWorkflow0)
        lstbtnWorkflow.Add(btnWorkflow1)
        lstbtnWorkflow.Add(btnWorkflow2)
        lstbtnWorkflow.Add(btnWorkflow3)
        lstbtnWorkflow.Add(btnWorkflow4)
        lstbtnWorkflow.Add(btnWorkflow5)

        ' btnHTML1 to btnHTML6 fill indexes 0 to 5, matching the other 0-based rows.
        lstbtnHTML.Add(btnHTML1)
        lstbtnHTML.Add(btnHTML2)
        lstbtnHTML.Add(btnHTML3)
        lstbtnHTML.Add(btnHTML4)
        lstbtnHTML.Add(btnHTML5)
        lstbtnHTML.Add(btnHTML6)

        Original_Data_DisplayGroupingsAsGroup = _curForm.Data.DisplayGroupingsAsGroup
        Original_Data_GroupUseBorders = _curForm.Data.GroupUseBorders

        If Not _curForm.Pages Is Nothing Then
            ' Only the reference is kept. Save assigns a new list from GetCurrentPages, so this
            ' one still holds the loaded pages if a failed save has to restore them. When Pages
            ' was Nothing this stays Nothing, and a failed save restores Nothing.
            Original_Pages = _curForm.Pages

            If _curForm.Pages.Count > 6 Then
                ' Adds one row per page beyond the six designer rows, before the lists are used
                ' below. Example: 9 pages add rows for Pages 7, 8 and 9.
                For i As Int32 = 7 To _curForm.Pages.Count
                    AddControlSet()
                Next
            End If

            For i As Int32 = 0 To _curForm.Pages.Count - 1
                If Not _curForm.Pages(i).WorkflowPairs Is Nothing AndAlso _curForm.Pages(i).WorkflowPairs.Count > 0 Then
                    Dim LastFieldRealName As String = Nothing
                    If i < _curForm.Pages.Count - 1 Then
                        Try
                            ' A page's last field is the one just before the next page's first
                            ' field. A FirstFieldIndex of 0 makes the index -1, which throws. The
                            ' name then stays Nothing and no workflow tag is stored.
                            LastFieldRealName = _curForm.FieldDetailsAndSchemas(_curForm.Pages(i + 1).FirstFieldIndex - 1).RealName
                        Catch ex As Exception

                        End Try
                    Else
                        LastFieldRealName = _curForm.FieldDetailsAndSchemas(_curForm.Pages.Count - 1).RealName
                    End If

                    ' VB string comparison treats Nothing as equal to String.Empty, so this also
                    ' skips an unresolved name.
                    If LastFieldRealName <> String.Empty Then
                        Dim o As New WorkFlowDetails()
                        o.LastFieldRealName = LastFieldRealName
                        o.Pairs = _curForm.Pages(i).WorkflowPairs

                        ' The tag keeps the saved conditions together with the last field they
                        ' were written for. btnWorkflow_Click drops them if that field has since
                        ' changed.
                        lstbtnWorkflow(i).Tag = o
                    End If
                End If
            Next
        Else
            _curForm.Pages = New List(Of AutoFormPage)
        End If

        For i As Int32 = 0 To lstcboLastField.Count - 1
            Try
                AddHandler lstcboLastField(i).SelectedIndexChanged, AddressOf cboLastField_SelectedIndexChanged
                AddHandler lstbtnHTML(i).Click, AddressOf btnHTML_Click
                AddHandler lstcboNextPage(i).DropDown, AddressOf cboNextPage_Dropdown
                AddHandler lstcboNextPage(i).SelectedIndexChanged, AddressOf cboNextPage_SelectedIndexChanged

                If i <= _curForm.Pages.Count - 1 AndAlso Not _curForm.Pages(i) Is Nothing Then
                    lsttxtTitle(i).Text = _curForm.Pages(i).Title
                    lsttxtIntro(i).Text = _curForm.Pages(i).IntroductoryText
                End If
            Catch ex As Exception

            End Try
        Next

        For i As Int32 = 0 To lstbtnWorkflow.Count - 1
            AddHandler lstbtnWorkflow(i).Click, AddressOf btnWorkflow_Click
        Next

        lsttxtFirstField(0).Text = New FieldItem(_curForm.FieldDetailsAndSchemas(0), 1).DisplayName

        Dim last As Int32 = _curForm.Pages.Count - 1
        ' When there is room, one extra row past the last saved page is initialized so a new page
        ' can be defined. Example: 3 pages with 6 rows initializes rows 0 to 3.
        If _curForm.Pages.Count < lstcboLastField.Count Then
            last += 1
        End If

        If _curForm.Pages.Count > 0 Then
            For i As Int32 = 0 To last
                Try
                    Initialize_cboLastField(i)
                Catch ex As Exception

                End Try
            Next
        Else
            Initialize_cboLastField(0)
        End If

        InitializeNextPageCombos()

        rbDisplayAsGroups.Checked = _curForm.Data.DisplayGroupingsAsGroup
        ' Set after rbDisplayAsGroups because changing that radio button runs
        ' rbDisplayAsGroups_CheckedChanged, which copies its state into chkBorders. This line puts
        ' the stored border setting back.
        chkBorders.Checked = _curForm.Data.GroupUseBorders

        bLoading = False

        ' Shown after loading finishes, before the dialog itself appears.
        If _curForm.StyleID <> String.Empty Then
            Dim frmAlert As New frmWarningChanges
            frmAlert.ShowDialog()
        End If
    End Sub

    Private Sub InitializeNextPageCombos()
        Dim LastActualPageIndex As Int32 = GetLastActualPagesIndex()

        If _curForm.Pages.Count > 0 Then
            For index As Int32 = 0 To LastActualPageIndex
                lstcboNextPage(index).DisplayMember = "DisplayName"
                lstcboNextPage(index).Items.Add("")


                If Not _curForm.Pages(index) Is Nothing Then
                    ' Every other page is offered as a target, so a page cannot point to itself
                    ' here.
                    For i As Int32 = 0 To _curForm.Pages.Count - 1
                        If i <> index Then
                            lstcboNextPage(index).Items.Add(New pp(lsttxtTitle(i).Text, i))
                        End If
                    Next

                    If CType(lstcboLastField(index).SelectedItem, FieldItem).isBranchOut Then
                        lstcboNextPage(index).Items.Add(CONDITIONAL_BRANCH_OUT)
                        lstcboNextPage(index).Text = CONDITIONAL_BRANCH_OUT
                        lstbtnWorkflow(index).Enabled = True
                    Else
                        lstbtnWorkflow(index).Enabled = False
                    End If
                End If

                If Not _curForm.Pages(index).WorkflowPairs Is Nothing AndAlso _curForm.Pages(index).WorkflowPairs.Count > 0 Then
                    lstcboNextPage(index).Enabled = True

                    ' A single pair with an empty FieldValue is an unconditional jump and is shown
                    ' as that page. A non-empty FieldValue marks conditional branching.
                    If _curForm.Pages(index).WorkflowPairs(0).FieldValue = String.Empty Then
                        For Each cboItem As Object In lstcboNextPage(index).Items

                            If TypeOf (cboItem) Is pp Then
                                If CType(cboItem, pp).Index = _curForm.Pages(index).WorkflowPairs(0).PageIndex Then
                                    lstcboNextPage(index).SelectedItem = cboItem
                                    Exit For
                                End If
                            End If
                        Next
                    Else
                        lstcboNextPage(index).Text = CONDITIONAL_BRANCH_OUT
                        lstbtnWorkflow(index).Enabled = True
                    End If
                Else
                    ' The last page without pairs has no next page, so its combo is disabled.
                    If index = _curForm.Pages.Count - 1 Then
                        lstcboNextPage(index).Enabled = False
                    Else
                        lstcboNextPage(index).Text = String.Format("Page {0}", (index + 2))
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub Initialize_cboLastField(ByVal index As Int32)
        Dim i As Int32

        If index > 0 Then
            lstcboLastField(index).Items.Clear()
            ' Item 0 is a placeholder with Position 0, meaning this row ends no page.
            lstcboLastField(index).Items.Add(New FieldItem(Nothing, 0))

            ' Position is 1-based, so starting the loop at it lists fields from the one right
            ' after the previous page's last field. Example: the previous row ends at Position 4
            ' (index 3), so this row offers indexes 4 onward, shown as Positions 5 onward. A
            ' placeholder selection (Position 0) leaves only the placeholder, and the row is
            ' disabled below.
            Dim LastPageFieldIndex As Int32 = CType(lstcboLastField(index - 1).SelectedItem, FieldItem).Position

            If LastPageFieldIndex > 0 Then

                For i = LastPageFieldIndex To _curForm.FieldDetailsAndSchemas.Count - 1
                    Dim fi As New FieldItem(_curForm.FieldDetailsAndSchemas(i), i + 1)
                    lstcboLastField(index).Items.Add(fi)
                Next
            End If

            lstcboLastField(index).Enabled = lstcboLastField(index).Items.Count > 1

            If index < _curForm.Pages.Count - 1 Then
                If Not _curForm.Pages(index) Is Nothing Then
                    Try
                        lsttxtFirstField(index).Text = New FieldItem(_curForm.FieldDetailsAndSchemas(_curForm.Pages(index).FirstFieldIndex), _curForm.Pages(index).FirstFieldIndex + 1).DisplayName
                    Catch ex As Exception

                    End Try
                End If

                If Not _curForm.Pages(index + 1) Is Nothing Then
                    For i = 0 To lstcboLastField(index).Items.Count - 1
                        ' The next page's FirstFieldIndex is 0-based and equals this page's last
                        ' field as a 1-based Position. Example: a next page starting at field
                        ' index 7 makes this row select the item with Position 7, the seventh
                        ' field.
                        If CType(lstcboLastField(index).Items(i), FieldItem).Position = _curForm.Pages(index + 1).FirstFieldIndex Then
                            lstcboLastField(index).SelectedIndex = i

                            Exit For
                        End If
                    Next
                Else
                    Try
                        lstcboLastField(index).SelectedIndex = lstcboLastField(index).Items.Count - 1
                    Catch ex As Exception

                    End Try
                End If
            ElseIf index = _curForm.Pages.Count - 1 Then
                If Not _curForm.Pages(index) Is Nothing Then
                    Try
                        lsttxtFirstField(index).Text = New FieldItem(_curForm.FieldDetailsAndSchemas(_curForm.Pages(index).FirstFieldIndex), _curForm.Pages(index).FirstFieldIndex + 1).DisplayName
                    Catch ex As Exception

                    End Try

                    Try
                        lstcboLastField(index).SelectedIndex = lstcboLastField(index).Items.Count - 1
                    Catch ex As Exception

                    End Try
                End If
            End If
        Else
            lstcboLastField(0).Items.Clear()
            lstcboLastField(0).Items.Add(New FieldItem(Nothing, 0))

            For i = 0 To _curForm.FieldDetailsAndSchemas.Count - 1
                Dim fi As New FieldItem(_curForm.FieldDetailsAndSchemas(i), i + 1)
                lstcboLastField(index).Items.Add(fi)
            Next

            lsttxtFirstField(0).Text = New FieldItem(_curForm.FieldDetailsAndSchemas(0), 1).DisplayName

            If Not _curForm.Pages Is Nothing Then
                If _curForm.Pages.Count > 1 Then
                    Try
                        ' In row 0, item k has Position k (item 0 is the placeholder), so the next
                        ' page's first field index is also the list index to select.
                        lstcboLastField(0).SelectedIndex = _curForm.Pages(1).FirstFieldIndex
                    Catch ex As Exception

                    End Try
                Else
                    Try
                        lstcboLastField(0).SelectedIndex = lstcboLastField(0).Items.Count - 1
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If

        lstcboLastField(index).DisplayMember = "DisplayName"

        ' Title, intro, next page and HTML editor are usable only when the row has at least one
        ' real field besides the placeholder.
        lsttxtTitle(index).Enabled = lstcboLastField(index).Items.Count > 1
        lsttxtIntro(index).Enabled = lstcboLastField(index).Items.Count > 1
        lstcboNextPage(index).Enabled = lstcboLastField(index).Items.Count > 1
        lstbtnHTML(index).Enabled = lstcboLastField(index).Items.Count > 1

        ToolTip1.SetToolTip(lstcboLastField(index), lstcboLastField(index).Text)
    End Sub

    Private Sub Reinitialize_cboLastField(ByVal index As Int32)
        Dim i As Int32

        If index > 0 Then
            ' Clearing Items changes the selection and raises SelectedIndexChanged, so bLoading
            ' stays True until the list is rebuilt. The previous selection is not restored.
            bLoading = True
            lstcboLastField(index).Items.Clear()
            lstcboLastField(index).Items.Add(New FieldItem(Nothing, 0))

            Dim LastPageFieldIndex As Int32
            ' With no selection above, LastPageFieldIndex stays 0 and every field is listed.
            ' Initialize_cboLastField instead lists none when the row above holds the placeholder.
            If Not lstcboLastField(index - 1).SelectedItem Is Nothing Then
                LastPageFieldIndex = CType(lstcboLastField(index - 1).SelectedItem, FieldItem).Position
            End If

            For i = LastPageFieldIndex To _curForm.FieldDetailsAndSchemas.Count - 1
                Dim fi As New FieldItem(_curForm.FieldDetailsAndSchemas(i), i + 1)
                lstcboLastField(index).Items.Add(fi)
            Next

            lstcboLastField(index).Enabled = lstcboLastField(index).Items.Count > 1
            bLoading = False
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Save(True)
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Save(False)
    End Sub

    Public Sub Save(ByVal close As Boolean)
        _curForm.Pages = GetCurrentPages()

        _curForm.Data.DisplayGroupingsAsGroup = rbDisplayAsGroups.Checked
        _curForm.Data.GroupUseBorders = chkBorders.Checked
        _curForm.Version = ThisAddon.Version

        Dim bSuccess As Boolean

        ' Up to six attempts are made, and each failed attempt goes through TreatConnectionIssues.
        ' With close set, a successful attempt shows a confirmation box; otherwise it only plays a
        ' sound.
        For i As Int32 = 0 To 5
            If SaveOnServer(close) Then
                bSuccess = True
                Exit For
            End If
        Next

        If bSuccess Then
            If close Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Else
            MessageBox.Show("We were unable to save your changes on the upload-host.example server.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Rolls the in-memory form back so it matches what the server still holds.
            _curForm.Pages = Original_Pages
            _curForm.Data.DisplayGroupingsAsGroup = Original_Data_DisplayGroupingsAsGroup
            _curForm.Data.GroupUseBorders = Original_Data_GroupUseBorders

            If close Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        End If
    End Sub

    Public Function SaveOnServer(ByVal showConfirmation As Boolean) As Boolean
        Try
            ServiceClient.UpdateFormV2(_curForm)
            If showConfirmation Then
                MessageBox.Show("Your changes have been successfully saved on the upload-host.example server.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                System.Media.SystemSounds.Asterisk.Play()
            End If

            Return True
        Catch ex As Exception
            TreatConnectionIssues(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the highest row whose last-field combo has a real field selected, or 0 when none
    ''' has. Rows need not be contiguous; example: rows 0, 1 and 3 set gives 3.
    ''' </summary>
    Private Function GetLastActualPagesIndex() As Int32
        Dim rtnInt As Int32

        For index As Int32 = 0 To lstcboLastField.Count - 1
            If lstcboLastField(index).SelectedIndex > 0 Then
                rtnInt = index
            End If
        Next

        Return rtnInt
    End Function

    Private Function GetCurrentPages() As List(Of AutoFormPage)
        Dim L As New List(Of AutoFormPage)

        Dim LastActualPageIndex As Int32 = GetLastActualPagesIndex()

        For index As Int32 = 0 To LastActualPageIndex
            Dim p As New AutoFormPage
            p.Title = lsttxtTitle(index).Text
            p.IntroductoryText = lsttxtIntro(index).Text

            If index = 0 Then
                p.FirstFieldIndex = 0
            Else
                If lstcboLastField(index - 1).Enabled Then
                    ' The previous row's last-field Position is this page's 0-based first field
                    ' index. If that row is disabled, FirstFieldIndex keeps its default.
                    p.FirstFieldIndex = CType(lstcboLastField(index - 1).SelectedItem, FieldItem).Position
                End If
            End If

            ' No selection stores no WorkflowPairs at all.
            If lstcboNextPage(index).SelectedItem Is Nothing Then
            ElseIf TypeOf (lstcboNextPage(index).SelectedItem) Is pp Then
                Dim fv As New FieldValuePageNamePair
                fv.PageIndex = CType(lstcboNextPage(index).SelectedItem, pp).Index
                p.WorkflowPairs = New List(Of FieldValuePageNamePair)
                p.WorkflowPairs.Add(fv)
            ElseIf TypeOf (lstcboNextPage(index).SelectedItem) Is String Then
                Select Case lstcboNextPage(index).SelectedItem.ToString
                    Case CONDITIONAL_BRANCH_OUT
                        If Not lstbtnWorkflow(index).Tag Is Nothing Then
                            Dim wfd As WorkFlowDetails = DirectCast(lstbtnWorkflow(index).Tag, WorkFlowDetails)
                            ' Conditions are stored only when valid for the current page count;
                            ' otherwise the page gets no WorkflowPairs.
                            If wfd.isValid(LastActualPageIndex + 1) Then
                                p.WorkflowPairs = wfd.Pairs
                            End If
                        End If

                    ' A blank choice means the default flow: the last page gets PageIndex -1 and
                    ' any other page points to the page after it.
                    Case ""
                        If index = LastActualPageIndex Then
                            Dim fv As New FieldValuePageNamePair
                            fv.PageIndex = -1
                            p.WorkflowPairs = New List(Of FieldValuePageNamePair)
                            p.WorkflowPairs.Add(fv)
                        Else
                            Dim fv As New FieldValuePageNamePair
                            fv.PageIndex = index + 1
                            p.WorkflowPairs = New List(Of FieldValuePageNamePair)
                            p.WorkflowPairs.Add(fv)
                        End If
                End Select
            End If

            L.Add(p)
        Next

        Return L
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnWorkflow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim userButton As Button = sender

        Dim bSourcePageIndex As Int32

        ' The row is found by reference, since the same handler serves every row.
        For i As Int32 = 0 To lstbtnWorkflow.Count - 1
            If lstbtnWorkflow(i) Is userButton Then
                bSourcePageIndex = i
                Exit For
            End If
        Next

        Dim wfd As WorkFlowDetails = Nothing

        Dim lastFI As FieldItem = TryCast(lstcboLastField(bSourcePageIndex).SelectedItem, FieldItem)

        If Not lastFI Is Nothing Then
            ' Reuses stored conditions only when they were made for the currently selected last
            ' field; otherwise it starts fresh for that field.
            If Not userButton.Tag Is Nothing Then
                wfd = DirectCast(userButton.Tag, WorkFlowDetails)
                If wfd.LastFieldRealName <> CType(lstcboLastField(bSourcePageIndex).SelectedItem, FieldItem).FieldDetailsAndSchema.RealName Then
                    wfd = Nothing
                End If
            End If

            If wfd Is Nothing Then
                wfd = New WorkFlowDetails
                wfd.LastFieldRealName = CType(lstcboLastField(bSourcePageIndex).SelectedItem, FieldItem).FieldDetailsAndSchema.RealName
            End If

            Dim f As New frmWorkflow(wfd)

            f.cboFloating.Items.Clear()
            f.cboFloating.Items.Add("")

            ' Offers as targets every row that has a last field chosen, the source row included.
            For i As Int32 = 0 To lstcboLastField.Count - 1
                If lstcboLastField(i).SelectedIndex > 0 Then
                    Dim pp As New pp(lsttxtTitle(i).Text, i)
                    f.cboFloating.Items.Add(pp)
                End If
            Next

            f.cboFloating.DisplayMember = "DisplayName"

            ' The tag changes only when the conditions dialog is confirmed.
            If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                userButton.Tag = f.ReturnedDetails
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on every change of rbDisplayAsGroups, checked or unchecked, including during Load,
    ''' since it does not test bLoading.
    ''' </summary>
    Private Sub rbDisplayAsGroups_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDisplayAsGroups.CheckedChanged
        chkBorders.Checked = rbDisplayAsGroups.Checked

        For index As Int32 = 0 To lstlbl.Count - 1
            lstcboNextPage(index).Enabled = False
        Next
    End Sub

    Private Sub rbDisplayAsPages_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDisplayAsPages.CheckedChanged, rbDisplayAsGroups.CheckedChanged
        ' Load sets the radio buttons from the stored data, and bLoading stops that from
        ' relabelling rows or overriding chkBorders.
        If bLoading Then
            Exit Sub
        End If

        If rbDisplayAsGroups.Checked Then
            chkBorders.Checked = True

            For index As Int32 = 0 To lstlbl.Count - 1
                lstlbl(index).Text = String.Format("Group {0}", (index + 1))
                lstcboNextPage(index).Enabled = False
                lstbtnWorkflow(index).Enabled = False
            Next
        Else
            chkBorders.Checked = False
            For index As Int32 = 0 To lstlbl.Count - 1
                lstlbl(index).Text = String.Format("Page {0}", (index + 1))
            Next
            Dim LastActualPageIndex As Int32 = GetLastActualPagesIndex()
            ' Next-page combos are re-enabled up to the row before the last actual page, so the
            ' last one stays disabled.
            For index As Int32 = 0 To LastActualPageIndex - 1
                lstcboNextPage(index).Enabled = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' Appends one row below the last one. Each list gets its new control in the same order, so one
    ''' index still addresses one row across all lists.
    ''' </summary>
    Public Function AddControlSet() As ComboBox
        Dim lbl As New Label
        Dim txtTitle As New TextBox
        Dim txtIntro As New TextBox
        Dim txtFirstField As New TextBox
        Dim cboLastField As New ComboBox
        Dim cboNextPage As New ComboBox
        Dim btnHTML As New Button
        Dim btnWorkflow As New Button

        Dim LastIndex As Int32 = lstcboLastField.Count - 1

        lbl.Left = lstlbl(LastIndex).Left
        ' 26 pixels matches the designer's row spacing.
        lbl.Top = lstlbl(LastIndex).Top + 26
        lbl.AutoSize = True
        lbl.Text = String.Format("Page {0}:", LastIndex + 2)

        lstlbl.Add(lbl)

        txtFirstField.Left = lsttxtFirstField(LastIndex).Left
        txtFirstField.Top = lsttxtFirstField(LastIndex).Top + 26
        txtFirstField.Width = lsttxtFirstField(LastIndex).Width
        txtFirstField.Enabled = False
        ' Tab order uses 7 slots per row. Example: for row 6 (Page 7) this gives 44, and the
        ' controls below take 45 to 50.
        txtFirstField.TabIndex = ((LastIndex + 1) * 7) + 2

        lsttxtFirstField.Add(txtFirstField)

        cboLastField.Left = lstcboLastField(LastIndex).Left
        cboLastField.Top = lstcboLastField(LastIndex).Top + 26
        cboLastField.Width = lstcboLastField(LastIndex).Width
        cboLastField.Name = "cboEndsAt" & (LastIndex + 1)
        cboLastField.TabIndex = ((LastIndex + 1) * 7) + 3
        cboLastField.Enabled = False
        cboLastField.DisplayMember = "DisplayName"
        cboLastField.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

        lstcboLastField.Add(cboLastField)

        txtTitle.Left = lsttxtTitle(LastIndex).Left
        txtTitle.Top = lsttxtTitle(LastIndex).Top + 26
        txtTitle.Width = lsttxtTitle(LastIndex).Width
        txtTitle.TabIndex = ((LastIndex + 1) * 7) + 4
        txtTitle.Enabled = False
        txtTitle.Anchor = AnchorStyles.Top Or AnchorStyles.Right

        lsttxtTitle.Add(txtTitle)

        txtIntro.Left = lsttxtIntro(LastIndex).Left
        txtIntro.Top = lsttxtIntro(LastIndex).Top + 26
        txtIntro.Width = lsttxtIntro(LastIndex).Width
        txtIntro.TabIndex = ((LastIndex + 1) * 7) + 5
        txtIntro.Enabled = False
        txtIntro.Anchor = AnchorStyles.Top Or AnchorStyles.Right

        lsttxtIntro.Add(txtIntro)

        btnHTML.Left = lstbtnHTML(LastIndex).Left
        btnHTML.Top = lstbtnHTML(LastIndex).Top + 26
        btnHTML.Width = lstbtnHTML(LastIndex).Width
        btnHTML.Name = "btnHTML" & (LastIndex + 1)
        btnHTML.Text = "..."
        btnHTML.TabIndex = ((LastIndex + 1) * 7) + 6
        btnHTML.Enabled = False
        btnHTML.Anchor = AnchorStyles.Top Or AnchorStyles.Right

        lstbtnHTML.Add(btnHTML)

        AddHandler btnHTML.Click, AddressOf btnHTML_Click

        cboNextPage.Left = lstcboNextPage(LastIndex).Left
        cboNextPage.Top = lstcboNextPage(LastIndex).Top + 26
        cboNextPage.Width = lstcboNextPage(LastIndex).Width
        cboNextPage.Name = "cboNextPage" & (LastIndex + 1)
        cboNextPage.TabIndex = ((LastIndex + 1) * 7) + 7
        cboNextPage.Enabled = False
        cboNextPage.Anchor = AnchorStyles.Top Or AnchorStyles.Right

        lstcboNextPage.Add(cboNextPage)

        AddHandler cboNextPage.DropDown, AddressOf cboNextPage_Dropdown
        AddHandler cboNextPage.SelectedIndexChanged, AddressOf cboNextPage_SelectedIndexChanged

        btnWorkflow.Left = lstbtnWorkflow(LastIndex).Left
        btnWorkflow.Top = lstbtnWorkflow(LastIndex).Top + 26
        btnWorkflow.Width = lstbtnWorkflow(LastIndex).Width
        btnWorkflow.Name = "btnWorkflow" & (LastIndex + 1)
        btnWorkflow.TabIndex = ((LastIndex + 1) * 7) + 8
        btnWorkflow.Enabled = False
        btnWorkflow.Anchor = AnchorStyles.Top Or AnchorStyles.Right

        AddHandler btnWorkflow.Click, AddressOf btnWorkflow_Click

        lstbtnWorkflow.Add(btnWorkflow)

        Panel1.Controls.Add(lbl)
        Panel1.Controls.Add(txtTitle)
        Panel1.Controls.Add(txtIntro)
        Panel1.Controls.Add(txtFirstField)
        Panel1.Controls.Add(cboLastField)
        Panel1.Controls.Add(btnHTML)
        Panel1.Controls.Add(cboNextPage)
        Panel1.Controls.Add(btnWorkflow)

        AddHandler cboLastField.SelectedIndexChanged, AddressOf cboLastField_SelectedIndexChanged

        ' Scrolls to the new row and puts the cursor in its title.
        Panel1.VerticalScroll.Value = Panel1.VerticalScroll.Maximum
        txtTitle.Focus()

        Return cboLastField
    End Function

    Private Sub cboWorkFlowPages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Function isFieldBranchOut(ByVal index As Int32) As Boolean
        Dim bBranchOut As Boolean = False
        Select Case _curForm.FieldDetailsAndSchemas(index).DropdownItems
            Case "6", "12", "21", "18"
                bBranchOut = True
        End Select

        Return False
    End Function

    Private Sub btnHTML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim userButton As Button = sender

        Dim bSourcePageIndex As Int32

        For i As Int32 = 0 To lstbtnHTML.Count - 1
            If lstbtnHTML(i) Is userButton Then
                bSourcePageIndex = i
                Exit For
            End If
        Next

        Dim f As New frmHTMLEditor(lsttxtIntro(bSourcePageIndex).Text, "Edit Introductory Text")

        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            lsttxtIntro(bSourcePageIndex).Text = f.ReturnedText
        End If
    End Sub

    Private Sub cboNextPage_Dropdown(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim userCombo As ComboBox = sender

        Dim SourcePageIndex As Int32

        Dim TargetPageIndex As Int32 = -1
        Dim TargetString As String = Nothing

        For i As Int32 = 0 To lstcboNextPage.Count - 1
            If lstcboNextPage(i) Is userCombo Then
                SourcePageIndex = i
                Exit For
            End If
        Next

        If Not userCombo.SelectedItem Is Nothing Then
            If TypeOf (userCombo.SelectedItem) Is pp Then
                TargetPageIndex = CType(userCombo.SelectedItem, pp).Index
            ElseIf TypeOf (userCombo.SelectedItem) Is String Then
                TargetString = userCombo.SelectedItem.ToString
            End If
        End If

        ' The list is rebuilt each time it opens, so titles typed since then and newly defined
        ' pages appear. The current choice was remembered above by page index or string and is
        ' restored below.
        userCombo.Items.Clear()
        userCombo.Items.Add("")

        ' Lists every row with a last field chosen, the source row included.
        For i As Int32 = 0 To lstcboLastField.Count - 1
            If lstcboLastField(i).SelectedIndex > 0 Then
                Dim fi As New pp(lsttxtTitle(i).Text, i)
                userCombo.Items.Add(fi)
            End If
        Next

        If CType(lstcboLastField(SourcePageIndex).SelectedItem, FieldItem).isBranchOut Then
            userCombo.Items.Add(CONDITIONAL_BRANCH_OUT)
        End If

        ' An empty TargetString, which includes a blank choice, falls through to the page-index
        ' path. With no page index, nothing is selected.
        If TargetString <> String.Empty Then
            userCombo.Text = TargetString
        Else
            If TargetPageIndex > -1 Then
                For Each o As Object In userCombo.Items
                    If TypeOf (o) Is pp AndAlso CType(o, pp).Index = TargetPageIndex Then
                        userCombo.SelectedItem = o
                        Exit For
                    End If
                Next
            End If
        End If

        lstcboNextPage(SourcePageIndex).DisplayMember = "DisplayName"
    End Sub

    Private Sub cboNextPage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim userCombo As ComboBox = sender

        Dim SourcePageIndex As Int32

        For i As Int32 = 0 To lstcboNextPage.Count - 1
            If lstcboNextPage(i) Is userCombo Then
                SourcePageIndex = i
                Exit For
            End If
        Next

        ' The conditions button is usable only while Conditional Branches is the chosen next page.
        If TypeOf (userCombo.SelectedItem) Is String AndAlso userCombo.SelectedItem.ToString = CONDITIONAL_BRANCH_OUT Then
            lstbtnWorkflow(SourcePageIndex).Enabled = True
        Else
            lstbtnWorkflow(SourcePageIndex).Enabled = False
        End If
    End Sub
End Class

' The handlers of a row's last field and of the Add Page button (a row's choice sets where the next row starts and what it can end at).
Partial Public Class frmPagesAndGroups

    Private Sub cboLastField_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If bLoading Then Exit Sub
        Dim index = lstcboLastField.IndexOf(CType(sender, ComboBox))
        If index < 0 Then Exit Sub
        Dim fi = TryCast(lstcboLastField(index).SelectedItem, FieldItem)
        ToolTip1.SetToolTip(lstcboLastField(index), lstcboLastField(index).Text)
        bLoading = True
        For j = index + 1 To lstcboLastField.Count - 1
            lstcboLastField(j).Items.Clear()
            lsttxtFirstField(j).Text = ""
            For Each c As Control In {lstcboLastField(j), lsttxtTitle(j), lsttxtIntro(j), lstcboNextPage(j), lstbtnHTML(j), lstbtnWorkflow(j)}
                c.Enabled = False
            Next
        Next
        bLoading = False
        If fi Is Nothing OrElse fi.Position = 0 OrElse index + 1 >= lstcboLastField.Count OrElse fi.Position >= _curForm.FieldDetailsAndSchemas.Count Then Exit Sub
        lsttxtFirstField(index + 1).Text = New FieldItem(_curForm.FieldDetailsAndSchemas(fi.Position), fi.Position + 1).DisplayName
        Reinitialize_cboLastField(index + 1)
        Dim hasFields = lstcboLastField(index + 1).Items.Count > 1
        For Each c As Control In {lsttxtTitle(index + 1), lsttxtIntro(index + 1), lstcboNextPage(index + 1), lstbtnHTML(index + 1)}
            c.Enabled = hasFields
        Next
    End Sub

    Private Sub btnAddPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddPage.Click
        AddControlSet()
        Dim last = lstcboLastField.Count - 1
        cboLastField_SelectedIndexChanged(lstcboLastField(last - 1), EventArgs.Empty)
    End Sub
End Class
