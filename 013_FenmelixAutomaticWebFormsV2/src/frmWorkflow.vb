' 012's frmWorkflow (a page's conditional branches), in the second generation's namespace.
Imports Act.Framework.PickLists
Imports Act.Framework.CustomEntities
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Act.Framework.Database
Imports Fenmelix.ACTExpo

Public Class frmWorkflow
    Inherits Form

    Private cColumnWithCombo As Integer = 1
    Private lvItem As ListViewItem
    Private sOldText As String
    Private oOldTag As Object
    Friend ReturnedDetails As WorkFlowDetails

    Private bLoaded As Boolean

    Private _Details As WorkFlowDetails

    Public Sub New(ByVal WorkFlowDetails As WorkFlowDetails)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Details = WorkFlowDetails

    End Sub

    Private Sub frmWorkflow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If _Details Is Nothing Then
            MessageBox.Show("Unable to get the details", ThisAddon.Name)
            Exit Sub
        End If

        ' Declared as Object so that both framework and custom table descriptors work here through
        ' late binding.
        Dim field As Object

        field = Nothing
        Try
            field = ACTAPPL.ActFramework.GetFieldDescriptor(_Details.LastFieldRealName, True)
        Catch ex As Exception
            'Do nothing, must be custom table
        End Try

        If field Is Nothing Then
            ' The prefix test ignores case, but the name match below does not. Exit For leaves
            ' only the inner loop, so the last table holding the name wins.
            If _Details.LastFieldRealName.ToLower.StartsWith("cust_") Then
                Dim lsttables As List(Of CustomTable) = CustomTables.GetCustomTables(ACTAPPL)
                For Each custTable In lsttables
                    Dim lstCustomtableFields As List(Of CustomEntityFieldDescriptor) = CustomTables.GetCustomTableFields(custTable, ACTAPPL)

                    For Each cefd As CustomEntityFieldDescriptor In lstCustomtableFields
                        If cefd.Name = _Details.LastFieldRealName Then
                            field = cefd
                            Exit For
                        End If
                    Next
                Next
            End If
        End If
        If field Is Nothing Then
            MessageBox.Show("Unable to retrieve the selected field.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        lvw.Visible = True

        lbComment.Text = ""
        lbLastFieldName.Text = field.DisplayName

        Dim lst As New List(Of String)

        'Yes_No Case
        Select Case field.ACTFieldType
            Case FieldDataType.Boolean
                ' Saved pairs store these exact strings, so renaming them breaks matching with
                ' existing branches.
                lst.Add("No")
                lst.Add("Yes")
            Case Else
                Dim cpl As PickList = ACTAPPL.ActFramework.PickLists.GetPickList(field)
                ' A field with no pick list gives an empty list and no rows.
                If cpl IsNot Nothing Then
                    For Each cpli As PickListItem In cpl.Items
                        lst.Add(cpli.Value)
                    Next
                End If
        End Select

        Call LoadList(lst, _Details.Pairs)
        bLoaded = True
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Call SaveCurrentWorkflow()
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub SaveCurrentWorkflow()
        Dim lst As New List(Of FieldValuePageNamePair)

        If lvw.Visible Then
            For Each lvi As ListViewItem In Me.lvw.Items
                ' Only rows given a page through the floating combo carry a Tag.
                If lvi.Tag Is Nothing Then
                    'Nothing to save
                Else
                    Dim cfv As New FieldValuePageNamePair
                    cfv.FieldValue = lvi.SubItems(0).Text
                    cfv.PageIndex = CInt(lvi.Tag)
                    lst.Add(cfv)
                End If
            Next
        Else
            'save 
            If Not Me.cboPagesNext.SelectedItem Is Nothing Then
                Dim cfv As New FieldValuePageNamePair
                ' With the list hidden, one pair with an empty value sends every answer to the
                ' same page.
                cfv.FieldValue = ""
                cfv.PageIndex = CType(Me.cboPagesNext.SelectedItem, pp).Index
                lst.Add(cfv)
            End If
        End If

        ' ReturnedDetails stays as it was, Nothing at first, when no value has a page.
        If lst.Count > 0 Then
            ReturnedDetails = New WorkFlowDetails
            ReturnedDetails.LastFieldRealName = _Details.LastFieldRealName
            ReturnedDetails.Pairs = lst
        End If
    End Sub

    Private Sub cboFloating_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles cboFloating.KeyPress
        Select Case e.KeyChar
            Case Microsoft.VisualBasic.ChrW(Keys.Escape)
                ' Escape puts back the row's text; Enter keeps whatever was chosen.
                Me.cboFloating.Text = sOldText
                lvItem.SubItems(cColumnWithCombo).Text = sOldText
                lvItem.Tag = oOldTag
                Me.cboFloating.Visible = False
            Case Microsoft.VisualBasic.ChrW(Keys.Enter)
                Me.cboFloating.Visible = False
        End Select
    End Sub

    Private Sub lvwLayouts_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvw.MouseUp
        Dim i As Integer
        Dim iX As Integer

        'show cbo box in place if second subitem cliked, else exist sub
        For i = 0 To cColumnWithCombo - 1
            iX = iX + lvw.Columns(i).Width
        Next i
        If lvw.GetItemAt(e.X, e.Y) IsNot Nothing Then iX = iX + lvw.GetItemAt(e.X, e.Y).Bounds.X
        If e.X < iX Then Exit Sub

        Dim rLV As Rectangle
        Dim rText As Rectangle

        lvItem = lvw.GetItemAt(e.X, e.Y)
        If Not lvItem Is Nothing Then
            sOldText = lvItem.SubItems(cColumnWithCombo).Text
            oOldTag = lvItem.Tag
            rLV = lvItem.Bounds
            rText = New Rectangle(iX, rLV.Y, lvw.Columns(cColumnWithCombo).Width, rLV.Height)
            'need to know left
            If (rText.Left + lvw.Columns(cColumnWithCombo).Width) < 0 Then
                'Nothing to do no part of rect showing in view
                Exit Sub
            ElseIf rText.Left < 0 Then 'Left of rect not in view,other bit is
                ' Clips the cell to the visible part of the list view so the combo never sticks
                ' out past it.
                If (rText.Left + lvw.Columns(cColumnWithCombo).Width) > lvw.Width Then
                    rText.Width = lvw.Width
                    rText.X = 0
                Else
                    rText.Width = lvw.Columns(cColumnWithCombo).Width + rText.Left
                    rText.X = 0
                End If
            Else
                If iX + lvw.Columns(cColumnWithCombo).Width > lvw.Width Then
                    'part of right is off view
                    rText.Width = lvw.Columns(cColumnWithCombo).Width + (lvw.Width - iX - lvw.Columns(cColumnWithCombo).Width)
                Else
                    'all on view
                End If
            End If
            ' The combo belongs to the form, not the list view, so the list view's position is
            ' added. The small offsets keep it inside the cell's grid lines.
            rText.Y = rText.Y + lvw.Top + 3
            rText.X = rText.X + lvw.Left + 5
            rText.Width = rText.Width - 4
            rText.Height = rText.Height - 3
            Me.cboFloating.Bounds = rText
            Try
                Me.cboFloating.Text = lvItem.SubItems(cColumnWithCombo).Text
                Me.cboFloating.Text = Trim(Me.cboFloating.Text)
            Catch ex As Exception
                Me.cboFloating.Text = ""
            End Try
            Me.cboFloating.Visible = True
            cboFloating.BringToFront()
            Me.cboFloating.Focus()
        End If
    End Sub

    Private Sub lvwLayouts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvw.Click
        Me.cboFloating.Visible = False
    End Sub

    Private Sub lvwLayouts_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvw.ColumnClick
        Me.cboFloating.Visible = False
    End Sub

    Private Sub cboFloating_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloating.Leave
        Me.cboFloating.Visible = False
    End Sub

    Private Sub cboFloating_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloating.SelectedIndexChanged
        ' lvItem is set only when a row is clicked, and selection changes before loading ends must
        ' not be written to a row.
        If bLoaded Then
            lvItem.SubItems(cColumnWithCombo).Text = Me.cboFloating.Text
            ' The combo's first entry is not a page, so combo index 3 is stored as page index 2;
            ' LoadList adds the same 1 back when it shows a saved page.
            lvItem.Tag = Me.cboFloating.SelectedIndex - 1
        End If
    End Sub

    Private Sub LoadList(ByVal lst As List(Of String), ByVal lstPairs As List(Of FieldValuePageNamePair))
        For Each str As String In lst
            Dim lvi As New ListViewItem(str)
            lvi.SubItems.Add("")
            If Not lstPairs Is Nothing Then
                For Each cfv As FieldValuePageNamePair In lstPairs
                    ' Saved pairs match list values by exact text, and the first match wins. A
                    ' value with no pair keeps a Nothing Tag and is skipped on save.
                    If cfv.FieldValue = str Then
                        If cfv.PageIndex + 1 < Me.cboFloating.Items.Count Then
                            lvi.Tag = cfv.PageIndex
                            If cboFloating.Items(cfv.PageIndex + 1) IsNot Nothing AndAlso TypeOf cboFloating.Items(cfv.PageIndex + 1) Is pp Then
                                lvi.SubItems(1).Text = TryCast(cboFloating.Items(cfv.PageIndex + 1), pp).DisplayName
                            End If
                            Exit For
                        End If
                    End If
                Next
            End If
            lvw.Items.Add(lvi)
        Next

    End Sub

End Class
