''' <summary>
''' Turns a list of MCResults into a DataTable named after that type by reflection: each public
''' instance property becomes a column, with Nullable(Of T) properties mapped to T by GetCoreType,
''' and each list item becomes a row of its property values.
''' </summary>
Module Data
    Friend Function ToDataTable(ByVal lst As List(Of MCResults)) As DataTable
        Dim tbl As New DataTable(GetType(MCResults).Name)
        Dim props() As Reflection.PropertyInfo = GetType(MCResults).GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
        For Each p As Reflection.PropertyInfo In props
            ' DataColumn cannot take Nullable(Of T), so an Integer? property becomes an Integer
            ' column.
            Dim t As Type = GetCoreType(p.PropertyType)
            tbl.Columns.Add(p.Name, t)
        Next
        For Each itm In lst
            Dim values(props.Length - 1) As Object
            For i As Integer = 0 To props.Length - 1
                Try
                    ' If a getter throws, its slot stays Nothing and the row is still added.
                    values(i) = props(i).GetValue(itm, Nothing)
                Catch ex As Exception

                End Try
            Next
            tbl.Rows.Add(values)
        Next
        Return tbl
    End Function

    Private Function IsNullable(ByVal t As Type) As Boolean
        ' Reference types and Nullable(Of T) structures count as nullable; other value types
        ' don't.
        Return Not t.IsValueType OrElse (t.IsGenericType AndAlso t.GetGenericTypeDefinition Is GetType(Nullable(Of )))
    End Function

    Private Function GetCoreType(ByVal t As Type) As Type
        ' Nothing, plain value types and reference types come back unchanged.
        If t IsNot Nothing AndAlso IsNullable(t) Then
            If Not t.IsValueType Then
                Return t
            Else
                Return Nullable.GetUnderlyingType(t)
            End If
        Else
            Return t
        End If
    End Function

End Module
