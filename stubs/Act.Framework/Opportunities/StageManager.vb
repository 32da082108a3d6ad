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
                Return table.Rows.Cast(Of DataRow)().Select(Function(r) New Process(r("NAME").ToString(), CType(r("ID"), Guid))).ToArray()
            End Get
        End Property

        ''' <summary>The stages of a process (TBL_STAGE rows whose PROCESS is its name).</summary>
        Public Function GetStages(ByVal process As Process) As Stage()
            Dim table = Framework.Store.Table("TBL_STAGE")
            If table Is Nothing OrElse process Is Nothing Then Return {}
            Return (From r In table.Rows.Cast(Of DataRow)() Where r("PROCESS").ToString() = process.Name Select New Stage(CType(r("ID"), Guid), r("NAME").ToString())).ToArray()
        End Function
    End Class
End Namespace
