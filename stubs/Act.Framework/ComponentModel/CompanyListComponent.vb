' Stand-in for the host's Act.Framework.ComponentModel.CompanyListComponent: the list component of a
' company layout, whose list is the company list the view shows.
Namespace Act.Framework.ComponentModel
    Public Class CompanyListComponent
        Inherits MutableEntityListComponent

        Public ReadOnly Property CompanyList As Companies.CompanyList
            Get
                Return TryCast(MutableEntityList, Companies.CompanyList)
            End Get
        End Property
    End Class
End Namespace
