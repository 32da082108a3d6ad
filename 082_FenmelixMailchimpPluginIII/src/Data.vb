' Converts lists of plugin result objects into DataTable instances by reflection, so a list of any
' of the four supported element types can be shown or bound as rows. Each ToDataTable overload
' builds one column per public instance property, typed through GetCoreType. It then copies each
' item's property values into a row in that same property order.
Imports System.Reflection
Imports Fenmelix.MailchimpConnectIII
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core

Module Data

    Friend Function ToDataTable(ByVal resultList As List(Of MCResult)) As DataTable
        ' The table is named after the element type, so a list of MCResult gives a table named
        ' MCResult.
        Dim table As New DataTable(GetType(MCResult).Name)
        Dim props As PropertyInfo() = GetType(MCResult).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        For Each prop As PropertyInfo In props
            ' Nullable property types are unwrapped because a DataColumn cannot be typed as
            ' Nullable(Of T); an Integer? property becomes an Integer column.
            Dim propType As Type = GetCoreType(prop.PropertyType)
            ' A column the collection rejects is skipped, and the conversion carries on with the
            ' next property.
            Try
                table.Columns.Add(prop.Name, propType)
            Catch ex As Exception
            End Try
        Next
        For Each item As MCResult In resultList
            ' One slot per property, indexed like the columns, so values(i) goes to the column
            ' added for props(i); three properties give values(0) to values(2).
            Dim values(props.Length - 1) As Object
            For i As Integer = 0 To props.Length - 1
                ' A getter that throws leaves its slot as Nothing, and the row is still added.
                Try
                    values(i) = props(i).GetValue(item, Nothing)
                Catch ex As Exception
                End Try
            Next
            ' Rows.Add matches the array to the table's columns by position.
            table.Rows.Add(values)
        Next
        Return table
    End Function

    ''' <summary>
    ''' Same reflection steps as the MCResult overload, applied to CampaignStatusEnum items.
    ''' </summary>
    Friend Function ToDataTable(ByVal statusList As List(Of CampaignStatusEnum)) As DataTable
        Dim table As New DataTable(GetType(CampaignStatusEnum).Name)
        Dim props As PropertyInfo() = GetType(CampaignStatusEnum).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        For Each prop As PropertyInfo In props
            Dim propType As Type = GetCoreType(prop.PropertyType)
            Try
                table.Columns.Add(prop.Name, propType)
            Catch ex As Exception
            End Try
        Next
        For Each item As CampaignStatusEnum In statusList
            Dim values(props.Length - 1) As Object
            For i As Integer = 0 To props.Length - 1
                Try
                    values(i) = props(i).GetValue(item, Nothing)
                Catch ex As Exception
                End Try
            Next
            table.Rows.Add(values)
        Next
        Return table
    End Function

    ''' <summary>
    ''' Same reflection steps, applied to SupraTag items; the table is named SupraTag.
    ''' </summary>
    Friend Function ToDataTable(ByVal segmentList As List(Of SupraTag)) As DataTable
        Dim table As New DataTable(GetType(SupraTag).Name)
        Dim props As PropertyInfo() = GetType(SupraTag).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        For Each prop As PropertyInfo In props
            Dim propType As Type = GetCoreType(prop.PropertyType)
            Try
                table.Columns.Add(prop.Name, propType)
            Catch ex As Exception
            End Try
        Next
        For Each item As SupraTag In segmentList
            Dim values(props.Length - 1) As Object
            For i As Integer = 0 To props.Length - 1
                Try
                    values(i) = props(i).GetValue(item, Nothing)
                Catch ex As Exception
                End Try
            Next
            table.Rows.Add(values)
        Next
        Return table
    End Function

    ''' <summary>
    ''' Same reflection steps, applied to CampaignStatus items.
    ''' </summary>
    Friend Function ToDataTable(ByVal statusList As List(Of CampaignStatus)) As DataTable
        Dim table As New DataTable(GetType(CampaignStatus).Name)
        Dim props As PropertyInfo() = GetType(CampaignStatus).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        For Each prop As PropertyInfo In props
            Dim propType As Type = GetCoreType(prop.PropertyType)
            Try
                table.Columns.Add(prop.Name, propType)
            Catch ex As Exception
            End Try
        Next
        For Each item As CampaignStatus In statusList
            Dim values(props.Length - 1) As Object
            For i As Integer = 0 To props.Length - 1
                Try
                    values(i) = props(i).GetValue(item, Nothing)
                Catch ex As Exception
                End Try
            Next
            table.Rows.Add(values)
        Next
        Return table
    End Function

    Private Function IsNullable(ByVal t As Type) As Boolean
        Return Not t.IsValueType OrElse (t.IsGenericType AndAlso t.GetGenericTypeDefinition() Is GetType(Nullable))
    End Function

    ''' <summary>
    ''' Returns the underlying type of a Nullable(Of T), the type itself otherwise, and Nothing for
    ''' Nothing; Date? gives Date and String gives String.
    ''' </summary>
    Private Function GetCoreType(ByVal t As Type) As Type
        Dim coreType As Type = Nothing
        If t IsNot Nothing Then
            coreType = Nullable.GetUnderlyingType(t)
            If coreType Is Nothing Then coreType = t
        End If
        Return coreType
    End Function

End Module
