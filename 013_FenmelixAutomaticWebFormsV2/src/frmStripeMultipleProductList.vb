Imports System.Collections.Generic
Imports System.ComponentModel
Imports Act.Shared.Collections
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class frmStripeMultipleProductList

#Region "Private Members"
    Private _currentForm As AutoFormV2
    Private _currentProductList As List(Of StripeProduct)
    Friend returnedProductList As List(Of StripeProduct)
    Private isDirtyGlobal As Boolean
    Private isDirty As Boolean
    Private dic As StripeProductDictionary
    Private currentField As FieldDetailsAndSchema
    Private lvItem As ListViewItem
    ''' <summary>
    ''' This is the index of the editable "Stripe Price Id" column, and it is used both for
    ''' hit-testing and for write-back.
    ''' </summary>
    Private cColumnWithCombo As Integer = 1
#End Region

#Region "Constructor"

    Public Sub New(ByVal currentForm As AutoFormV2, currentProductList As List(Of StripeProduct), testMode As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _currentForm = currentForm
        _currentProductList = currentProductList
        ' A different background colour is the only effect of test mode shown here.
        If testMode Then
            Me.BackColor = SystemColors.ActiveCaption
        End If
    End Sub
#End Region

#Region "Form Code"

    ''' <summary>
    ''' The dictionary starts empty when it cannot be built from the incoming list.
    ''' GetProductId then finds no entries, so the grid opens with empty price IDs.
    ''' </summary>
    Private Sub frmStripeMultipleProductsSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            dic = New StripeProductDictionary(_currentProductList)
        Catch ex As Exception
            ' Start from an empty dictionary
            dic = New StripeProductDictionary(New List(Of StripeProduct))
        End Try
        PopulateComboBoxes()
    End Sub

    Private Sub PopulateComboBoxes()
        cboProductsFields.Items.Clear()
        For Each fieldAndSchema In _currentForm.FieldDetailsAndSchemas
            Select Case fieldAndSchema.FieldType
                Case TypeOfField.Checkbox, _
                    TypeOfField.MultiselectDropdown, _
                    TypeOfField.MultiselectDropdownLimitedToList, _
                    TypeOfField.DropdownLimitedToList_Text
                    cboProductsFields.Items.Add(fieldAndSchema)
                Case TypeOfField.Numeric, _
                    TypeOfField.Decimal, _
                    TypeOfField.Currency, _
                    TypeOfField.Dropdown_Decimal, _
                    TypeOfField.DropdownLimitedToList_Decimal
                    cboQtyFields.Items.Add(fieldAndSchema)
            End Select
        Next
        cboProductsFields.DisplayMember = "DisplayName"
        ' Selecting index 0 raises SelectedIndexChanged, which fills the grid for the first field
        ' and selects the quantity field stored with its products. With none stored, the quantity
        ' combo's SelectedItem stays Nothing until the user picks one, which keeps the quantity
        ' optional.
        If cboProductsFields.Items.Count > 0 Then cboProductsFields.SelectedIndex = 0
    End Sub

    Private Sub cboPotentialFields_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProductsFields.SelectedIndexChanged
        ' This runs before currentField is replaced, so a Yes saves the grid rows of the field
        ' being left, not the newly selected one.
        If isDirty Then
            Dim result As DialogResult = MessageBox.Show("You've made changes to this field settings. Do you want to save them? If you click No, changes will be lost.", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            If result = System.Windows.Forms.DialogResult.Yes Then
                Save(currentField)
            Else
                isDirty = False
            End If
        End If
        currentField = CType(cboProductsFields.SelectedItem, FieldDetailsAndSchema)
        If currentField IsNot Nothing Then
            Select Case currentField.FieldType
                Case TypeOfField.Checkbox
                    PopulateListviewWithCheckbox(currentField)
                Case Else
                    PopulateListviewWithDropdownField(currentField)
            End Select
            ' The quantity combo shows this field's stored quantity field, not the one left from the
            ' field before; showing it is no change of the settings.
            Dim wasDirtyGlobal As Boolean = isDirtyGlobal
            cboQtyFields.SelectedItem = cboQtyFields.Items.Cast(Of FieldDetailsAndSchema)().FirstOrDefault(Function(q) dic.ContainsKey(currentField.DisplayName) AndAlso dic.Item(currentField.DisplayName).Exists(Function(p) p.QuantityField = q.DisplayName))
            isDirty = False
            isDirtyGlobal = wasDirtyGlobal
        End If
    End Sub

    Private Sub PopulateListviewWithDropdownField(ByVal fds As FieldDetailsAndSchema)
        lvw.Items.Clear()
        If fds.DropdownItems <> String.Empty Then
            ' Dropdown values are stored as a single "~"-separated string, giving one grid row per
            ' value.
            Dim resultArray = fds.DropdownItems.Split("~"c)
            For Each item In resultArray
                Dim li As New ListViewItem(item)
                li.SubItems.Add(GetProductId(fds, item))
                lvw.Items.Add(li)
            Next
        End If
    End Sub

    Private Sub PopulateListviewWithCheckbox(ByVal fds As FieldDetailsAndSchema)
        lvw.Items.Clear()
        Dim li As New ListViewItem("Checked")
        li.SubItems.Add(GetProductId(fds, True))
        lvw.Items.Add(li)

        Dim li2 As New ListViewItem("Unchecked")
        li2.SubItems.Add(GetProductId(fds, False))
        lvw.Items.Add(li2)
    End Sub

    Private Function GetProductId(ByVal fds As FieldDetailsAndSchema, fieldValue As String) As String
        Dim result As String = Nothing
        If dic IsNot Nothing Then
            If dic.ContainsKey(fds.DisplayName) Then
                For Each prodInList In dic.Item(fds.DisplayName)
                    ' The comparison ignores case and the first match wins. A value with no entry
                    ' gives Nothing, which shows as an empty price cell.
                    If prodInList.ProductFieldValue.ToLower = fieldValue.ToLower Then
                        result = prodInList.StripeProductId
                        Exit For
                    End If
                Next
            End If
        End If
        Return result
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Save(CType(cboProductsFields.SelectedItem, FieldDetailsAndSchema))
    End Sub

    Private Sub Save(ByVal fds As FieldDetailsAndSchema)
        UpdateProductList(fds, CType(cboQtyFields.SelectedItem, FieldDetailsAndSchema))
        isDirty = False
    End Sub

    Private Sub UpdateProductList(ByVal fdsProduct As FieldDetailsAndSchema, ByVal fdsQuantity As FieldDetailsAndSchema)
        ' The field's whole list is cleared and rebuilt from the grid, so a row whose price ID was
        ' emptied is dropped rather than kept. Products under other field names are untouched.
        If dic.ContainsKey(fdsProduct.DisplayName) Then
            dic.Item(fdsProduct.DisplayName).Clear()
        End If
        For Each item As ListViewItem In lvw.Items
            If item.SubItems.Count > 0 AndAlso item.SubItems(1).Text <> String.Empty Then
                Dim product = GetStripeProduct(fdsProduct, fdsQuantity, item)
                If dic.ContainsKey(fdsProduct.DisplayName) Then
                    dic.Item(fdsProduct.DisplayName).Add(product)
                Else
                    dic.Add(fdsProduct.DisplayName, New List(Of StripeProduct) From {product})
                End If
            End If
        Next
    End Sub

    Private Function GetStripeProduct(ByVal fdsProduct As FieldDetailsAndSchema, ByVal fdsQuantity As FieldDetailsAndSchema, ByVal li As ListViewItem) As StripeProduct
        Dim result As New StripeProduct()
        result.ProductField = fdsProduct.DisplayName
        result.ProductFieldValue = GetFieldValue(li.SubItems(0).Text)
        result.StripeProductId = li.SubItems(1).Text
        ' Every product of the field gets the same quantity field. With no quantity field
        ' selected, QuantityField is left unset.
        If fdsQuantity IsNot Nothing Then
            result.QuantityField = fdsQuantity.DisplayName
        End If
        Return result
    End Function

    Private Function GetFieldValue(text As String) As String
        Select Case text
            Case "Checked"
                ' These Boolean returns become the strings "True" and "False". The "Checked" row
                ' is therefore saved with ProductFieldValue "True", matching what
                ' PopulateListviewWithCheckbox looks up when it passes True and False.
                Return True
            Case "Unchecked"
                Return False
            Case Else
                Return text
        End Select
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If isDirty Then
            Save(CType(cboProductsFields.SelectedItem, FieldDetailsAndSchema))
        End If
        ' Pending edits of the shown field are saved first, so they are included in the returned
        ' list. returnedProductList is only assigned here, on OK.
        returnedProductList = dic.ToProductList
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' The prompt defaults to No, so pressing Enter keeps the dialog open.
        If isDirtyGlobal Then
            Dim result As DialogResult = MessageBox.Show("You've made changes to your settings. If you continue, all changes will be list. Continue?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2)
            If result = System.Windows.Forms.DialogResult.No Then Return
        End If
        Me.DialogResult = DialogResult.Cancel
    End Sub

#End Region

#Region "Code pour le floating combo"

    Private Sub txtFloating_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFloating.KeyPress
        Select Case e.KeyChar
            Case ChrW(27)
                ' Escape restores the cell's text before hiding. The Leave handler then writes
                ' that original text back, yet it still marks the form dirty.
                txtFloating.Text = lvItem.SubItems(cColumnWithCombo).Text
                'must be hidden BEFORE setting focus to something else, or
                'we get infinite recursion.
                txtFloating.Visible = False
            Case ChrW(13)
                'must be hidden BEFORE setting focus to something else, or
                'we get infinite recursion.
                txtFloating.Visible = False
        End Select
    End Sub

    Private Sub lvw_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvw.MouseUp
        'find out the position of the clicked column
        Dim i As Integer
        Dim ColumnLeftX As Integer
        ' ColumnLeftX ends as the summed width of the columns before the price column, 150 with
        ' the designer widths. Clicks left of it do not open the editor.
        For i = 0 To cColumnWithCombo - 1
            ColumnLeftX += lvw.Columns(i).Width
        Next i
        If e.X < ColumnLeftX Then Exit Sub
        lvItem = lvw.GetItemAt(e.X, e.Y)
        If lvItem Is Nothing Then
            'no item here
            Exit Sub
        End If
        Dim rcSub As Rectangle
        'Get the rectangle for this subitem
        rcSub = lvItem.Bounds
        'Turn that into the bounds for the 2nd column
        Dim rcSubAt2ndColumn As New Rectangle(ColumnLeftX, rcSub.Y, _
            lvw.Columns(cColumnWithCombo).Width, rcSub.Height)
        'see if this rectangle includes the clicked location
        If rcSubAt2ndColumn.Left + lvw.Columns(cColumnWithCombo).Width < 0 _
            Then Exit Sub
        If rcSubAt2ndColumn.Left < 0 Then
            'the column starts off to the left - and ends in view
            If rcSubAt2ndColumn.Left + lvw.Columns(cColumnWithCombo).Width > lvw.Width _
                Then
                'the column extends both ends off the visible part
                'of the control
                rcSubAt2ndColumn.Width = lvw.Width
                rcSubAt2ndColumn.X = 0
            Else
                rcSubAt2ndColumn.Width = lvw.Columns(cColumnWithCombo).Width + _
                    rcSubAt2ndColumn.Left
                rcSubAt2ndColumn.X = ColumnLeftX
            End If
        Else
            'the column starts in view.
            If ColumnLeftX + lvw.Columns(cColumnWithCombo).Width > lvw.Width _
                Then
                'the column starts in the visible part of the control,
                'but ends to the right of the visible part
                rcSubAt2ndColumn.Width = lvw.Columns(cColumnWithCombo).Width + _
                    (lvw.Width - ColumnLeftX - lvw.Columns(cColumnWithCombo).Width)
            Else
                'the column both starts and ends in the visible range
            End If
        End If

        ' txtFloating sits in the GroupBox next to lvw, so list coordinates are shifted by lvw's
        ' position plus a small inset. For example, X 150 becomes 150 + 27 + 5 = 182.
        rcSubAt2ndColumn.Y = rcSubAt2ndColumn.Y + lvw.Top + 3
        rcSubAt2ndColumn.X = rcSubAt2ndColumn.X + lvw.Left + 5
        rcSubAt2ndColumn.Width = rcSubAt2ndColumn.Width - 4
        rcSubAt2ndColumn.Height = rcSubAt2ndColumn.Height - 3

        'set it in
        txtFloating.Bounds = rcSubAt2ndColumn
        Try
            'show the text box there
            txtFloating.Text = lvItem.SubItems(cColumnWithCombo).Text
            txtFloating.Text = Trim(txtFloating.Text)
        Catch ex As Exception
            txtFloating.Text = ""
        End Try
        txtFloating.Visible = True
        txtFloating.BringToFront()
        txtFloating.Focus()
    End Sub

    Private Sub lvw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvw.Click
        'the user click elsewhere in the list. Hide the text box.
        txtFloating.Visible = False
    End Sub

    Private Sub lvw_ColumnClick(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
        Handles lvw.ColumnClick
        'the user clicked the header. Hide the text box.
        txtFloating.Visible = False
    End Sub
#End Region

#Region "myCode - floating option"
    Private Sub txtFloating_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFloating.Leave
        ' Any exit from the editor writes its text into the cell and sets both dirty flags, even
        ' when nothing was typed.
        lvItem.SubItems(cColumnWithCombo).Text = txtFloating.Text
        'must be hidden BEFORE setting focus to something else, or
        'we get infinite recursion.
        txtFloating.Visible = False
        isDirty = True
        isDirtyGlobal = True
    End Sub

#End Region

    Private Sub cboQtyFields_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboQtyFields.SelectedIndexChanged
        isDirty = True
        isDirtyGlobal = True
    End Sub
End Class
