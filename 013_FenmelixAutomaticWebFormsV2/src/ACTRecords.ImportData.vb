' Splits a submitted form result into import data grouped by target table, and turns opportunity
' product fields into products on an opportunity. GetImportData walks the result's values together
' with the field schema at the same index. It puts main-table fields in one list and other tables'
' fields in a dictionary keyed by table name. AddProductToOpp takes one such list and groups it
' into products by the last character of each display name. It then builds a template per group
' and adds each to the opportunity, collecting exception messages instead of stopping.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Act.Framework
Imports Act.Framework.Custom
Imports Act.Framework.Campaigns
Imports Act.Framework.Opportunities
Imports Act.Framework.Persons
Imports System.Linq
Imports Act.Framework.Users

Partial Public Class ACTRecords


    ''' <summary>
    ''' Data and FieldSchema.Data are read by the same index, so the schema list must hold at least
    ''' as many entries as the data list.
    ''' </summary>
    Friend Shared Function GetImportData(currentResult As FormResult, currentForm As AutoFormV2, tt As TableType) As MultipleRecordImportData
        Dim importData As New MultipleRecordImportData
        Dim mainTbn As String = Nothing
        If tt = TableType.CustomTable Then
            mainTbn = currentForm.CustomTableInfo.CustomTableName
        ElseIf tt = TableType.Prediction Then
            '//The site form data here refer to Opportunity table!
            mainTbn = "Opportunity"
        Else
            ' For other table types the enum member's name serves as the main table name, which is
            ' compared without regard to case below.
            mainTbn = tt.ToString
        End If
        Dim i As Integer
        For i = 0 To currentResult.Data.Count - 1
            Dim currentFs As FieldSchemaData = currentResult.FieldSchema.Data(i)
            Dim currentFd As FormResultData = currentResult.Data(i)
            Dim resultTable As String = Nothing


            resultTable = MultiTableField.GetTableNameFromDisplayName(currentFs.DisplayName)
            ' A display name that yields no table name, or yields the main table in any letter
            ' case, counts as a main-table field.
            If (resultTable = String.Empty) OrElse (resultTable.ToLower = mainTbn.ToLower) Then
                'I fields in the main table
                importData.MainRecordImportData.Add(New SingleRecordImportData(currentFd, currentFs))
            Else
                ' The first field of a secondary table creates that table's list, and later fields
                ' append to it in form order.
                If importData.SecondaryImportData.ContainsKey(resultTable) Then
                    importData.SecondaryImportData(resultTable).Add(New SingleRecordImportData(currentFd, currentFs))
                Else
                    importData.SecondaryImportData.Add(resultTable,
                        New List(Of SingleRecordImportData) From {New SingleRecordImportData(currentFd, currentFs)})
                End If
            End If
        Next
        Return importData
    End Function

    Private Shared Function AddProductToOpp(opp As Opportunity, ByRef importIssues As List(Of String), importData As List(Of SingleRecordImportData)) As OpportunityProduct
        AddProductToOpp = Nothing
        Dim prdDataList As New List(Of List(Of SingleRecordImportData))
        For i = 0 To importData.Count - 1
            Dim fieldName As String = importData(i).FieldSchemaData.DisplayName
            Dim endNumber As Integer
            ' The last digit of the display name picks the product, so "Quantity2" goes to group
            ' 1. Names without a final digit, or ending in 0, go to group 0.
            If IsNumeric(Right(fieldName, 1)) AndAlso Right(fieldName, 1) <> "0" Then
                ' For "Price3" the index is 2, and the While loop pads empty lists until index 2
                ' exists.
                endNumber = Right(fieldName, 1) - 1
                While Not prdDataList.Count > endNumber
                    prdDataList.Add(New List(Of SingleRecordImportData))
                End While
                prdDataList(endNumber).Add(importData(i))
            Else
                If prdDataList.Count = 0 Then
                    prdDataList.Add(New List(Of SingleRecordImportData))
                End If
                prdDataList(0).Add(importData(i))
            End If
        Next

        For Each prdList In prdDataList
            ' Padded gaps are skipped, such as groups 0 and 1 when a form has only fields ending
            ' in 3.
            If prdList.Count = 0 Then Continue For
            Dim newProd As New AddProductTemplate

            For i = 0 To prdList.Count - 1
                Dim resData As FormResultData = prdList(i).FormResultData
                Dim fs As FieldSchemaData = prdList(i).FieldSchemaData

                If fs.RealName = "TBL_PRODUCTSERVICE.QUANTITY" Then
                    ' A missing or non-numeric quantity or price leaves the template's default
                    ' value.
                    If resData.Value IsNot Nothing AndAlso IsNumeric(resData.Value) Then newProd.Quantity = CDec(resData.Value)
                ElseIf fs.RealName = "TBL_PRODUCTSERVICE.NAME" Then
                    newProd.ProductName = resData.Value
                ElseIf fs.RealName = "TBL_PRODUCTSERVICE.UNITPRICE" Then
                    If resData.Value IsNot Nothing AndAlso IsNumeric(resData.Value) Then newProd.Price = CDec(resData.Value)
                End If
            Next

            ' Only the last successfully added product is returned, or Nothing if none succeed; a
            ' failure records its message and the loop moves on to the next group.
            Try
                AddProductToOpp = Fenmelix.ACTExpo.OpportunityManager.AddProductToOpportunity(opp, newProd, Plugin.ACTAPPL)
            Catch ex As Exception
                importIssues.Add(ex.Message)
            End Try
        Next

    End Function


End Class
