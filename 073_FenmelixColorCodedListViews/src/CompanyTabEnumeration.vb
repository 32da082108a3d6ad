''' <summary>
''' The company-side grid that may list groups, by the name its grid group takes: the group list
''' view's grid, whose data source tells groups from companies.
''' </summary>
Public NotInheritable Class CompanyTabEnumeration
    Public Const Groups As String = "GroupListView"
End Class
