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
    End Class
End Namespace
