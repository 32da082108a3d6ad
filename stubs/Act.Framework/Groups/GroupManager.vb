' Stand-in for the host's Act.Framework.Groups.GroupManager: reads the group records of the stand-in
' database (TBL_GROUP).
Namespace Act.Framework.Groups
    Public Class GroupManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>Every record; the sort order is the data file's.</summary>
        Public Function GetGroups(ByVal sortCriteria As Object) As GroupList
            Return New GroupList(From r In Framework.Store.Table("TBL_GROUP").Rows.Cast(Of DataRow)() Select New Group(Framework, r))
        End Function
    End Class
End Namespace
