Imports System.Collections.Generic
Imports System.Linq

<Serializable()> _
    Public Class RuleSet
        Private _rules As List(Of Rule)
        Public Property Name As String
        Public ReadOnly Property DisplayName As String
            Get
                ' For example, a Name of "Overdue" gives "[Overdue]".
                Return String.Format("[{0}]", Me.Name)
            End Get
        End Property
        Public Property TableType As ColoringRule.TableTypeEnum
        Public Property RuleNames As List(Of String) = New List(Of String)
        <Obsolete("For serialization purposes only.")> _
        Sub New()
        End Sub
        Public Sub New(name As String, table As ColoringRule.TableTypeEnum)
            Me.Name = name
            Me.TableType = table
        End Sub
        ''' <summary>
        ''' Returns all rules corresponding to RuleNames
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Rules() As List(Of Rule)
            ' Rules are looked up from RuleNames only on the first call, then cached. Names added
            ' to RuleNames after that are not added to the cached list. Names with no rule of this
            ' TableType in the database dictionary are skipped without error.
            If _rules Is Nothing Then
                _rules = New List(Of Rule)
                For Each rn As String In Me.RuleNames
                    If Plugin.databaseRules.RuleDictionary()(Me.TableType).ContainsKey(rn) Then
                        _rules.Add(Plugin.databaseRules.RuleDictionary()(Me.TableType)(rn))
                    End If
                Next
            End If
            Return _rules
        End Function
        ''' <summary>
        ''' Attempts to add an existing rule, by looking for a rule of the same name within the collection; 
        ''' then else replaces the existing rule with same name, else just adds the new rule
        ''' </summary>
        ''' <param name="rule"></param>
        ''' <remarks></remarks>
        Friend Sub AddRule(rule As Rule)
            If RuleNames.Contains(rule.Name) Then
                ' The replacement by index goes into the cached list itself, because Rules()
                ' returns that list. A name in RuleNames whose rule was skipped during lookup is
                ' not replaced.
                For i As Integer = 0 To Rules().Count - 1
                    If Rules()(i).Name = rule.Name Then
                        Rules()(i) = rule
                        Exit For
                    End If
                Next
            Else
                RuleNames.Add(rule.Name)
                If _rules IsNot Nothing Then
                    _rules.Add(rule)
                End If
            End If
        End Sub
    End Class
