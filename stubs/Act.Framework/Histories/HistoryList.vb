' Stand-in for the host's Act.Framework.Histories.HistoryList: a list of histories.
Namespace Act.Framework.Histories
    Public Class HistoryList
        Inherits List(Of History)
    End Class
End Namespace
