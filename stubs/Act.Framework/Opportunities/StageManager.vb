' Stand-in for the host's stage manager (ActFramework.StageManager): the sales processes of the
' stand-in database (TBL_PROCESS).
Namespace Act.Framework.Opportunities
    Public Class StageManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        Public ReadOnly Property Processes As Process()
            Get
                Dim table = Framework.Store.Table("TBL_PROCESS")
                If table Is Nothing Then Return {}
                Return table.Rows.Cast(Of DataRow)().Select(Function(r) New Process(r("NAME").ToString())).ToArray()
            End Get
        End Property
    End Class
End Namespace
