' Stand-in for the host's Act.Framework.Activities.Activity: a scheduled activity, one row of
' TBL_ACTIVITY in the stand-in database (ID, CONTACTID, REGARDING, LEADMINUTES: the alarm's lead
' time in minutes, -1 for none).
Namespace Act.Framework.Activities
    Public Class Activity
        Inherits ActivityTemplate

        Friend ReadOnly Row As DataRow

        Friend Sub New(ByVal row As DataRow)
            Me.Row = row
        End Sub

        ''' <summary>Stores the changes; the stand-in keeps them in memory.</summary>
        Public Overrides Sub Update()
            Row.AcceptChanges()
        End Sub

        Public ReadOnly Property ActivityId As Guid
            Get
                Return CType(Row("ID"), Guid)
            End Get
        End Property

        Public ReadOnly Property Regarding As String
            Get
                Return If(Row.Table.Columns.Contains("REGARDING"), Row("REGARDING").ToString(), "")
            End Get
        End Property

        Public Property LeadMinutes As Integer
            Get
                Return If(Row.Table.Columns.Contains("LEADMINUTES") AndAlso Row("LEADMINUTES") IsNot DBNull.Value, CInt(Row("LEADMINUTES")), -1)
            End Get
            Set(ByVal value As Integer)
                If Not Row.Table.Columns.Contains("LEADMINUTES") Then Row.Table.Columns.Add("LEADMINUTES", GetType(String))
                Row("LEADMINUTES") = value.ToString()
            End Set
        End Property
    End Class
End Namespace
