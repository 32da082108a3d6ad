' Pairs a Process with a Stage and builds one display name from both.
Imports Act.Framework.Opportunities


Public Class ProcessStage

    Public Property Stage As Stage
    Public Property Process As Process

    Public Sub New(ByVal pr As Process, ByVal st As Stage)
        Stage = st
        Process = pr
    End Sub

    Public ReadOnly Property Name As String
        Get
            ' For example, process "Sales" and stage "Won" give "Sales - Won". Both properties
            ' must be set or this throws.
            Return String.Format("{0} - {1}", Process.Name, Stage.Name)
        End Get
    End Property

End Class
