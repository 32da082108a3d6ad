Imports Act.UI

' The contact, company, group and history list views; each adds nothing beyond the Listview base class.
Public Class ContactListView
    Inherits Listview

    Public Sub New(ByVal ListView As IView)
        MyBase.New(ListView)
    End Sub
End Class
Public Class CompanyListView
    Inherits Listview

    Public Sub New(ByVal ListView As IView)
        MyBase.New(ListView)
    End Sub
End Class
Public Class GroupListView
    Inherits Listview

    Public Sub New(ByVal ListView As IView)
        MyBase.New(ListView)
    End Sub
End Class
Public Class HistoryListView
    Inherits Listview

    Public Sub New(ByVal ListView As IView)
        MyBase.New(ListView)
    End Sub
End Class
