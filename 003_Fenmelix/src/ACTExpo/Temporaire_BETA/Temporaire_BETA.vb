' Reads product field metadata and values, stages and processes, either through the ACT framework
' or by SQL over an ActOLE connection. Each public function is marked obsolete in favor of another
' API. The three list readers share one pattern: open the connection, run one SELECT, collect
' column 0 of each row, and close the reader and connection in Finally. They return Nothing
' instead of an empty list. Errors are swallowed at each level, so a failed query looks the same
' as an empty table. The Type/ITEM_TYPE alias ties RetrieveCustomProductFieldNames to
' GetProductFieldValue.
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.OleDb

Namespace ACTExpo.Temporaire_BETA
Public Module Temporaire_BETA

#Region "Declarations"
    ''' <summary>
    ''' Alias shown in place of the ITEM_TYPE column; RetrieveCustomProductFieldNames emits it and
    ''' GetProductFieldValue maps it back, so the two must stay in step.
    ''' </summary>
    Dim cReplaceITEM_TYPE As String = "Type"
#End Region
    ''' <summary>
    ''' Get the product field descriptor based on the display name
    ''' </summary>
    ''' <param name="Name">product field display name</param>
    <Obsolete("Use ProductFieldsManager instead")> _
    Public Function GetProductFieldByDisplayName(ByVal ACTAPP As Act.UI.ActApplication, ByVal Name As String) As DBFieldDescriptor

        ' Linear scan over every product descriptor; the first exact display-name match is
        ' returned, and Nothing means no match.
        Dim FieldList As DBFieldDescriptor() = ACTAPP.ActFramework.Products.GetFieldDescriptors
        Dim item As Integer
        For item = 0 To FieldList.GetUpperBound(0)
            If FieldList(item).DisplayName = Name Then
                Return FieldList(item)
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Get a list of stages stored in ACT
    ''' </summary>
    ''' <returns>List of stages</returns>
    <Obsolete("Get the process then get the stages from the process instead")> _
    Public Function GetStages(ByVal ACTAPP As Act.UI.ActApplication) As List(Of String)
        Dim stageList As New List(Of String)

        ' Get ole driver
        Dim oleDriver As New ActOLE(ACTAPP)
        Dim dr As OleDbDataReader
        dr = Nothing
        ' If the connection does not report Open, no query runs and the function returns Nothing.
        If oleDriver.OpenConnection = ConnectionState.Open Then
            oleDriver.Command.CommandText = "SELECT [STAGE] FROM STAGE"

            Try
                dr = oleDriver.Command.ExecuteReader
                If dr.HasRows Then
                    While dr.Read
                        ' A row whose value cannot be read is skipped without ending the loop.
                        Try
                            stageList.Add(dr(0).ToString)
                        Catch ex As Exception

                        End Try

                    End While
                End If

            Catch ex As Exception

            Finally
                Try
                    ' The reader is closed before the connection; failures while closing are
                    ' ignored.
                    If dr IsNot Nothing Then dr.Close()
                    oleDriver.CloseConnection()
                Catch ex As Exception

                End Try
            End Try
        End If

        ' Callers must handle Nothing, because an empty table, a failed open and a query error all
        ' end here.
        If stageList.Count = 0 Then
            Return Nothing
        Else
            Return stageList
        End If

    End Function
    ''' <summary>
    ''' Get a list of processes stored in ACT
    ''' </summary>
    ''' <returns>List of processes</returns>
    <Obsolete("Use ActFramework.StageManager.Processes instead.")> _
    Public Function GetProcesses(ByVal ACTAPP As Act.UI.ActApplication) As List(Of String)
        Dim processList As New List(Of String)

        ' Get ole driver
        Dim oleDriver As New ActOLE(ACTAPP)
        Dim dr As OleDbDataReader
        dr = Nothing
        If oleDriver.OpenConnection = ConnectionState.Open Then
            oleDriver.Command.CommandText = "SELECT [PROCESS] FROM PROCESS"

            Try
                dr = oleDriver.Command.ExecuteReader
                If dr.HasRows Then
                    While dr.Read
                        Try
                            processList.Add(dr(0).ToString)
                        Catch ex As Exception

                        End Try

                    End While
                End If

            Catch ex As Exception

            Finally
                Try
                    If dr IsNot Nothing Then dr.Close()
                    oleDriver.CloseConnection()
                Catch ex As Exception

                End Try
            End Try
        End If

        If processList.Count = 0 Then
            Return Nothing
        Else
            Return processList
        End If

    End Function

    ''' <summary>
    ''' Get a list of custom Product Fields
    ''' </summary>
    ''' <returns> list of FIELD_NAME </returns>
    <Obsolete("Use ProductFieldsManager instead")> _
    Public Function RetrieveCustomProductFieldNames(ByVal ACTAPP As Act.UI.ActApplication) As List(Of String)

        Dim CustomProductFields As New List(Of String)

        ' Get ole driver
        Dim oleDriver As New ActOLE(ACTAPP)
        Dim dr As OleDbDataReader
        dr = Nothing
        If oleDriver.OpenConnection = ConnectionState.Open Then
            ' Lists every column of the product table from the schema view; the loop below filters
            ' out built-in columns so that only custom ones remain.
            oleDriver.Command.CommandText = "SELECT COLUMN_NAME FROM (INFORMATION_SCHEMA.COLUMNS) WHERE (TABLE_NAME = 'PRODUCT_SERVICE')"

            Try
                dr = oleDriver.Command.ExecuteReader
                If dr.HasRows Then
                    While dr.Read
                        Try
                            Dim Field As String = dr(0).ToString
                            ' Built-in names are lowercase and pipe-delimited on both ends so that
                            ' a lookup matches whole names only. For example, "Unit_Price" becomes
                            ' "|unit_price|" and is excluded, while a custom "unit" is not found
                            ' and is kept.
                            Dim OriginalField As String = "|create_date|discount_price|discount_type|edit_date|extended_amt|item_code|last_edited_by|name|productid|productserviceid|quantity|record_creator|unit_cost|unit_discount|unit_price|"
                            If OriginalField.IndexOf("|" & Field.ToLower & "|") = -1 Then
                                ' ITEM_TYPE is not in the built-in list, so it passes the filter
                                ' and is returned as the alias "Type".
                                If Field.ToLower = "item_type" Then Field = cReplaceITEM_TYPE
                                CustomProductFields.Add(Field)
                            End If

                        Catch ex As Exception

                        End Try

                    End While
                End If

            Catch ex As Exception

            Finally
                Try
                    If dr IsNot Nothing Then dr.Close()
                    oleDriver.CloseConnection()
                Catch ex As Exception

                End Try
            End Try
        End If

        If CustomProductFields.Count = 0 Then
            Return Nothing
        Else
            Return CustomProductFields
        End If
    End Function
    <Obsolete("Use ProductFieldsManager instead")> _
    Public Function GetProductFieldValue(ByVal ACTAPP As Act.UI.ActApplication, ByVal FieldColumn As String, ByVal ProductID As String) As Object
        Dim FieldValue As Object = Nothing

        ' Get ole driver
        Dim oleDriver As New ActOLE(ACTAPP)
        Dim dr As OleDbDataReader
        dr = Nothing
        If oleDriver.OpenConnection = ConnectionState.Open Then
            ' Reverses the alias so the SQL names the real column.
            If FieldColumn = cReplaceITEM_TYPE Then FieldColumn = "ITEM_TYPE"
            ' A column name cannot be bound as a parameter, so it is bracket-quoted with each ']'
            ' doubled; a Nothing column becomes empty brackets.
            oleDriver.Command.CommandText &= " SELECT [" & If(FieldColumn, String.Empty).Replace("]", "]]") & "] FROM PRODUCT_SERVICE WHERE PRODUCTSERVICEID = ?"
            ' OLE DB binds parameters to '?' placeholders by position, so the name given here is
            ' not matched; a Nothing ID is sent as an empty string.
            oleDriver.Command.Parameters.AddWithValue("@ProductID", If(ProductID, String.Empty))

            Try
                dr = oleDriver.Command.ExecuteReader
                If dr.HasRows Then
                    ' If several rows match, the last row's value is kept; with no row or an
                    ' error, the result stays Nothing.
                    While dr.Read

                        FieldValue = dr(0)

                    End While
                End If

            Catch ex As Exception

            Finally
                Try
                    If dr IsNot Nothing Then dr.Close()
                    oleDriver.CloseConnection()
                Catch ex As Exception

                End Try
            End Try
        End If

        Return FieldValue
    End Function

    ''' <summary>
    ''' Product fields of an opportunity, numbered 0 to 9 in declaration order.
    ''' </summary>
    Public Enum OpportunityProductField
        Product_Name
        Product_Cost
        Product_Create_Date
        Product_Discount
        Product_Unit_Discount_Price
        Product_Edit_Date
        Product_Item_Number
        Product_Unit_Price
        Product_Quantity
        Product_Total
    End Enum

End Module
End Namespace
