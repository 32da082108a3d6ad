' Stand-in for the host's user preferences: values by key ("Calendars/Workweek/Monday") from the
' stand-in database's TBL_PREFERENCE (NAME, VALUE, USERID: the user's own, else everyone's).
Namespace Act.Framework.Preferences
    Public Class UserPreferences
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>The preference as a Boolean; False when it isn't set.</summary>
        Public Function GetBoolValue(ByVal name As String) As Boolean
            Dim table = Framework.Store.Table("TBL_PREFERENCE")
            If table Is Nothing Then Return False
            Dim user = Framework.CurrentUser.ID.ToString()
            Dim rows = table.Rows.Cast(Of DataRow)().Where(Function(r) String.Equals(CStr(r("NAME")), name, StringComparison.OrdinalIgnoreCase))
            Dim row = If(rows.FirstOrDefault(Function(r) table.Columns.Contains("USERID") AndAlso String.Equals(r("USERID").ToString(), user, StringComparison.OrdinalIgnoreCase)),
                         rows.FirstOrDefault(Function(r) Not table.Columns.Contains("USERID") OrElse r("USERID") Is DBNull.Value))
            Return row IsNot Nothing AndAlso Boolean.Parse(CStr(row("VALUE")))
        End Function

        ''' <summary>Sets the user's own preference to the number.</summary>
        Public Sub SetIntValue(ByVal name As String, ByVal value As Integer)
            Dim table = Framework.Store.Table("TBL_PREFERENCE")
            If table Is Nothing Then
                table = Framework.Store.Tables.Tables.Add("TBL_PREFERENCE")
                table.Columns.Add("ID", GetType(Guid))
                table.PrimaryKey = {table.Columns("ID")}
            End If
            For Each col In {"NAME", "VALUE", "USERID"}
                If Not table.Columns.Contains(col) Then table.Columns.Add(col, GetType(String))
            Next
            Dim user = Framework.CurrentUser.ID.ToString()
            Dim row = table.Rows.Cast(Of DataRow)().FirstOrDefault(Function(r) String.Equals(CStr(r("NAME")), name, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(r("USERID").ToString(), user, StringComparison.OrdinalIgnoreCase))
            If row Is Nothing Then
                row = table.NewRow()
                row("ID") = Guid.NewGuid() : row("NAME") = name : row("USERID") = user
                table.Rows.Add(row)
            End If
            row("VALUE") = value.ToString()
        End Sub
    End Class
End Namespace
