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
                Dim list = table.Rows.Cast(Of DataRow)().Select(Function(r) New Process(r("NAME").ToString(), CType(r("ID"), Guid))).ToArray()
                For Each p In list
                    p.Stages = GetStages(p)
                Next
                Return list
            End Get
        End Property

        ''' <summary>The processes in use (every process of the stand-in).</summary>
        Public ReadOnly Property ActiveProcesses As Process()
            Get
                Return Processes
            End Get
        End Property

        ''' <summary>The stage with that ID; Nothing when there is none.</summary>
        Public Function GetStage(ByVal id As Guid) As Stage
            Return Processes.SelectMany(Function(p) p.Stages).FirstOrDefault(Function(s) s.ID = id)
        End Function

        ''' <summary>The stages of every process with this name.</summary>
        Public Function GetStages(ByVal name As String) As Stage()
            Return Processes.SelectMany(Function(p) p.Stages).Where(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase)).ToArray()
        End Function

        ''' <summary>The stages of a process (TBL_STAGE rows whose PROCESS is its name).</summary>
        Public Function GetStages(ByVal process As Process) As Stage()
            Dim table = Framework.Store.Table("TBL_STAGE")
            If table Is Nothing OrElse process Is Nothing Then Return {}
            Return (From r In table.Rows.Cast(Of DataRow)() Where r("PROCESS").ToString() = process.Name Select r).Select(Function(r, i) New Stage(CType(r("ID"), Guid), r("NAME").ToString(), process, i + 1)).ToArray()
        End Function
    End Class
End Namespace
