' Lets the user pick and reorder an opportunity's products in a list view, then writes each
' selected product to the writer held by frmSales. Each product becomes a numbered [ProductN]
' section of field=value lines. Loading fills iOrder with product indexes in their natural order,
' and PopulateList builds one row per index, keeping that index as text in column 0. MoveUp and
' MoveDown rebuild iOrder from the current rows with two neighbours swapped, then repopulate. On
' OK, selected rows are visited top to bottom, and WriteProductData emits the fields named in
' sProductFields, mixing product values with values from the parent opportunity.
Imports Act.Framework.Opportunities
Imports Fenmelix.ExcelTemplates.modExcel

Public Class frmProducts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opportunity whose Products collection supplies every row; set once by the constructor and
    ''' read by Load, PopulateList, btnOK_Click and WriteProductData.
    ''' </summary>
    Dim m_Opp As Opportunity
    ''' <summary>
    ''' Scratch row object reused by PopulateList for each product it adds.
    ''' </summary>
    Dim lvItem As ListViewItem
    ''' <summary>
    ''' Display order as product indexes: iOrder(k) is the index into m_Opp.Products shown at row k.
    ''' It has one slot per product, and the swaps in MoveUp and MoveDown keep it a permutation.
    ''' </summary>
    Dim iOrder() As Integer

    ''' <summary>
    ''' Stores the opportunity only; the list is filled later by the Load handler, so Opp must be
    ''' set before the form is shown.
    ''' </summary>
    Public Sub New(ByVal Opp As Opportunity)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        m_Opp = Opp
    End Sub

    Private Sub frmProducts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' GetUpperBound gives the last product index, so iOrder gets one slot per product; for 3
        ' products the loop below makes it {0,1,2}.
        ReDim iOrder(m_Opp.Products.GetUpperBound(0))
        For i = 0 To iOrder.GetUpperBound(0)
            iOrder(i) = i
        Next i
        ' The first fill sorts by the index column and selects the top row.
        PopulateList(iOrder, 0, True)
    End Sub


    ''' <summary>
    ''' Rebuilds every row from the form's iOrder array. Column 0 holds the product index as text,
    ''' which btnOK_Click and the move methods read back; then come name, item number, and quantity
    ''' and total formatted with N. SelectedIndex is a row position taken after any sort.
    ''' </summary>
    Private Sub PopulateList(ByVal Order() As Integer, ByVal SelectedIndex As Integer, ByVal Sort As Boolean)
        Dim i As Integer
        lvwProducts.Items.Clear()
        For i = 0 To iOrder.GetUpperBound(0)
            lvItem = New ListViewItem(CStr(iOrder(i)))
            lvItem.SubItems.Add(m_Opp.Products.Item(iOrder(i)).Name)
            lvItem.SubItems.Add(m_Opp.Products.Item(iOrder(i)).ItemNumber)
            lvItem.SubItems.Add(m_Opp.Products.Item(iOrder(i)).Quantity.ToString("N"))
            lvItem.SubItems.Add(m_Opp.Products.Item(iOrder(i)).Total.ToString("N"))
            lvwProducts.Items.Add(lvItem)
            lvwProducts.Focus()
        Next i

        If Sort = True Then
            ' The comparer reads column 0 as integers, so rows come out 0,1,…,9,10 rather than in
            ' text order. The sorter is cleared afterwards so the order built with MoveUp and
            ' MoveDown isn't re-sorted later.
            lvwProducts.ListViewItemSorter = New ListViewItemComparer(0)
            lvwProducts.Sort()
            lvwProducts.ListViewItemSorter = Nothing
        End If

        ' The selection set here is what MoveUp, MoveDown and btnOK_Click read from SelectedItems.
        lvwProducts.Items(SelectedIndex).Selected = True
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim i As Integer
        ' Nothing is written unless at least one row is selected, and the form then stays open.
        If lvwProducts.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select at least one product!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        Else
            ' Rows are visited top to bottom, so each selected product's [ProductN] number follows
            ' its on-screen position. The row's column-0 text maps back to its product in
            ' m_Opp.Products.
            For i = 0 To lvwProducts.Items.Count - 1
                If lvwProducts.Items(i).Selected = True Then
                    WriteProductData(m_Opp, m_Opp.Products.Item(CInt(lvwProducts.Items(i).Text)))
                End If
            Next i

            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Appends one section to frmSales.sWriter and advances the shared frmSales.iProductCount, so
    ''' numbering continues across calls: when the count is 0, the call writes [Product1]. For each
    ''' entry of sProductFields that isn't Nothing, the name is matched case-insensitively and
    ''' written back as given with its value, e.g. Price=12.5. Names matching no branch produce no
    ''' line.
    ''' </summary>
    Public Sub WriteProductData(ByVal Opp As Opportunity, ByVal Prod As OpportunityProduct)
        Dim tmpDesc As OpportunityFieldDescriptor
        Dim val As String
        Dim i As Integer
        Dim sTmp2 As String
        frmSales.iProductCount += 1
        frmSales.sWriter.WriteLine("[Product" & frmSales.iProductCount & "]")

        For i = 0 To sProductFields.GetUpperBound(0)
            If sProductFields(i) IsNot Nothing Then
                ' Uppercased once so the comparisons below ignore case. The first matching branch
                ' wins, so product fields are checked before opportunity fields, and both before
                ' the user-defined labels.
                sTmp2 = sProductFields(i).ToUpper
                If sTmp2 = "PRODUCTNAME" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Prod.Name)
                ElseIf sTmp2 = "ITEMNUMBER" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Prod.ItemNumber)
                ElseIf sTmp2 = "COST" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Prod.Cost)
                ElseIf sTmp2 = "PRICE" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Prod.Price)
                ElseIf sTmp2 = "ADJUSTEDPRICE" Then
                    ' DiscountPrice and Total use N formatting, while Cost, Price, Discount and
                    ' Quantity use default string conversion.
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Prod.DiscountPrice.ToString("N"))
                ElseIf sTmp2 = "DISCOUNT" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Prod.Discount)
                ElseIf sTmp2 = "SUBTOTAL" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Prod.Total.ToString("N"))
                ElseIf sTmp2 = "EDITDATE" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Prod.EditDate))
                ElseIf sTmp2 = "QUANTITY" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Prod.Quantity)
                ElseIf sTmp2 = "CREATEDATE" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Prod.CreateDate))
                    'OPPS
                ElseIf sTmp2 = "ACTUALCLOSEDATE" Then
                    ' From here on, values come from the parent opportunity, so each product
                    ' section repeats them.
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Opp.ActualCloseDate))
                ElseIf sTmp2 = "ASSOCIATES" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Opp.Associates)
                ElseIf sTmp2 = "COMPETITOR" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Opp.Competitor)
                ElseIf sTmp2 = "CREATEDATE" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Opp.CreateDate))
                ElseIf sTmp2 = "CREATOR" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Opp.CreatorName)
                ElseIf sTmp2 = "DAYSOPEN" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Opp.DaysOpen)
                ElseIf sTmp2 = "DETAILS" Then
                    ' rtb converts the RTF held in Details to plain text before it is written.
                    rtb.Rtf = Opp.Details
                    val = rtb.Text
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & val)
                ElseIf sTmp2 = "EDITDATE" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Opp.EditDate))
                ElseIf sTmp2 = "ESTIMATEDCLOSEDATE" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Opp.EstimatedCloseDate))
                ElseIf sTmp2 = "GROSSMARGIN" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Opp.GrossMargin)
                ElseIf sTmp2 = "ISPRIVATE" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Opp.IsPrivate)
                ElseIf sTmp2 = "MANAGER" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Opp.ManagerName)
                ElseIf sTmp2 = "ACTUALCLOSEDATE" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Opp.ActualCloseDate))
                ElseIf sTmp2 = "OPPORTUNITYNAME" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Opp.Name)
                ElseIf sTmp2 = "OPENDATE" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(Opp.OpenDate))
                ElseIf sTmp2 = "PROBABILITY" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Opp.Probability)
                ElseIf sTmp2 = "PROCESSNAME" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Opp.ProcessName)
                ElseIf sTmp2 = "PRODUCTTOTAL" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Opp.ProductTotal)
                ElseIf sTmp2 = "REASON" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Opp.Reason)
                ElseIf sTmp2 = "SOURCE" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Opp.Source)
                ElseIf sTmp2 = "STAGE" Then
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & Opp.Stage.Name)
                ElseIf sTmp2 = "STATUS" Then
                    ' Status is written as its underlying integer, not its name.
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & CInt(Opp.Status))

                ElseIf sTmp2 = UCase(sUserFieldLabels(0)) Then
                    tmpDesc = New OpportunityFieldDescriptor(OpportunityField.UserDefinedString01)
                    val = CStr(tmpDesc.GetValue(Opp))
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(val))
                ElseIf sTmp2 = UCase(sUserFieldLabels(1)) Then
                    tmpDesc = New OpportunityFieldDescriptor(OpportunityField.UserDefinedString02)
                    val = CStr(tmpDesc.GetValue(Opp))
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(val))
                ElseIf sTmp2 = UCase(sUserFieldLabels(2)) Then
                    tmpDesc = New OpportunityFieldDescriptor(OpportunityField.UserDefinedString03)
                    val = CStr(tmpDesc.GetValue(Opp))
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(val))
                ElseIf sTmp2 = UCase(sUserFieldLabels(3)) Then
                    tmpDesc = New OpportunityFieldDescriptor(OpportunityField.UserDefinedString04)
                    val = CStr(tmpDesc.GetValue(Opp))
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(val))
                ElseIf sTmp2 = UCase(sUserFieldLabels(4)) Then
                    tmpDesc = New OpportunityFieldDescriptor(OpportunityField.UserDefinedString05)
                    val = CStr(tmpDesc.GetValue(Opp))
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(val))
                ElseIf sTmp2 = UCase(sUserFieldLabels(5)) Then
                    tmpDesc = New OpportunityFieldDescriptor(OpportunityField.UserDefinedString06)
                    val = CStr(tmpDesc.GetValue(Opp))
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(val))
                ElseIf sTmp2 = UCase(sUserFieldLabels(6)) Then
                    tmpDesc = New OpportunityFieldDescriptor(OpportunityField.UserDefinedString07)
                    val = CStr(tmpDesc.GetValue(Opp))
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(val))
                ElseIf sTmp2 = UCase(sUserFieldLabels(7)) Then
                    tmpDesc = New OpportunityFieldDescriptor(OpportunityField.UserDefinedString08)
                    val = CStr(tmpDesc.GetValue(Opp))
                    frmSales.sWriter.WriteLine(sProductFields(i) & "=" & FormatForExport(val))
                End If
            End If
        Next i
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        MoveUp()
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        MoveDown()
    End Sub



    ''' <summary>
    ''' Swaps the selected row with the one above by rebuilding iOrder from the rows' column-0 text.
    ''' With rows 0,1,2 and row 2 selected, iOrder becomes {0,2,1} and row 1 is reselected, so
    ''' repeated clicks keep moving the same product. Does nothing when there is no selection or the
    ''' top row is selected.
    ''' </summary>
    Private Sub MoveUp()
        Dim i As Integer
        Dim iIndex As Integer
        If lvwProducts.SelectedItems.Count = 0 Then
            lvwProducts.Focus()
            Exit Sub
        End If
        ' When several rows are selected, only the first one moves.
        iIndex = lvwProducts.SelectedItems.Item(0).Index
        If iIndex = 0 Then
            lvwProducts.Focus()
            Exit Sub
        Else
            For i = 0 To iIndex - 2
                iOrder(i) = CInt(lvwProducts.Items(i).Text)
            Next i
            iOrder(iIndex - 1) = CInt(lvwProducts.Items(iIndex).Text)
            iOrder(iIndex) = CInt(lvwProducts.Items(iIndex - 1).Text)
            For i = iIndex + 1 To iOrder.GetUpperBound(0)
                iOrder(i) = CInt(lvwProducts.Items(i).Text)
            Next i
        End If

        ' BeginUpdate and EndUpdate stop redraws while every row is rebuilt; Sort is False so the
        ' swapped order stays.
        lvwProducts.BeginUpdate()
        PopulateList(iOrder, iIndex - 1, False)
        lvwProducts.EndUpdate()
    End Sub

    ''' <summary>
    ''' Mirror of MoveUp: with rows 0,1,2 and row 0 selected, iOrder becomes {1,0,2} and row 1 is
    ''' reselected. Does nothing when there is no selection or the bottom row is selected.
    ''' </summary>
    Private Sub MoveDown()
        Dim i As Integer
        Dim iIndex As Integer
        If lvwProducts.SelectedItems.Count = 0 Then
            lvwProducts.Focus()
            Exit Sub
        End If
        iIndex = lvwProducts.SelectedItems.Item(0).Index
        If iIndex = lvwProducts.Items.Count - 1 Then
            lvwProducts.Focus()
            Exit Sub
        Else
            For i = 0 To iIndex - 1
                iOrder(i) = CInt(lvwProducts.Items(i).Text)
            Next i
            iOrder(iIndex) = CInt(lvwProducts.Items(iIndex + 1).Text)
            iOrder(iIndex + 1) = CInt(lvwProducts.Items(iIndex).Text)
            For i = iIndex + 2 To iOrder.GetUpperBound(0)
                iOrder(i) = CInt(lvwProducts.Items(i).Text)
            Next i
        End If

        lvwProducts.BeginUpdate()
        PopulateList(iOrder, iIndex + 1, False)
        lvwProducts.EndUpdate()
    End Sub

    'Implements the manual sorting of items by column.
    Public Class ListViewItemComparer
        Implements IComparer
        ''' <summary>
        ''' Index of the subitem whose text is compared; the parameterless constructor uses 0.
        ''' </summary>
        Private col As Integer
        Public Sub New()
            col = 0
        End Sub
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub
        ''' <summary>
        ''' Returns negative, zero or positive as x's column value is below, equal to or above y's;
        ''' CInt throws if the text isn't numeric.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim retVal As Integer = -1
            ' Compares the chosen column's text as numbers. It is used only for column 0, the hidden
            ' index.
            retVal = CInt(CType(x, ListViewItem).SubItems(col).Text).CompareTo(CInt(CType(y, ListViewItem).SubItems(col).Text))
            Return retVal
        End Function
    End Class

End Class
