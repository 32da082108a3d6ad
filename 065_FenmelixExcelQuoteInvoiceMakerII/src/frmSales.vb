' Decides which opportunities, and which of their products, a merge uses. On Load it either takes
' the opportunities already picked in a grid and closes at once with Yes, or lists the
' opportunities of the current contact, company or group according to the table type given. OK
' requires at least one checked entry. Both paths end in WriteData, which fills ReturnedOppList
' and ReturnedProductList and has Module1 store each product's values in the merge under its
' running row number.
Imports Act.Framework.Opportunities
Imports Fenmelix.ACTExpo

''' <summary>
''' Chooses the opportunities of the current contact, company or group that a merge takes
''' (DialogResult.Yes), in the order shown. Their products follow in ReturnedProductList, each one's
''' values stored in the merge's placeholder values by its row. Opportunities already chosen in an
''' opportunity grid (Plugin.SelectedOppsManuallySelectedInGrid) are taken without asking.
''' </summary>
Friend Class frmSales
    Inherits Form

    Friend ReturnedOppList As New List(Of Opportunity)
    Friend ReturnedProductList As New List(Of OpportunityProduct)
    Private ReadOnly _t As ACTFunctions.TableType
    Private ReadOnly _merge As Merge
    Friend lstOpps As New CheckedListBox With {.Name = "lstOpps", .Location = New Point(12, 12), .Size = New Size(320, 200), .CheckOnClick = True, .DisplayMember = "Name"}
    Private WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(176, 222), .Width = 75}
    Private WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(257, 222), .Width = 75, .DialogResult = DialogResult.Cancel}

    Sub New(ByVal t As ACTFunctions.TableType, ByVal merge As Merge)
        _t = t
        _merge = merge
        Text = "Select the opportunities"
        ClientSize = New Size(344, 256)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        CancelButton = btnCancel
        Controls.AddRange(New Control() {lstOpps, btnOK, btnCancel})
    End Sub

    Private Sub frmSales_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Setting DialogResult during Load closes the form before it is shown, so the caller gets
        ' Yes without a visible window.
        If SelectedOppsManuallySelectedInGrid.Count > 0 Then
            WriteData(SelectedOppsManuallySelectedInGrid)
            DialogResult = DialogResult.Yes
            Return
        End If
        Dim list As OpportunityList = Nothing
        ' Any other table type leaves list as Nothing and the box empty, and OK then only shows
        ' the warning.
        Select Case _t
            Case ACTFunctions.TableType.Contact : list = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByContact(ACTAPPL.ApplicationState.CurrentContact.ID, Nothing)
            Case ACTFunctions.TableType.Company : list = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByCompany(ACTAPPL.ApplicationState.CurrentCompany.ID, Nothing)
            Case ACTFunctions.TableType.Group : list = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByGroup(ACTAPPL.ApplicationState.CurrentGroup.ID, Nothing)
        End Select
        If list IsNot Nothing Then
            For Each o As Opportunity In list
                lstOpps.Items.Add(o)
            Next
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If lstOpps.CheckedItems.Count = 0 Then
            MessageBox.Show("Please select an opportunity in the list!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        WriteData(lstOpps.CheckedItems.Cast(Of Opportunity)().ToList())
        DialogResult = DialogResult.Yes
    End Sub

    ''' <summary>Takes the opportunities and their products (by the template's product sort, else by
    ''' creation date), the products numbered on from one opportunity to the next.</summary>
    Private Sub WriteData(ByVal opps As List(Of Opportunity))
        ' Both lists are rebuilt from scratch, so a second call replaces the earlier results
        ' instead of adding to them.
        ReturnedOppList = New List(Of Opportunity)(opps)
        ReturnedProductList = New List(Of OpportunityProduct)
        For Each opp In opps
            Dim products As List(Of OpportunityProduct)
            ' Without a sort field Module1 orders the products; otherwise the framework sorts them
            ' by the template's field and default order.
            If _merge.template.Settings.ProductSortField Is Nothing Then
                products = Module1.GetSortedListOfOppProducts(opp.GetProducts(Nothing))
            Else
                products = Module1.ConvertToProductList(opp.GetProducts({New Act.Shared.Collections.SortCriteria(_merge.template.Settings.ProductSortField, _merge.template.Settings.DefaultProductSortOrder)}))
            End If
            For Each p In products
                ' Count before Add is the product's zero-based row across all opportunities: two
                ' products of the first opportunity take rows 0 and 1, and the first product of
                ' the second takes row 2.
                Module1.SaveProductDataToDictionaryPlaceholdersValues(ReturnedProductList.Count, p, _merge)
                ReturnedProductList.Add(p)
            Next
        Next
    End Sub
End Class
