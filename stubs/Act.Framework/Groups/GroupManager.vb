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
            Return New GroupList(From r In StandInStore.Sorted(Framework.Store.Table("TBL_GROUP").Rows.Cast(Of DataRow)(), sortCriteria) Select New Group(Framework, r))
        End Function

        ''' <summary>The records with these IDs, in the order of the IDs (unknown IDs are skipped).</summary>
        Public Function GetGroupsByID(ByVal sortCriteria As Object, ByVal ids As Guid()) As GroupList
            Dim table = Framework.Store.Table("TBL_GROUP")
            Dim rows = From id In If(ids, {}).Distinct() Let r = table.Rows.Find(id) Where r IsNot Nothing Select r
            Return New GroupList(From r In StandInStore.Sorted(rows.ToList(), sortCriteria) Select New Group(Framework, r))
        End Function

        ''' <summary>A field of the group records by real name (TBL_GROUP.NAME) or display name.</summary>
        Public Function GetGroupFieldDescriptor(ByVal name As String) As GroupFieldDescriptor
            Dim fd = Framework.Store.Field(name)
            Return If(fd Is Nothing OrElse fd.TableName <> "TBL_GROUP", Nothing, New GroupFieldDescriptor(fd))
        End Function
    End Class
End Namespace
