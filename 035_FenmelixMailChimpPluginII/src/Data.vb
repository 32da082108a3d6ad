' Flattens lists of MailChimp result, campaign status and static segment objects into DataTables
' by reflection. Each ToDataTable overload names the table after the element type and adds one
' column per public instance property, typed through GetCoreType. It then fills one row per list
' item from the same property array, so values line up with columns by position. An empty list
' yields a table with columns and no rows.
Imports System.Reflection
Imports Fenmelix.MailChimpConnectII

Module Data

    ''' <summary>
    ''' Column order follows the order GetProperties returns, and the row loop reuses the same props
    ''' array so each value lands in its matching column.
    ''' </summary>
    Friend Function ToDataTable(ByVal resultList As List(Of MCResult)) As DataTable
        Dim dt As New DataTable(GetType(MCResult).Name)
        Dim props As PropertyInfo() = GetType(MCResult).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        For Each prop As PropertyInfo In props
            Dim t As Type = GetCoreType(prop.PropertyType)
            Try
                dt.Columns.Add(prop.Name, t)
            Catch ex As Exception
                ' A column that DataTable rejects is skipped rather than aborting the whole
                ' conversion.
                Continue For
            End Try
        Next

        For Each row As MCResult In resultList
            Dim values As Object() = New Object(props.Length - 1) {}
            For i As Integer = 0 To props.Length - 1
                Try
                    values(i) = props(i).GetValue(row, Nothing)
                Catch ex As Exception
                    ' A getter that throws leaves its slot Nothing instead of dropping the row.
                    Continue For
                End Try
            Next
            dt.Rows.Add(values)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Same steps as the MCResult overload, applied to CampaignStatus; an edit to one overload does
    ''' not carry over to the other two.
    ''' </summary>
    Friend Function ToDataTable(ByVal statusList As List(Of CampaignStatus)) As DataTable
        Dim dt As New DataTable(GetType(CampaignStatus).Name)
        Dim props As PropertyInfo() = GetType(CampaignStatus).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        For Each prop As PropertyInfo In props
            Dim t As Type = GetCoreType(prop.PropertyType)
            Try
                dt.Columns.Add(prop.Name, t)
            Catch ex As Exception
                Continue For
            End Try
        Next

        For Each row As CampaignStatus In statusList
            Dim values As Object() = New Object(props.Length - 1) {}
            For i As Integer = 0 To props.Length - 1
                Try
                    values(i) = props(i).GetValue(row, Nothing)
                Catch ex As Exception
                    Continue For
                End Try
            Next
            dt.Rows.Add(values)
        Next
        Return dt
    End Function

    Friend Function ToDataTable(ByVal segmentList As List(Of MailingStaticSegment)) As DataTable
        Dim dt As New DataTable(GetType(MailingStaticSegment).Name)
        Dim props As PropertyInfo() = GetType(MailingStaticSegment).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        For Each prop As PropertyInfo In props
            Dim t As Type = GetCoreType(prop.PropertyType)
            Try
                dt.Columns.Add(prop.Name, t)
            Catch ex As Exception
                Continue For
            End Try
        Next

        For Each row As MailingStaticSegment In segmentList
            Dim values As Object() = New Object(props.Length - 1) {}
            For i As Integer = 0 To props.Length - 1
                Try
                    values(i) = props(i).GetValue(row, Nothing)
                Catch ex As Exception
                    Continue For
                End Try
            Next
            dt.Rows.Add(values)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' True for any reference type and for Nullable(Of T); plain value types such as Integer return
    ''' False.
    ''' </summary>
    Private Function IsNullable(ByVal t As Type) As Boolean
        Return Not t.IsValueType OrElse (t.IsGenericType AndAlso t.GetGenericTypeDefinition() Is GetType(Nullable(Of )))
    End Function

    ''' <summary>
    ''' DataColumn does not accept Nullable(Of T), so Nullable(Of Date) unwraps to Date while String
    ''' or Integer pass through unchanged; a Nothing type returns Nothing.
    ''' </summary>
    Private Function GetCoreType(ByVal t As Type) As Type
        Dim [cType] As Type = Nothing
        If t IsNot Nothing Then
            [cType] = Nullable.GetUnderlyingType(t)
            If [cType] Is Nothing Then
                [cType] = t
            End If
        End If
        Return [cType]
    End Function

End Module
