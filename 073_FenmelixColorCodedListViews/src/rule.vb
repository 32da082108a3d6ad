''' <summary>
''' A concrete coloring rule that also records whether its colors apply to a single cell or to the
''' whole row.
''' </summary>
<Serializable()> _
 Public Class Rule
    Inherits ColoringRule
    Public Enum ScopeEnum
        Cell
        Row
    End Enum
    Public Property [Scope] As ScopeEnum
    <Obsolete("For serialization purposes only")> _
    Sub New()
    End Sub
    Public Sub New(name As String, table As ColoringRule.TableTypeEnum)
        Me.Name = name
        Me.TableType = table
    End Sub
End Class
