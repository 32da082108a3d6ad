' Flattens Act criteria into plain string-based objects and rebuilds them, so a query can be held
' as an ExpoQuery: a list of LookUp entries, each carrying a list of CriteriaItem. The
' CriteriaItem constructor reads one Criteria into names, display names, operator text and a
' single Value. ToACTCriteria turns that text back into enum members and looks the column up again
' by table and column name through the running framework. ExpoStage wraps a Stage to give display
' text for it.
Imports Act.Framework.Contacts
Imports Act.Framework.Globals
Imports Act.Framework.Groups
Imports Act.Framework.Leads
Imports Act.Framework.Lookups
Imports Act.Framework.Opportunities
Imports Fenmelix.InteractiveAdvancedQueries.Plugin

''' <summary>
''' Each instance stands for one Criteria, with enums kept as their member names so ToACTCriteria
''' can match them back by text.
''' </summary>
Public Class CriteriaItem
  Property ColumnId As Guid
  Property TableName As String
  Property ColumnName As String
  Property TableDisplayName As String
  Property ColumnDisplayName As String
  Property Domain As String
  Property [Operator] As String
  Property LogicalOperator As String
  Property LeftParentheses As Byte
  Property RightParentheses As Byte
  Property Values As List(Of Value)

  Sub New()
  End Sub

  ''' <summary>
  ''' Values always ends up with exactly one entry. A value that is neither a PromptForValue nor a
  ''' ValueEnum is stored as text under type "string", and Domain is then overwritten with "String"
  ''' in place of the column's own domain.
  ''' </summary>
  Sub New(cr As Criteria)
    ColumnId = cr.Column.Column.ColumnID
    TableName = cr.Column.Table.Name
    ColumnName = cr.Column.Column.Name
    TableDisplayName = cr.Column.Table.DisplayName
    ColumnDisplayName = cr.Column.Column.DisplayName
    [Operator] = cr.Operator.ToString()
    LogicalOperator = cr.LogicalOperator.ToString()
    LeftParentheses = cr.LeftParentheses
    RightParentheses = cr.RightParentheses
    Domain = cr.Column.Column.DataType.DomainEnum.ToString
    Values = New List(Of Value)
    Dim curValue As Value = New Value
    If TypeOf (cr.Value) Is PromptForValue Then
      curValue.Type = "PromptForValue"
      ' The prompt index is kept rather than a value, so ToACTCriteria can build a new
      ' PromptForValue from it.
      curValue.DataItem = CType(cr.Value, PromptForValue).Index
    ElseIf TypeOf (cr.Value) Is ValueEnum Then
      curValue.Type = "ValueEnum"
      curValue.DataItem = CType(cr.Value, ValueEnum).ToString()
    Else
      Domain = "String"
      curValue.Type = "string"
      curValue.DataItem = cr.Value
    End If
    Values.Add(curValue)
  End Sub

  Function ToACTCriteria() As Criteria
    Dim curLogicalOperator As Act.Framework.Lookups.LogicalOperator
    ' Text other than End, Or or And matches no case and leaves curLogicalOperator at the enum's
    ' zero value.
    Select Case LogicalOperator
      Case "End"
        curLogicalOperator = Act.Framework.Lookups.LogicalOperator.End
      Case "Or"
        curLogicalOperator = Act.Framework.Lookups.LogicalOperator.Or
      Case "And"
        curLogicalOperator = Act.Framework.Lookups.LogicalOperator.And
    End Select

    Dim curOperator As OperatorEnum
    ' Operators not listed here are matched by name. A name that matches no member leaves
    ' curOperator at the enum's zero value.
    Select Case [Operator]
      Case OperatorEnum.IsSubsetOf.ToString()
        curOperator = OperatorEnum.IsSubsetOf
      Case OperatorEnum.IsImmediatesSubsetOf.ToString()
        curOperator = OperatorEnum.IsImmediatesSubsetOf
      Case OperatorEnum.IsSetTo.ToString()
        curOperator = OperatorEnum.IsSetTo
      Case OperatorEnum.IsNotSubsetOf.ToString()
        curOperator = OperatorEnum.IsNotSubsetOf
      Case OperatorEnum.IsFurtherXDaysBefore.ToString()
        curOperator = OperatorEnum.IsFurtherXDaysBefore
      Case OperatorEnum.IsLessThanStaticDateTime.ToString()
        curOperator = OperatorEnum.IsLessThanStaticDateTime
      Case OperatorEnum.IsTrue.ToString()
        curOperator = OperatorEnum.IsTrue
      Case OperatorEnum.IsFalse.ToString()
        curOperator = OperatorEnum.IsFalse
      Case OperatorEnum.IsGreaterThan.ToString()
        curOperator = OperatorEnum.IsGreaterThan
      Case OperatorEnum.IsEqualTo.ToString()
        curOperator = OperatorEnum.IsEqualTo
      Case OperatorEnum.IsLessThan.ToString()
        curOperator = OperatorEnum.IsLessThan
      Case OperatorEnum.IsGreaterOrEqualTo.ToString()
        curOperator = OperatorEnum.IsGreaterOrEqualTo
      Case OperatorEnum.IsLessOrEqualTo.ToString()
        curOperator = OperatorEnum.IsLessOrEqualTo
      Case OperatorEnum.IsNotEqualTo.ToString()
        curOperator = OperatorEnum.IsNotEqualTo
      Case OperatorEnum.IsNotPopulated.ToString()
        curOperator = OperatorEnum.IsNotPopulated
      Case OperatorEnum.IsNotIDOf.ToString()
        curOperator = OperatorEnum.IsNotIDOf
      Case OperatorEnum.IsIDOf.ToString()
        curOperator = OperatorEnum.IsIDOf
      Case OperatorEnum.BeginsWith.ToString()
        curOperator = OperatorEnum.BeginsWith
      Case OperatorEnum.IsFilled.ToString()
        curOperator = OperatorEnum.IsFilled
      Case OperatorEnum.DoesNotContain.ToString()
        curOperator = OperatorEnum.DoesNotContain
      Case OperatorEnum.EndsWith.ToString()
        curOperator = OperatorEnum.EndsWith
      Case OperatorEnum.IsEmpty.ToString()
        curOperator = OperatorEnum.IsEmpty
      Case Else
        ' IsDefined with a string accepts only an exact, case-sensitive member name, so Parse is
        ' reached only with a name it can resolve.
        If [Operator] IsNot Nothing AndAlso [Enum].IsDefined(GetType(OperatorEnum), [Operator]) Then
          curOperator = CType([Enum].Parse(GetType(OperatorEnum), [Operator]), OperatorEnum)
        End If
    End Select

    ' Only Values(0) is read, so an empty list throws here. A type other than the three known
    ' ones, or a ValueEnum name with no matching member, leaves curValue as Nothing.
    Dim curValue = Nothing
    If Values(0).Type = "PromptForValue" Then
      curValue = New PromptForValue(Values(0).DataItem)
    ElseIf Values(0).Type = "string" Then
      curValue = Values(0).DataItem
    ElseIf Values(0).Type = "ValueEnum" Then
      ' Members are matched by comparing their names with the stored text, which is the same text
      ' the constructor wrote with ToString.
      For Each curVE In [Enum].GetValues(GetType(ValueEnum))
        If Values(0).DataItem = curVE.ToString Then
          curValue = curVE
          Exit For
        End If
      Next
    End If
    ' The column is found again from its table and column names; ColumnId and the display names
    ' play no part in the rebuild.
    Dim curColumn As Act.Framework.Lookups.CriteriaColumn = ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(TableName, ColumnName, True)

    Return New Act.Framework.Lookups.Criteria(curLogicalOperator, LeftParentheses, RightParentheses, curColumn, curOperator, curValue)
  End Function
End Class

Public Class ExpoQuery
  Public Lookups As List(Of LookUp)
End Class

Public Class LookUp
  Public Criteria As List(Of CriteriaItem)
End Class

Public Class Value
  Property Type As String
  Property DataItem As String
End Class

Public Class ExpoCriteria

End Class

''' <summary>
''' Name gives the stage with its process in brackets, so stage "Qualify" of process "Sales" gives
''' "Qualify [Sales]". Both properties return Nothing when no stage was given.
''' </summary>
Public Class ExpoStage
  Private _stage As Stage

  Sub New(stage As Stage)
    _stage = stage
  End Sub

  ReadOnly Property Name As String
    Get
      If Not _stage Is Nothing Then
        Return String.Format("{0} [{1}]", _stage.Name, _stage.Process.Name)
      Else
        Return Nothing
      End If
    End Get
  End Property

  ReadOnly Property StageName As String
    Get
      If Not _stage Is Nothing Then
        Return _stage.Name
      Else
        Return Nothing
      End If
    End Get
  End Property
End Class
